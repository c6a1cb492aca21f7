' Checks the accounting report screens, the account ledger and the expense centre search box
' against a small fixed set of accounting documents. AccountingReportFixture builds the account
' tree, floats, projects, expense centres and three documents through the data layer, one
' committed transaction per row. xUnit shares that one fixture across every test of
' AccountingReportJobTests. Each test opens a screen, fills or filters it, and compares the grid
' rows, the print data and the saved Excel file with sums worked out by hand from those three
' documents. Tests that add rows remove them again or put them under another company, so the other
' tests' sums still hold.
Imports ERP_Common
Imports ERP_WinFormApp
Imports ERP_DatabaseLayer.Accounting
Imports ERP_DatabaseLayer.General
Imports Janus.Windows.GridEX
Imports F = ERP.Tests.DatabaseFixture
Imports E = ERP_Common.Enums

''' <summary>
''' The main window up (MainWindowFixture) and three documents of the year, made through the
''' layer's own inserts as the document screen makes them:
''' accounts 1 Assets (group 1) › 11 Cash › 111 Box (projects, expense centres), 112 Bank (floats, expense centres);
''' 2 Debts (group 2) › 21 Payables (floats, projects); floats 1 Ali, 2 Reza (group People);
''' projects 1 Build › 1-1 Walls, 1-2 Roof; expense centres 1 Office, 2 Workshop.
''' doc 1 1404/02/01 (the opening document): Box 1000 Dr (Walls, Office) / Bank 1000 Cr (Ali, Office)
''' doc 2 1404/03/01: Box 500 Dr (Roof, Workshop) / Payables 300 Cr (Ali, Walls), 200 Cr (Reza, Roof)
''' doc 3 1404/04/01: Payables 300 Dr (Ali, Walls) / Box 300 Cr (Walls, Office)
''' </summary>
Public Class AccountingReportFixture
    Inherits MainWindowFixture

    ''' <summary>
    ''' Row IDs of the accounts, keyed by the account's full number written without separators:
    ''' "111" is Box, "21" is Payables. Tests look accounts up here when they add articles.
    ''' </summary>
    Friend ReadOnly Acc As New Dictionary(Of String, Long)
    ''' <summary>
    ''' Row IDs of the document headers, in the order NewDoc made them: documents 1, 2 and 3.
    ''' </summary>
    Friend ReadOnly Doc As New List(Of Long)

    ''' <summary>
    ''' Each insert depends on the IDs of earlier ones, so the order matters: groups, then accounts
    ''' parent-first, then account flags, floats, projects, centres, and last the documents.
    ''' </summary>
    Public Sub New()
        Dim groups As New List(Of Long)
        ' The groups go in by number, so groups(0) is group 1 and groups(1) is group 2. The top
        ' accounts below depend on that order.
        For Each g In {"1 Assets", "2 Debts"}
            groups.Add(Insert("AC_AccountGroup", Function(tr, cn, u) New AC_AccountGroup(tr, cn).Insert_(1, g.Split(" "c)(0), g.Split(" "c)(1), "", 1, u)))
        Next
        ' Each entry is "number parent name". A "-" parent marks a top account tied to the group
        ' of the same number. Entries must come after their parent, because Acc(p(1)) is read
        ' while the list is walked.
        For Each a In {"1 - Assets", "11 1 Cash", "111 11 Box", "112 11 Bank", "2 - Debts", "21 2 Payables"}
            Dim p = a.Split(" "c)
            ' A child's own code is its number with the parent's number cut off the front. For
            ' "111 11 Box" that gives "111".Substring(2) = "1", so the reports show Box as 1-1-1.
            Acc(p(0)) = Insert("AC_AccountTree", Function(tr, cn, u) New AC_AccountTree(tr, cn).Insert_(If(p(1) = "-", groups(CInt(p(0)) - 1), -1), If(p(1) = "-", -1, Acc(p(1))), If(p(1) = "-", p(0), p(0).Substring(p(1).Length)), p(2), "", u))
        Next
        ' All six flag updates run in one transaction. And, not AndAlso, runs every update even
        ' after one has returned False, and the assert then fails once for the set.
        F.InTransaction(Sub(tr, cn)
                            Dim t As New AC_AccountTree(tr, cn)
                            Assert.True(t.Update_HasProject(Acc("111"), True) And t.Update_HasExpenseCenter(Acc("111"), True) And t.Update_HasAccountFloat(Acc("112"), True) And t.Update_HasExpenseCenter(Acc("112"), True) _
                                        And t.Update_HasAccountFloat(Acc("21"), True) And t.Update_HasProject(Acc("21"), True))
                        End Sub)
        Dim people = Insert("AC_AccountFloatGroup", Function(tr, cn, u) New AC_AccountFloatGroup(tr, cn).Insert_("1", "People", "", u))
        Dim ali = Insert("AC_AccountFloat", Function(tr, cn, u) New AC_AccountFloat(tr, cn).Insert_(people, "1", "Ali", "", u))
        Dim reza = Insert("AC_AccountFloat", Function(tr, cn, u) New AC_AccountFloat(tr, cn).Insert_(people, "2", "Reza", "", u))
        ' Build is a top project (-1 parent), and Walls and Roof sit under it. The project reports
        ' therefore show the codes 1, 1-1 and 1-2.
        Dim build = Insert("AC_Project", Function(tr, cn, u) New AC_Project(tr, cn).Insert_(-1, "1", "Build", "", u))
        Dim walls = Insert("AC_Project", Function(tr, cn, u) New AC_Project(tr, cn).Insert_(build, "1", "Walls", "", u))
        Dim roof = Insert("AC_Project", Function(tr, cn, u) New AC_Project(tr, cn).Insert_(build, "2", "Roof", "", u))
        Dim office = Insert("AC_ExpenseCenter", Function(tr, cn, u) New AC_ExpenseCenter(tr, cn).Insert_(-1, "1", "Office", "", u))
        Dim shop = Insert("AC_ExpenseCenter", Function(tr, cn, u) New AC_ExpenseCenter(tr, cn).Insert_(-1, "2", "Workshop", "", u))
        ' lines: account, debit, credit, float, expense centre, project
        NewDoc(1, "1404/02/01", {Acc("111"), 1000, 0, -1, office, walls}, {Acc("112"), 0, 1000, ali, office, -1})
        ' Every document balances (debits equal credits). Document 1 is marked as the opening
        ' document, which is what the eight-column test relies on.
        NewDoc(2, "1404/03/01", {Acc("111"), 500, 0, -1, shop, roof}, {Acc("21"), 0, 300, ali, -1, walls}, {Acc("21"), 0, 200, reza, -1, roof})
        NewDoc(3, "1404/04/01", {Acc("21"), 300, 0, ali, -1, walls}, {Acc("111"), 0, 300, -1, office, walls})
    End Sub

    ''' <summary>
    ''' Runs one insert in its own committed transaction under a fresh unique identifier. It then
    ''' finds the new row's RowID in Table by that identifier. A False from Work fails the test,
    ''' with the layer's last error text in the message.
    ''' </summary>
    Private Shared Function Insert(ByVal Table As String, ByVal Work As Func(Of SqlClient.SqlTransaction, SqlClient.SqlConnection, String, Boolean)) As Long
        Dim u = Functions.Get_UniqueIdentifier().ToString()
        ' The assert sits inside the transaction callback, so a failed insert stops here and the
        ' RowID lookup below never runs on a missing row.
        F.InTransaction(Sub(tr, cn) Assert.True(Work(tr, cn, u), Table & ": " & PublicVariables.Err_.ErrDesc))
        Return CLng(Functions.Get_RowID_By_UniqueIdentifier(Table, u))
    End Function

    ''' <summary>
    ''' Each line is {account, debit, credit, float, expense centre, project}, with -1 for "none".
    ''' For example {Acc("112"), 0, 1000, ali, office, -1} is a 1000 credit on Bank with Ali and
    ''' Office and no project.
    ''' </summary>
    Private Sub NewDoc(ByVal No As Long, ByVal FDate As String, ParamArray Lines As Long()())
        ' Only document number 1 is given the opening type; every other number gets the temporary
        ' type.
        Dim type = If(No = 1, AC_Fix_DocHType.Opening, AC_Fix_DocHType.AC_Temp)
        Doc.Add(Insert("AC_DocH", Function(tr, cn, u)
                                      ' The header and its lines share one transaction. Returning
                                      ' False makes Insert's assert fail and report the layer's
                                      ' error.
                                      If Not New AC_DocH(tr, cn).Insert_(No, FDate, type, E.GN_Fix_Systems.Accounting, "doc " & No, u) Then Return False
                                      ' The new header's ID is fetched by document number within
                                      ' the same transaction, so the lines can point at it before
                                      ' the commit.
                                      Dim id = CLng(New AC_DocH(tr, cn).Get_RowID(No))
                                      Dim d As New AC_DocD(tr, cn)
                                      For Each l In Lines
                                          ' Insert_ takes float, centre and project before debit
                                          ' and credit, so the indices are reordered here (3, 4,
                                          ' 5, then 1, 2). Each line gets the next sort position
                                          ' in the document and its own unique identifier.
                                          If Not d.Insert_(id, l(0), l(3), l(4), l(5), E.GN_Fix_Systems.Accounting, l(1), l(2), d.Get_New_SortInDocH(id), -1, -1, -1, "line", Functions.Get_UniqueIdentifier().ToString()) Then Return False
                                      Next
                                      Return True
                                  End Function))
    End Sub
End Class

''' <summary>
''' The accounting reports (menu 101102...) and the ledger of the main window's button, each opened
''' behind the licence check as the program opens it, run on the fixture's documents; their
''' figures are checked against sums worked out from those documents.
''' </summary>
Public Class AccountingReportJobTests
    Implements IClassFixture(Of AccountingReportFixture)

    ''' <summary>
    ''' The one shared fixture. Tests read its Acc dictionary when they add articles of their own.
    ''' </summary>
    Private ReadOnly Fx As AccountingReportFixture
    Private ReadOnly Main As GN_FrmMainERP
    ''' <summary>
    ''' The fixture's list of exceptions caught while screens run. The Search, Opens and other
    ''' checks assert that it stays empty.
    ''' </summary>
    Private ReadOnly Errors As List(Of Exception)

    Public Sub New(ByVal Fixture As AccountingReportFixture)
        Fx = Fixture
        Main = Fixture.Main
        Errors = Fixture.Errors
        ' The list is cleared for each test because the fixture outlives the tests, so an earlier
        ' test's errors cannot fail this one.
        Errors.Clear()
    End Sub

    ''' <summary>The grid's rows as the user reads them: the given columns' values, amounts as whole numbers, joined by spaces.</summary>
    Private Shared Function Shown(ByVal Grid As GridEX, ParamArray Columns As String()) As List(Of String)
        ' A Decimal cell is shown through CLng, so 1000.00 reads "1000". A DBNull cell gives "",
        ' which is why a row without a float shows two spaces in a row.
        Dim rows As New List(Of String)
        For i = 0 To Grid.RowCount - 1
            Dim r = Grid.GetRow(i)
            rows.Add(String.Join(" ", Columns.Select(Function(c) If(TypeOf r.Cells(c).Value Is Decimal, CLng(r.Cells(c).Value).ToString(), CStr(If(IsDBNull(r.Cells(c).Value), "", r.Cells(c).Value))))))
        Next
        Return rows
    End Function

    ''' <summary>The screen's own control of that name (inner controls of its parts may share the name).</summary>
    Private Shared Function Find(Of C As Control)(ByVal Screen As Form, ByVal Name As String) As C
        ' Looks first for a non-public instance property of that name on the form's own type,
        ' which picks the form's own field rather than a same-named control inside a user control.
        Dim own = Screen.GetType().GetProperty(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' If there is no such property, it searches all nested controls. Single then throws unless
        ' exactly one control has the name.
        Return CType(If(own IsNot Nothing, own.GetValue(Screen), Screen.Controls.Find(Name, True).Single()), C)
    End Function

    ''' <summary>Clicks the search bar's button ("show all"), as the user does to fill the report.</summary>
    Private Sub Search(ByVal Screen As Form)
        Find(Of MelriRia.ucWhereBuilder)(Screen, "ucWhere1").btnSearch.Press()
        ' Pumps the message queue so the search's handlers finish before any check.
        Application.DoEvents()
        ' Any exception the screen raised while searching fails the test here, with every message
        ' joined.
        Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
    End Sub

    ''' <summary>Runs a menu code, lets Prepare fill the screen's choices, searches and returns the screen; the test closes it.</summary>
    Private Function Report(Of T As Form)(ByVal Code As Long, Optional ByVal Prepare As Action(Of T) = Nothing) As T
        ' Prepare runs before the first search, so a choice such as the report level already
        ' applies to the first fill.
        Dim frm = OpenMenu(Of T)(Code)
        If Prepare IsNot Nothing Then Prepare(frm)
        Search(frm)
        Return frm
    End Function

    ''' <summary>Types into a search box and presses Enter, which picks the first row the box's list found.</summary>
    Private Shared Sub Pick(ByVal Box As Control, ByVal Text As String)
        ' Shows is called before typing. Pick relies on it to confirm the box can take input.
        Shows(Box, Box.Name)
        ' Setting Text alone raises no key event, so the Enter below is still needed to make the
        ' box pick a row.
        Box.Text = Text
        ' OnKeyDown is protected, so it is called through reflection with an Enter key, as if the
        ' user pressed it in the box.
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Box, {New KeyEventArgs(Keys.Enter)})
        Application.DoEvents()
    End Sub

    ''' <summary>Ticks the filter, chooses dates (From, To) or document numbers (From and To as numbers) and searches again.</summary>
    Private Sub Filter(ByVal Screen As Form, ByVal From As String, ByVal [To] As String)
        ' A "/" marks a date such as 1404/03/01. Anything else is taken as a document number.
        Dim byDate = From.Contains("/")
        ' The range applies only while this box is ticked. The option below chooses whether dates
        ' or numbers are read.
        Find(Of CheckBox)(Screen, "chkFilter_FDateOrDocNo").Checked = True
        Find(Of CheckBox)(Screen, If(byDate, "optFDate", "optDocNo")).Checked = True
        If byDate Then
            Find(Of MelriRia.ucFarsiDate)(Screen, "UcFarsiDate1").Value = From
            Find(Of MelriRia.ucFarsiDate)(Screen, "UcFarsiDate2").Value = [To]
        Else
            Find(Of TextBox)(Screen, "txtDocNo1").Text = From
            Find(Of TextBox)(Screen, "txtDocNo2").Text = [To]
        End If
        ' Searching again refills the grid with the filtered rows, which the caller then reads.
        Search(Screen)
    End Sub

    ''' <summary>
    ''' The screen's print button opens the report list with the grid's rows as its data; its Excel
    ''' button saves the grid to the file the user names. Returns the report data's row count and
    ''' the saved file's lines.
    ''' </summary>
    Private Function PrintAndExcel(ByVal Screen As Form) As Tuple(Of Integer, String())
        ' The toolbar is looked up by name, so any report screen that carries one can be passed
        ' in.
        Dim bar = Find(Of MelriRia.ucGridToolBar)(Screen, "UcGridToolBar1")
        ' Forms already open are recorded so that Except can isolate the one report list the
        ' button opens.
        Dim before = OpenForms(Of MelriRia.FrmTblFastReports)()
        bar.btnFastReports.Press()
        Application.DoEvents()
        Dim reports = Assert.Single(OpenForms(Of MelriRia.FrmTblFastReports)().Except(before))
        ' The report list's data is a DataView of the grid's rows, so its Count should match the
        ' number of rows shown.
        Dim count = CType(reports.ReportData_, DataView).Count
        reports.Close()

        ' A fresh name in the temp folder, so runs cannot collide. The file is deleted once it has
        ' been read.
        Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xls")
        Dim shown As List(Of String)
        ' The save dialog is modal and blocks the button's handler. This WinForms timer still
        ' ticks inside the dialog's message loop, polling every 100 ms until the "Save As" form
        ' appears.
        Using tick As New Timer With {.Interval = 100}
            AddHandler tick.Tick, Sub()
                                      Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(o) o.Modal AndAlso o.Text = "Save As")
                                      If box Is Nothing Then Exit Sub
                                      ' The timer stops before it touches the dialog, so a later
                                      ' tick cannot fill or press it a second time.
                                      tick.Stop()
                                      ' The dialog's one empty combo box is the file-name field,
                                      ' and Single throws if it finds none or several.
                                      box.Controls.OfType(Of ComboBox)().Single(Function(c) c.Text = "").Text = file
                                      box.Controls.OfType(Of Button)().Single(Function(b) b.Text = "Save").Press()
                                  End Sub
            tick.Start()
            Using dlg As New Dialogs(Main)
                bar.btnSaveXLS.Press()
                Application.DoEvents()
                ' The messages shown while the save ran, recorded by the Dialogs helper. The
                ' assert below expects exactly one message.
                shown = dlg.Shown
            End Using
        End Using
        Assert.Equal({"توجه: فایل با موفقیت ذخیره شد"}, shown)
        ' The file is read as UTF-16. It holds a header line and then one line per grid row, so
        ' for 7 rows Length is 8.
        Dim lines = IO.File.ReadAllLines(file, Text.Encoding.Unicode)
        IO.File.Delete(file)
        Return Tuple.Create(count, lines)
    End Function

    ''' <summary>Clicks a button of a report that opens another report screen of type T, and returns that screen.</summary>
    Private Function Opens(Of T As Form)(ByVal Screen As Form, ByVal Button As String) As T
        Dim before = OpenForms(Of T)()
        ' The button is a DotNetBar ButtonItem, which is not a Control, so Find cannot reach it.
        ' It is read straight from the form's non-public property instead.
        CType(Screen.GetType().GetProperty(Button, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Screen), DevComponents.DotNetBar.ButtonItem).Press()
        Application.DoEvents()
        Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
        ' Exactly one new form of type T must have opened; the caller closes it.
        Return Assert.Single(OpenForms(Of T)().Except(before))
    End Function

    <Fact>
    Public Sub Journal_ListsEveryArticleInDateAndNumberOrder_FiltersByDateAndNumber_OpensTheDocument_PrintsAndExports()
        ' Seven articles in all, ordered by document and then by line. Box rows leave the float
        ' column empty, and the Payables rows leave the expense centre column empty.
        Dim frm = Report(Of AC_FrmReportDaftarRozname)(101102100100)
        Try
            Dim cols = {"DocNo", "FDate", "AC_AccountTree_ID_C", "BedTot", "BesTot", "AC_AccountFloat_ID_C", "AC_Project_ID_C", "AC_ExpenseCenter_ID_C"}
            Assert.Equal({"1 1404/02/01 1-1-1 1000 0  1-1 1", "1 1404/02/01 1-1-2 0 1000 1  1",
                          "2 1404/03/01 1-1-1 500 0  1-2 2", "2 1404/03/01 2-1 0 300 1 1-1 ", "2 1404/03/01 2-1 0 200 2 1-2 ",
                          "3 1404/04/01 2-1 300 0 1 1-1 ", "3 1404/04/01 1-1-1 0 300  1-1 1"}, Shown(frm.GridEX1, cols))
            ' Seven data rows, so 8 file lines (the header plus 7). The header line must hold the
            ' document-number heading.
            Dim result = PrintAndExcel(frm)
            Assert.Equal(7, result.Item1)
            Assert.Equal(8, result.Item2.Length)
            Assert.Contains("شماره سند", result.Item2(0))
            ' Unfiltered, the report's header shows no date or number range.
            Assert.Equal("", String.Concat(frm.UcGridToolBar1.DataTableFastReportParams.Rows(0).ItemArray))

            ' Only document 2 falls between 1404/03/01 and 1404/03/31, giving its three articles.
            Filter(frm, "1404/03/01", "1404/03/31")
            Assert.Equal({"2 1-1-1 500 0", "2 2-1 0 300", "2 2-1 0 200"}, Shown(frm.GridEX1, "DocNo", "AC_AccountTree_ID_C", "BedTot", "BesTot"))
            Filter(frm, "3", "3")
            Assert.Equal({"3 2-1 300 0", "3 1-1-1 0 300"}, Shown(frm.GridEX1, "DocNo", "AC_AccountTree_ID_C", "BedTot", "BesTot"))

            ' The view button opens the document of the current article.
            Dim doc = OpenedBy(Of AC_FrmNewDocH)(frm.UcGridToolBar1.btnView)
            Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
            Assert.Equal("3", doc.txtDocNo.Text)
            Assert.Equal(2, doc.GridEX1.RowCount)
            doc.Close()
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TrialBalanceOfAccountGroups_SumsEachGroupsAccounts_AndFiltersByNumber()
        Dim frm = Report(Of AC_FrmReportTarazAccountGroup)(101102101100)
        Try
            Dim cols = {"AC_AccountGroup_ID_N", "SumBed", "SumBes", "MonBed", "MonBes"}
            ' Assets is Box plus Bank. Debit 1000+500 = 1500 and credit 1000+300 = 1300, so the
            ' balance is 200 Dr. Debts is Payables: 300 Dr against 500 Cr, so the balance is 200
            ' Cr.
            Assert.Equal({"Assets 1500 1300 200 0", "Debts 300 500 0 200"}, Shown(frm.GridEX1, cols))
            ' documents 1 and 2: the turnover of those two, the balance after the last of them
            Filter(frm, "1", "2")
            ' Without document 3, Assets credit drops to 1000 (balance 500 Dr) and Debts debit
            ' drops to 0 (balance 500 Cr).
            Assert.Equal({"Assets 1500 1000 500 0", "Debts 0 500 0 500"}, Shown(frm.GridEX1, cols))
            Dim result = PrintAndExcel(frm)
            Assert.Equal(2, result.Item1)
            Assert.Equal(3, result.Item2.Length)
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TrialBalanceOfAccounts_ByLevel_DrillsDownToSubAccountsAndBack_AndToTheJournal()
        ' Level index 1 is chosen before the first search, so the report opens at the top
        ' accounts.
        Dim frm = Report(Of AC_FrmReportTarazHesabha)(101102101101, Sub(f) f.cboAccountLevel.SelectedIndex = 1)
        Try
            Dim cols = {"AC_AccountTree_ID_C", "SumBed", "SumBes", "MonBed", "MonBes"}
            Assert.Equal("کل", frm.cboAccountLevel.Text)
            Assert.Equal({"1 1500 1300 200 0", "2 300 500 0 200"}, Shown(frm.GridEX1, cols))

            ' the last level: each account that has articles
            frm.cboAccountLevel.SelectedIndex = 0
            Search(frm)
            ' The last level lists Box (1500/300, balance 1200 Dr), Bank (0/1000, balance 1000 Cr)
            ' and Payables (300/500, balance 200 Cr).
            Assert.Equal({"1-1-1 1500 300 1200 0", "1-1-2 0 1000 0 1000", "2-1 300 500 0 200"}, Shown(frm.GridEX1, cols))
            Filter(frm, "1404/03/01", "1404/04/31")
            ' The turnover columns cover only documents 2 and 3, but the balance still counts
            ' document 1. Box shows 500/300 with balance 1200, and Bank shows no turnover but
            ' keeps its 1000 Cr.
            Assert.Equal({"1-1-1 500 300 1200 0", "1-1-2 0 0 0 1000", "2-1 300 500 0 200"}, Shown(frm.GridEX1, cols))

            ' Assets, drilled down in the same screen (its button column), to its moein and back
            frm.chkFilter_FDateOrDocNo.Checked = False
            frm.cboAccountLevel.SelectedIndex = 1
            Search(frm)
            SelectRow(frm.GridEX1, "AC_AccountTree_ID_C", "1")
            ClickCell(frm.GridEX1, "btnViewDetails2")
            ' Drilling into Assets replaces the rows with its one child, Cash, which carries the
            ' same sums as Assets.
            Assert.Equal({"1-1 1500 1300 200 0"}, Shown(frm.GridEX1, cols))
            Assert.Equal("Assets", frm.txtAC_AccountTree_ID_N.Text)
            SelectRow(frm.GridEX1, "AC_AccountTree_ID_C", "1-1")
            Dim tafsili = Opens(Of AC_FrmReportTarazHesabha)(frm, "btnShowTarazSubLevels")
            Assert.Equal({"1-1-1 1500 300 1200 0", "1-1-2 0 1000 0 1000"}, Shown(tafsili.GridEX1, cols))
            tafsili.Close()
            ' The back button restores the top level in the same screen. The next assert proves
            ' both top accounts are back.
            frm.btnDrillBack.Press()
            Application.DoEvents()
            Assert.Equal({"1 1500 1300 200 0", "2 300 500 0 200"}, Shown(frm.GridEX1, cols))

            ' the journal of Debts: its articles only
            SelectRow(frm.GridEX1, "AC_AccountTree_ID_C", "2")
            Dim journal = Opens(Of AC_FrmReportDaftarRozname)(frm, "btnShowDaftarRozname")
            ' The Debts journal holds the three Payables articles: 300 and 200 Cr in document 2
            ' and 300 Dr in document 3.
            Assert.Equal({"2 0 300", "2 0 200", "3 300 0"}, Shown(journal.GridEX1, "DocNo", "BedTot", "BesTot"))
            journal.Close()
            Dim result = PrintAndExcel(frm)
            Assert.Equal(2, result.Item1)
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub EightColumnTrialBalance_SeparatesTheOpeningDocumentFromThePeriodsTurnover()
        Dim frm = Report(Of AC_FrmReportTarazHesabha8Sotoni)(101102101105)
        Try
            Dim cols = {"AC_AccountTree_ID_C", "MonBed1", "MonBes1", "SumBed1", "SumBes1", "SumBed", "SumBes", "MonBed", "MonBes"}
            ' Columns are opening debit/credit, period turnover without the opening document,
            ' total turnover and balance. For Box: opening 1000 Dr, period 500/300, total
            ' 1500/300, balance 1200 Dr.
            Assert.Equal({"1-1-1 1000 0 500 300 1500 300 1200 0", "1-1-2 0 1000 0 0 0 1000 0 1000", "2-1 0 0 300 500 300 500 0 200"}, Shown(frm.GridEX1, cols))
            Filter(frm, "3", "3")
            ' Under a document filter the period and total turnovers hold document 3 alone (Box
            ' 0/300). The opening columns and the balances are unchanged.
            Assert.Equal({"1-1-1 1000 0 0 300 0 300 1200 0", "1-1-2 0 1000 0 0 0 0 0 1000", "2-1 0 0 300 0 300 0 0 200"}, Shown(frm.GridEX1, cols))
            Dim result = PrintAndExcel(frm)
            Assert.Equal(3, result.Item1)
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TrialBalanceOfFloatingAccounts_SumsEachFloat_AndDrillsToItsAccounts()
        Dim frm = Report(Of AC_FrmReportTarazShenavar)(101102101102)
        Try
            Dim cols = {"AC_AccountFloat_ID_N", "SumBed", "SumBes", "MonBed", "MonBes"}
            ' Ali has Bank Cr 1000 and Payables Cr 300 against Payables Dr 300, a 1000 Cr balance.
            ' Reza has the single Payables Cr 200.
            Assert.Equal({"Ali 300 1300 0 1000", "Reza 0 200 0 200"}, Shown(frm.GridEX1, cols))
            Filter(frm, "2", "3")
            ' Documents 2 and 3 leave Ali with 300/300 of turnover, while his balance stays 1000
            ' Cr.
            Assert.Equal({"Ali 300 300 0 1000", "Reza 0 200 0 200"}, Shown(frm.GridEX1, cols))
            frm.chkFilter_FDateOrDocNo.Checked = False
            Search(frm)
            SelectRow(frm.GridEX1, "AC_AccountFloat_ID_N", "Ali")
            Dim accounts = Opens(Of AC_FrmReportGardeshAccountsInOneAccountFloat)(frm, "btnShowGradeshAccountFloatTafkikAccounts")
            ' Ali's accounts: Bank carries his 1000 Cr, and Payables nets to zero (300/300).
            Assert.Equal({"1-1-2 0 1000 0 1000", "2-1 300 300 0 0"}, Shown(accounts.GridEX1, "AC_AccountTree_ID_C", "SumBed", "SumBes", "MonBed", "MonBes"))
            accounts.Close()
            Dim journal = Opens(Of AC_FrmReportDaftarRozname)(frm, "btnShowDaftarRozname")
            Assert.Equal({"1 0 1000", "2 0 300", "3 300 0"}, Shown(journal.GridEX1, "DocNo", "BedTot", "BesTot"))
            journal.Close()
            Assert.Equal(2, PrintAndExcel(frm).Item1)
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TrialBalanceOfProjects_ByLevel_AndDrillsDownToSubProjects()
        Dim frm = Report(Of AC_FrmReportTarazProject)(101102101103, Sub(f) f.cboRowLevel.SelectedIndex = 1)
        Try
            Dim cols = {"AC_Project_ID_C", "SumBed", "SumBes", "MonBed", "MonBes"}
            ' Build holds Walls (1300/600) plus Roof (500/200): 1800/800, a 1000 Dr balance.
            Assert.Equal({"1 1800 800 1000 0"}, Shown(frm.GridEX1, cols))
            ' Build is the grid's one row, so it is already current and no row is selected before
            ' the button.
            Dim subs = Opens(Of AC_FrmReportTarazProject)(frm, "btnShowTarazSubLevels")
            Assert.Equal({"1-1 1300 600 700 0", "1-2 500 200 300 0"}, Shown(subs.GridEX1, cols))
            subs.Close()
            Filter(frm, "1404/04/01", "1404/04/31")
            ' Only document 3 falls in that month, and it moves 300 Dr and 300 Cr on Walls. The
            ' balance stays 1000.
            Assert.Equal({"1 300 300 1000 0"}, Shown(frm.GridEX1, cols))
            Dim accounts = Opens(Of AC_FrmReportGardeshAccountsInOneProject)(frm, "btnShowGradeshProjectTafkikAccounts")
            ' These rows are whole-year sums, not the filtered month. Walls on Box is 1000 Dr
            ' against 300 Cr, and Roof on Payables is 200 Cr.
            Assert.Equal({"1-1-1 1-1 1000 300 700 0", "1-1-1 1-2 500 0 500 0", "2-1 1-1 300 300 0 0", "2-1 1-2 0 200 0 200"}, Shown(accounts.GridEX1, "AC_AccountTree_ID_C", "AC_Project_ID_C", "SumBed", "SumBes", "MonBed", "MonBes"))
            accounts.Close()
            Assert.Equal(1, PrintAndExcel(frm).Item1)
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TrialBalanceOfExpenseCentres_SumsEachCentre_AndDrillsToItsAccounts()
        Dim frm = Report(Of AC_FrmReportTarazExpenseCenter)(101102101104, Sub(f) f.cboRowLevel.SelectedIndex = 0)
        Try
            Dim cols = {"AC_ExpenseCenter_ID_C", "SumBed", "SumBes", "MonBed", "MonBes"}
            ' Office has Box Dr 1000 against Bank Cr 1000 and Box Cr 300, a 300 Cr balance.
            ' Workshop has Box Dr 500.
            Assert.Equal({"1 1000 1300 0 300", "2 500 0 500 0"}, Shown(frm.GridEX1, cols))
            Filter(frm, "1", "1")
            ' Document 1 alone leaves only Office, with 1000 on each side.
            Assert.Equal({"1 1000 1000 0 0"}, Shown(frm.GridEX1, cols))
            SelectRow(frm.GridEX1, "AC_ExpenseCenter_ID_C", "1")
            Dim accounts = Opens(Of AC_FrmReportGardeshAccountsInOneExpenseCenter)(frm, "btnShowGradeshExpenseCenterTafkikAccounts")
            ' Office's accounts are whole-year figures, including document 3's Box credit of 300
            ' that the document filter above excludes.
            Assert.Equal({"1-1-1 1000 300 700 0", "1-1-2 0 1000 0 1000"}, Shown(accounts.GridEX1, "AC_AccountTree_ID_C", "SumBed", "SumBes", "MonBed", "MonBes"))
            accounts.Close()
            Assert.Equal(1, PrintAndExcel(frm).Item1)
        Finally
            frm.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The turnovers within one account, project, expense centre or floating account: the user
    ''' types the container's code into its search box (Enter picks it) and searches. Each row is
    ''' "subject turnover-Dr turnover-Cr balance-Dr balance-Cr"; Period is the same for documents of
    ''' 1404/03/01 to 1404/04/31 (the balance up to the period's end); Journal the count of articles
    ''' that the first row's journal button shows.
    ''' </summary>
    <Theory>
    <InlineData(101102102100L, "txtSearch_AC_AccountTree", "1-1-1", "AC_Project_ID_C", "1-1 1000 300 700 0|1-2 500 0 500 0", "1-1 0 300 700 0|1-2 500 0 500 0", 2)>
    <InlineData(101102102101L, "txtSearch_AC_AccountTree", "1-1-1", "AC_ExpenseCenter_ID_C", "1 1000 300 700 0|2 500 0 500 0", "1 0 300 700 0|2 500 0 500 0", 2)>
    <InlineData(101102102102L, "txtSearch_AC_AccountTree", "2-1", "AC_AccountFloat_ID_C", "1 300 300 0 0|2 0 200 0 200", "1 300 300 0 0|2 0 200 0 200", 2)>
    <InlineData(101102102103L, "txtSearch", "1-1", "AC_AccountTree_ID_C", "1-1-1 1000 300 700 0|2-1 300 300 0 0", "1-1-1 0 300 700 0|2-1 300 300 0 0", 2)>
    <InlineData(101102102104L, "txtSearch", "1-1", "AC_ExpenseCenter_ID_C", "1 1000 300 700 0", "1 0 300 700 0", 2)>
    <InlineData(101102102105L, "txtSearch", "1-1", "AC_AccountFloat_ID_C", "1 300 300 0 0", "1 300 300 0 0", 2)>
    <InlineData(101102102106L, "txtSearch", "1", "AC_AccountTree_ID_C", "1-1-1 1000 300 700 0|1-1-2 0 1000 0 1000", "1-1-1 0 300 700 0|1-1-2 0 0 0 1000", 2)>
    <InlineData(101102102107L, "txtSearch", "1", "AC_Project_ID_C", "1-1 1000 300 700 0", "1-1 0 300 700 0", 2)>
    <InlineData(101102102108L, "txtSearch", "1", "AC_AccountFloat_ID_C", "1 0 1000 0 1000", "1 0 0 0 1000", 1)>
    <InlineData(101102102109L, "txtCode", "1", "AC_AccountTree_ID_C", "1-1-2 0 1000 0 1000|2-1 300 300 0 0", "1-1-2 0 0 0 1000|2-1 300 300 0 0", 1)>
    <InlineData(101102102110L, "txtCode", "1", "AC_Project_ID_C", "1-1 300 300 0 0", "1-1 300 300 0 0", 2)>
    <InlineData(101102102111L, "txtCode", "1", "AC_ExpenseCenter_ID_C", "1 0 1000 0 1000", "1 0 0 0 1000", 1)>
    Public Sub Turnover_WithinOneContainer_SumsEachSubject_FiltersByDate_AndOpensTheJournal(ByVal Code As Long, ByVal Box As String, ByVal Container As String, ByVal Subject As String, ByVal All As String, ByVal Period As String, ByVal Journal As Integer)
        ' The menu code is run directly, and the new screen is found among the forms that opened
        ' by its name prefix.
        Dim before = Application.OpenForms.Cast(Of Form)().ToList()
        ERP_WinFormApp.General.GN_MenuClickEvent.Do_Functions(Code)
        Application.DoEvents()
        Dim frm = Application.OpenForms.Cast(Of Form)().Except(before).Single(Function(f) f.Name.StartsWith("AC_FrmReport"))
        ' A txtCode box takes its text as typed. The other boxes need Enter to pick the container.
        If Box = "txtCode" Then Find(Of Control)(frm, Box).Text = Container Else Pick(Find(Of Control)(frm, Box), Container)
        Search(frm)
        Try
            Dim cols = {Subject, "SumBed", "SumBes", "MonBed", "MonBes"}
            Assert.Equal(All.Split("|"c), Shown(Find(Of GridEX)(frm, "GridEX1"), cols))
            Dim result = PrintAndExcel(frm)
            Assert.Equal(All.Split("|"c).Length, result.Item1)
            ' The saved file has one line more than the grid, for the header.
            Assert.Equal(All.Split("|"c).Length + 1, result.Item2.Length)

            Dim grid = Find(Of GridEX)(frm, "GridEX1")
            ' The journal button works on the current row, so the first subject is made current.
            ' For 1-1-1 by project that is Walls, with 2 articles (documents 1 and 3).
            grid.MoveFirst()
            Dim lines = Opens(Of AC_FrmReportDaftarRozname)(frm, "btnShowDaftarRozname")
            Assert.Equal(Journal, lines.GridEX1.RowCount)
            lines.Close()

            Filter(frm, "1404/03/01", "1404/04/31")
            ' With the period filter the turnover drops document 1. Walls in Box falls from 1000
            ' Dr to 0, and its balance stays 700.
            Assert.Equal(Period.Split("|"c), Shown(grid, cols))
        Finally
            frm.Close()
        End Try
    End Sub

    ''' <summary>Picks an account in the ledger's account chooser: types its code and presses Enter.</summary>
    Private Shared Sub ChooseAccount(ByVal Ledger As AC_FrmReportDaftarHesab, ByVal Code As String)
        ' The chooser is modal, so the helper presses the button and picks the code inside the
        ' open chooser.
        WithModal(Of AC_FrmReturnAccountLastLevel)(Sub() Ledger.btnSelect_Account.Press(), Sub(s) Pick(s.txtSearch, Code))
    End Sub

    <Fact>
    Public Sub Ledger_OfTheChosenAccount_RunsItsBalanceArticleByArticle_FromTheBalanceBeforeTheFilter()
        ERP_WinFormApp.General.GN_FormManager.AC_FrmReportDaftarHesab_Show()
        Application.DoEvents()
        Dim frm = Assert.Single(OpenForms(Of AC_FrmReportDaftarHesab)())
        Try
            Dim cols = {"DocNo", "FullRowCode", "BedTot", "BesTot", "Mondeh", "MondehType"}
            ' A parent account is chosen, so the ledger runs over both children (Box and Bank) in
            ' one balance.
            ChooseAccount(frm, "1-1")
            frm.btnSearch.Press()
            Application.DoEvents()
            ' The running balance after each article: 1000, then 1000-1000 = 0 (shown as having no
            ' balance), then +500 = 500, then -300 = 200.
            Assert.Equal({"1 1-1-1 1000 0 1000 بدهکار", "1 1-1-2 0 1000 0 بدون مانده", "2 1-1-1 500 0 500 بدهکار", "3 1-1-1 0 300 200 بدهکار"}, Shown(frm.GridEX1, cols))
            Assert.Equal(4, PrintAndExcel(frm).Item1)

            ' The account is removed before the next choice so the ledger holds Box alone.
            frm.btnRemove_Account.Press()
            ChooseAccount(frm, "1-1-1")
            Assert.Equal("Assets-Cash-Box", frm.txtAC_AccountTree_ID_N.Text)
            frm.chkFilter_FDateOrDocNo.Checked = True
            frm.optFDate.Checked = True
            frm.UcFarsiDate1.Value = "1404/03/01"
            frm.UcFarsiDate2.Value = "1404/04/31"
            frm.btnSearch.Press()
            Application.DoEvents()
            ' The balance carried in from before 1404/03/01 is document 1's 1000 Dr, shown with a
            ' thousands separator.
            Assert.Equal({"1,000", "بدهکار"}, {frm.txtMondeh.Text, frm.lblMondehType.Text})
            ' The running balance starts from the 1000 carried in: 1000+500 = 1500, then 1500-300
            ' = 1200.
            Assert.Equal({"2 1-1-1 500 0 1500 بدهکار", "3 1-1-1 0 300 1200 بدهکار"}, Shown(frm.GridEX1, cols))
            Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Ledger_RunsABalanceAboveTwoBillionRials()
        ' A fourth document of 3,000,000,000 rials on Box, taken away again at the end.
        Dim u = Functions.Get_UniqueIdentifier().ToString()
        ' Set inside the transaction. The Finally block uses it to find and delete this document's
        ' lines.
        Dim id As Long = -1
        F.InTransaction(Sub(tr, cn)
                            Assert.True(New AC_DocH(tr, cn).Insert_(4, "1404/05/01", AC_Fix_DocHType.AC_Temp, E.GN_Fix_Systems.Accounting, "doc 4", u))
                            id = CLng(New AC_DocH(tr, cn).Get_RowID(4))
                            Dim d As New AC_DocD(tr, cn)
                            ' 3,000,000,000 is above Int32's largest value (2,147,483,647), so the
                            ' ledger's sums must hold more than 32 bits.
                            Assert.True(d.Insert_(id, Fx.Acc("111"), -1, -1, -1, E.GN_Fix_Systems.Accounting, 3000000000D, 0, d.Get_New_SortInDocH(id), -1, -1, -1, "line", Functions.Get_UniqueIdentifier().ToString()))
                            Assert.True(d.Insert_(id, Fx.Acc("21"), -1, -1, -1, E.GN_Fix_Systems.Accounting, 0, 3000000000D, d.Get_New_SortInDocH(id), -1, -1, -1, "line", Functions.Get_UniqueIdentifier().ToString()))
                        End Sub)
        ERP_WinFormApp.General.GN_FormManager.AC_FrmReportDaftarHesab_Show()
        Application.DoEvents()
        Dim frm = Assert.Single(OpenForms(Of AC_FrmReportDaftarHesab)())
        Try
            ChooseAccount(frm, "1-1-1")
            frm.btnSearch.Press()
            Application.DoEvents()
            Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
            ' Box's earlier balance of 1200 plus 3,000,000,000 gives 3000001200.
            Assert.Equal({"1 1000 0 1000 بدهکار", "2 500 0 1500 بدهکار", "3 0 300 1200 بدهکار", "4 3000000000 0 3000001200 بدهکار"}, Shown(frm.GridEX1, "DocNo", "BedTot", "BesTot", "Mondeh", "MondehType"))
        Finally
            frm.Close()
            ' The document's lines are read before anything is deleted. They are removed first and
            ' the header after, so later tests see the three fixture documents again.
            Dim lines = F.Rows("SELECT RowID FROM AC_DocD WHERE AC_DocH_ID = " & id).Rows.Cast(Of DataRow)().Select(Function(r) CLng(r(0))).ToArray()
            F.InTransaction(Sub(tr, cn)
                                For Each line In lines
                                    Assert.True(New AC_DocD(tr, cn).Delete_(line))
                                Next
                                Assert.True(New AC_DocH(tr, cn).Delete_(id))
                            End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub ExpenseCentreBox_FindsTheCentresOfTheCompanyAlone()
        ' Another company with a centre of its own, typed in while that company is the current one.
        F.InTransaction(Sub(tr, cn) Assert.True(New GN_Company(tr, cn).Insert_("Other company", "")))
        ' The current company is switched only to make the centre, and it is restored in Finally
        ' even if the insert fails.
        Dim mine = PublicVariables.CurrentCompanyInfo_.RowID
        ' The newest company is the one just inserted, since it has the highest RowID.
        PublicVariables.CurrentCompanyInfo_.RowID = CLng(F.Scalar("SELECT MAX(RowID) FROM GN_Company"))
        Try
            Dim u = Functions.Get_UniqueIdentifier().ToString()
            F.InTransaction(Sub(tr, cn) Assert.True(New AC_ExpenseCenter(tr, cn).Insert_(-1, "7", "Annex", "", u)))
        Finally
            PublicVariables.CurrentCompanyInfo_.RowID = mine
        End Try
        Dim frm = OpenMenu(Of AC_FrmReportGardeshAccountsInOneExpenseCenter)(101102102106)
        Try
            Pick(frm.txtSearch, "Annex")
            ' Annex belongs to the other company, so the box finds nothing and its ID stays -1.
            Assert.Equal(-1L, frm.AC_ucExpenseCenterLastLevelSearch1.AC_ExpenseCenter_ID)
            Pick(frm.txtSearch, "Office")
            ' Office was made under the company now current, so the box resolves to its RowID.
            Assert.Equal(CLng(F.Scalar("SELECT RowID FROM AC_ExpenseCenter WHERE RowName = N'Office'")), frm.AC_ucExpenseCenterLastLevelSearch1.AC_ExpenseCenter_ID)
            Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
        Finally
            frm.Close()
        End Try
    End Sub
End Class
