' Drives the accounting screens of the WinForms program end to end and checks both what they show
' and what lands in the database. Each test opens screens through menu numbers or buttons, types
' into their controls, presses their buttons and pumps the message loop with Application.DoEvents
' so the pressed handlers finish before anything is read. Modal screens are answered through a
' Dialogs object: a handler is registered in its Screens map before the click that opens the
' screen, and every message box met is read back from its Shown list. Helpers build the account
' chains (group, kol, moeen, tafsili), documents and import files the tests share, and all tests
' work on one shared database, so lookups take the newest matching row. Two tests log in again as
' another user or into other financial years, and log back in before they end.
Imports ERP_Common
Imports ERP_WinFormApp
Imports F = ERP.Tests.DatabaseFixture

''' <summary>
''' The accounting jobs (menu 1011xx), begun behind the module's licence check: each screen opened
''' by Do_Functions with the main window up, driven through its toolbar, entry screens and Save.
''' </summary>
Public Class AccountingJobTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' The fixture's list of errors, shared by every test of the class; AssertNoErrors fails the
    ''' test if it holds anything.
    ''' </summary>
    Private ReadOnly Errors As List(Of Exception)

    Public Sub New(ByVal Fixture As MainWindowFixture)
        Errors = Fixture.Errors
        ' xUnit builds a new instance of the class for each test but only one class fixture, so
        ' without this clear an error recorded in one test would fail every later one.
        Errors.Clear()
    End Sub

    ''' <summary>The main window that is up now (the accountant's test brings up a new one).</summary>
    Private Shared ReadOnly Property Main As GN_FrmMainERP
        Get
            ' Read on each use rather than cached, because StartAs and StartIn dispose the main
            ' window and log in again, leaving a new instance behind Forms.GN_FrmMainERP.
            Return Forms.GN_FrmMainERP
        End Get
    End Property

    Private Sub AssertNoErrors()
        ' The message joins every collected exception, one per line, so a failure shows what went
        ' wrong rather than only a count.
        Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
    End Sub

    Private Shared Function Count(ByVal Table As String, ByVal Where As String) As Long
        ' Table and Where are pasted into the SQL as they stand, so callers quote string values
        ' themselves (N'...' for names) and may pass a join as Table, as several tests do.
        Return CLng(F.Scalar("SELECT COUNT(*) FROM " & Table & " WHERE " & Where))
    End Function

    Private Shared Function IdOf(ByVal Table As String, ByVal Where As String) As Long
        ' MAX(RowID) takes the newest matching row: codes such as group "1" or kol "11" are typed
        ' in by several tests and in several financial years of the one database, and the row just
        ' saved is taken to have the highest RowID.
        Return CLng(F.Scalar("SELECT MAX(RowID) FROM " & Table & " WHERE " & Where))
    End Function

    ''' <summary>Clicks Click, which shows a T with ShowDialog, fills it with Fill and closes it if Fill leaves it open.</summary>
    Private Shared Sub Modal(Of T As Form)(ByVal Dlg As Dialogs, ByVal Click As Action, ByVal Fill As Action(Of T))
        ' Wraps the typed Fill so the overload that works from a Type can serve this case too, as
        ' well as screens whose class is reachable only by reflection.
        Modal(Dlg, GetType(T), Click, Sub(f) Fill(CType(f, T)))
    End Sub

    Private Shared Sub Modal(ByVal Dlg As Dialogs, ByVal Type As Type, ByVal Click As Action, ByVal Fill As Action(Of Form))
        ' The handler is registered before the click because the click does not return until the
        ' modal screen closes; Dialogs runs it once a screen of that type appears.
        Dlg.Screens(Type) = Sub(f)
                                Fill(f)
                                Application.DoEvents()
                                ' Fill normally closes the screen through a save or select button;
                                ' if it is still open, for example after a refused entry, it is
                                ' closed here so ShowDialog returns and Click can finish.
                                If Not f.IsDisposed AndAlso f.Visible Then f.Close()
                            End Sub
        Click()
        Application.DoEvents()
        ' Dialogs is expected to take the handler out of Screens when it runs it, so a key still
        ' present means the click never showed the screen, which fails here instead of leaving a
        ' stale handler for a later click.
        Assert.False(Dlg.Screens.ContainsKey(Type), Type.Name & " was not shown")
    End Sub

    ''' <summary>An account group typed into the group list's entry screen (menu 101100100).</summary>
    Private Function NewGroup(ByVal Code As String, ByVal Name As String, Optional ByVal GroupType As Integer = 2, Optional ByVal Dlg As Dialogs = Nothing, Optional ByVal AccountType As String = Nothing) As Long
        ' The group list is opened fresh on each call and closed at the end, so nothing of it
        ' stays open between calls.
        Dim list = OpenMenu(Of AC_FrmSelectAccountGroup)(101100100)
        Dim frm = OpenedBy(Of AC_FrmNewAccountGroup)(list.UcGridToolBar1.btnNew)
        If AccountType Is Nothing Then
            ' Without an account type named, the group gets the fixed account type with ID 8
            ' directly; with one, the type is picked through its selector as a user would.
            frm.ucfAC_Fix_AccountType_ID.ID = 8
        Else
            ' Found by its name in the list of the type's selector.
            Modal(Of MelriRia.FrmForienKeySelector)(Dlg, Sub() frm.ucfAC_Fix_AccountType_ID.btnSelect.Press(),
                                                    Sub(s)
                                                        ' The search box narrows the selector to the type's
                                                        ' name and Return takes the row found, so the name
                                                        ' is expected to match the wanted type.
                                                        s.txtSearch.Text = AccountType
                                                        s.btnReturn.Press()
                                                    End Sub)
        End If
        ' The closing tests pass GroupType 3 for the groups whose accounts the temporary-accounts
        ' batch brings in; the others keep the default.
        frm.ucfAC_Fix_AccountGroupType.ID = GroupType
        frm.txtRowCode.Text = Code
        frm.txtRowName.Text = Name
        ' Save and close returns to the list; DoEvents lets the save finish before the list is
        ' closed and the new row looked up.
        frm.btnSaveAndClose.Press()
        Application.DoEvents()
        list.Close()
        ' The code is the only key used to find the saved group, so when the same code exists in
        ' another year or from another test the newest row is returned.
        Return IdOf("AC_AccountGroup", "RowCode = N'" & Code & "'")
    End Function

    ''' <summary>A kol account of the group typed into the kol list's entry screen (menu 101100101); the list stays open.</summary>
    Private Function NewKol(ByVal Group As Long, ByVal Code As String, ByVal Name As String) As AC_FrmSelectAccountTreeKol
        Dim list = OpenMenu(Of AC_FrmSelectAccountTreeKol)(101100101)
        ' The list's group selector is set before New, so the entry screen that opens creates the
        ' kol under that group.
        list.ucfAC_AccountGroup.ID = Group
        Dim frm = OpenedBy(Of AC_FrmNewAccountTreeKol)(list.UcGridToolBar1.btnNew)
        frm.txtRowCode.Text = Code
        frm.txtRowName.Text = Name
        frm.btnSaveAndClose.Press()
        Application.DoEvents()
        ' The list is returned still open because the caller drills from the new kol row into its
        ' sub-accounts.
        Return list
    End Function

    ''' <summary>Types a sub-account of the list's account into the modal entry screen of the list's New button.</summary>
    Private Shared Sub NewSub(ByVal Dlg As Dialogs, ByVal List As AC_FrmSelectAccountTree, ByVal Code As String, ByVal Name As String, Optional ByVal Parts As Boolean = False)
        ' This sub-account entry screen is modal, unlike the kol entry screen, so it is answered
        ' through Modal; Parts sets all three part checkboxes together, so the account's articles
        ' will ask for a floating account, an expense centre and a project.
        Modal(Of AC_FrmNewAccountTree)(Dlg, Sub() List.UcGridToolBar1.btnNew.Press(),
                                        Sub(f)
                                            f.txtRowCode.Text = Code
                                            f.txtRowName.Text = Name
                                            f.chkHasAccountFloat.Checked = Parts
                                            f.chkHasExpenseCenter.Checked = Parts
                                            f.chkHasProject.Checked = Parts
                                            f.btnSaveAndClose.Press()
                                        End Sub)
    End Sub

    ''' <summary>
    ''' A group, a kol account, a moeen under it and a tafsili under that, each typed into its own
    ''' screen; returns the tafsili's RowID (FullRowCode Kol-Moeen-Tafsili). With Parts, the tafsili's
    ''' articles carry a floating account, an expense centre and a project. The group is of the
    ''' account type named, or of the plain type.
    ''' </summary>
    Private Function NewAccount(ByVal Dlg As Dialogs, ByVal Group As String, ByVal Kol As String, ByVal Moeen As String, ByVal Tafsili As String, Optional ByVal Parts As Boolean = False, Optional ByVal GroupType As Integer = 2, Optional ByVal AccountType As String = Nothing) As Long
        ' The group, then the kol under it, are created first; the kol list is kept open for the
        ' drill-down below.
        Dim kols = NewKol(NewGroup(Group, "Group " & Group, GroupType, Dlg, AccountType), Kol, "Kol " & Kol)
        ' Selecting the kol and clicking its row button opens the list of its sub-accounts;
        ' exactly one such list must then be open, which Assert.Single checks and returns.
        SelectRow(kols.GridEX1, "RowCode", Kol)
        ClickCell(kols.GridEX1, "btnViewDetails")
        Dim subs = Assert.Single(OpenForms(Of AC_FrmSelectAccountTree)())
        NewSub(Dlg, subs, Moeen, "Moeen " & Moeen)
        SelectRow(subs.GridEX1, "RowCode", Moeen)
        ' The second row button drills into the moeen inside the same list, so the tafsili typed
        ' next becomes its child rather than the kol's.
        ClickCell(subs.GridEX1, "btnViewDetails2")
        NewSub(Dlg, subs, Tafsili, "Tafsili " & Tafsili, Parts)
        subs.Close()
        kols.Close()
        ' FullRowCode joins the kol, moeen and tafsili codes with hyphens, so NewAccount(dlg, "1",
        ' "11", "01", "001") looks up "11-01-001"; the group's code is not part of it.
        Return IdOf("AC_AccountTree", "FullRowCode = N'" & Kol & "-" & Moeen & "-" & Tafsili & "'")
    End Function

    ''' <summary>
    ''' Builds a four-level account through its screens and checks its full name, then two refused
    ''' codes, then the tree screen's path down to the new tafsili.
    ''' </summary>
    <Fact>
    Public Sub AccountTree_GroupKolMoeenTafsili_AreTypedIn_TheTreeShowsThem_AndAnEmptyCodeIsRefused()
        Using dlg As New Dialogs(Main)
            Dim tafsili = NewAccount(dlg, "1", "11", "01", "001")
            ' Nothing in the account chain may raise a message.
            Assert.Empty(dlg.Shown)
            ' FullRowName joins the names as FullRowCode joins the codes: "Kol 11-Moeen 01-Tafsili
            ' 001".
            Assert.Equal("Kol 11-Moeen 01-Tafsili 001", CStr(F.Scalar("SELECT FullRowName FROM AC_AccountTree WHERE RowID = " & tafsili)))

            ' An empty code is refused with one message and no row is saved; the refused entry
            ' screen stays open, which the loop below closes.
            Dim kols = NewKol(IdOf("AC_AccountGroup", "RowCode = N'1'"), "", "No code")
            Assert.Equal({"خطا: کد حساب را وارد کنید"}, dlg.Shown)
            Assert.Equal(0L, Count("AC_AccountTree", "RowName = N'No code'"))
            ' Every kol entry screen left open is closed so no later OpenForms lookup finds a
            ' stray one.
            For Each entry In OpenForms(Of AC_FrmNewAccountTreeKol)()
                entry.Close()
            Next
            SelectRow(kols.GridEX1, "RowCode", "11")
            ClickCell(kols.GridEX1, "btnViewDetails")
            ' "1E2" is refused as a code even though it reads as a number in exponent form; Last
            ' is used because Shown still holds the empty-code message.
            NewSub(dlg, Assert.Single(OpenForms(Of AC_FrmSelectAccountTree)()), "1E2", "Exponent")
            Assert.Equal("خطا: کد حساب صحیح نمی باشد", dlg.Shown.Last())
            Assert.Equal(0L, Count("AC_AccountTree", "RowName = N'Exponent'"))
            ' Single fails if the drill-down left a second sub-account list open.
            OpenForms(Of AC_FrmSelectAccountTree)().Single().Close()
            kols.Close()

            ' The tree's first root node holds the groups; each name of path is looked up among
            ' the current node's children.
            Dim tree = OpenMenu(Of AC_FrmAccountTree)(101100102)
            Dim path = {"Group 1", "Kol 11", "Moeen 01", "Tafsili 001"}
            Dim node = tree.TreeView1.Nodes(0)
            For Each name In path
                ' Single fails if a level has no node of that name or more than one.
                node = node.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = name)
            Next
            ' The tree names each node by its account's RowID, so the node reached must carry the
            ' tafsili's RowID.
            Assert.Equal(tafsili.ToString(), node.Name)
            tree.Close()
        End Using
        AssertNoErrors()
    End Sub

    ''' <summary>
    ''' Writes a floating group and account through the data layer inside transactions, then checks
    ''' the list screen's captions and its group column.
    ''' </summary>
    <Fact>
    Public Sub FloatingAccountList_ShowsItsColumnsUnderTheCaptionsOfItsCode()
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Accounting.AC_AccountFloatGroup(tr, cn).Insert_("88", "Staff", "", ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString())))
        ' Looked up by code, since the insert gives back only True, not the new RowID.
        Dim group = IdOf("AC_AccountFloatGroup", "RowCode = N'88'")
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Accounting.AC_AccountFloat(tr, cn).Insert_(group, "8801", "Nima Sharifi", "", ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString())))
        ' The list of the menu shows the floating accounts of every group, so the new one can be
        ' selected by its code.
        Dim list = OpenMenu(Of AC_FrmSelectAccountFloat)(101100108)
        SelectRow(list.GridEX1, "RowCode", "8801")
        ' Headers gives the grid's visible column captions in order, compared with the five
        ' expected ones.
        Dim shown = Headers(list.GridEX1)
        Assert.Equal({"کد حساب شناور", "نام حساب شناور", "گروه حساب شناور", "توضیحات", "فعال"}, shown)
        ' The group column shows the group's name, "Staff", not its RowID.
        Assert.Equal("Staff", list.GridEX1.CurrentRow.Cells("AC_AccountFloatGroup_ID_N").Text)
        list.Close()
        AssertNoErrors()
    End Sub

    ''' <summary>
    ''' Selects the list's rows whose RowID is in Rows, clicks its batch accounting headings button
    ''' and gives every account type of the batch screen the account through its chooser; returns
    ''' the number of type rows the screen showed.
    ''' </summary>
    Private Shared Function Headings(ByVal Dlg As Dialogs, ByVal Grid As Janus.Windows.GridEX.GridEX, ByVal Button As DevComponents.DotNetBar.ButtonItem, ByVal Rows As Long(), ByVal Account As Long) As Integer
        ' SelectRow makes each wanted row current in turn and its index is recorded; the last one
        ' stays current.
        Dim indexes = Rows.Select(Function(r)
                                      SelectRow(Grid, "RowID", r)
                                      Return Grid.CurrentRow.RowIndex
                                  End Function).ToList()
        ' All but the last index are added to the grid's selected items, so with one row (the
        ' coffer) nothing is added and only the current row is used.
        For Each i In indexes.Take(indexes.Count - 1)
            Grid.SelectedItems.Add(i)
        Next
        ' Stays -1 if the batch screen never appears, which then fails the caller's count check.
        Dim shown = -1
        Dlg.Screens(GetType(AC_FrmBatchUpdateAccountTree_ForOtherParts)) =
            Sub(f)
                Dim frm = CType(f, AC_FrmBatchUpdateAccountTree_ForOtherParts)
                Dim types = frm.AC_ucAccountTreeForOtherParts1.GridEX1
                ' Each row of this grid is one account type of the batch screen, so this count is
                ' what the caller compares: 2 for the persons and 2 for the coffer.
                shown = types.RowCount
                For i = 0 To types.RowCount - 1
                    types.MoveTo(i)
                    ' The chooser's handler is registered again for each row, as it leaves Screens
                    ' once the chooser has been shown.
                    Dlg.Screens(GetType(AC_FrmReturnAccountLastLevel)) =
                        Sub(s)
                            Dim sel = CType(s, AC_FrmReturnAccountLastLevel)
                            SelectRow(sel.GridEX1, "RowID", Account)
                            sel.btnSelect.Press()
                        End Sub
                    ' The row's button opens the chooser for that type, which selects Account by
                    ' RowID and returns it to the row.
                    ClickCell(types, "btnAC_AccountTree_ID")
                Next
                ' Save applies the chosen accounts to the rows selected in the list; the Close
                ' after it covers a screen that save leaves open.
                frm.btnSaveAndClose.Press()
                Application.DoEvents()
                frm.Close()
            End Sub
        ' The list's batch button shows the batch screen modally, so the handler above has done
        ' all its work by the time Press returns.
        Button.Press()
        Application.DoEvents()
        Return shown
    End Function

    ''' <summary>
    ''' Gives persons and a coffer their accounting headings in batch, records a cash receipt of
    ''' 750,000, and checks that the automatic document screen refuses a date outside the year and
    ''' then writes the expected two articles.
    ''' </summary>
    <Fact>
    Public Sub PersonAndCofferHeadings_OnTreeAccounts_PostACashReceipt_ThroughTheAutomaticDocumentScreen()
        Using dlg As New Dialogs(Main)
            Dim cash = NewAccount(dlg, "2", "21", "01", "001")
            Dim debtors = NewAccount(dlg, "3", "31", "01", "001")
            dlg.Shown.Clear()

            ' The person list's batch headings: the person category's two types (receivable,
            ' payable) get the debtors' account for both persons.
            Dim persons = OpenMenu(Of GN_FrmSelectPerson)(900)
            NewPerson(persons, "8701", "Omid", "Rostami")
            NewPerson(persons, "8702", "Leila", "Navabi")
            ' The persons' RowIDs, looked up by the codes just typed in, are the rows the batch
            ' headings act on.
            Dim ids = {IdOf("GN_Person", "RowCode = '8701'"), IdOf("GN_Person", "RowCode = '8702'")}
            Assert.Equal(2, Headings(dlg, persons.GridEX1, persons.btnBatchUpdateAccountTree_ForOtherParts, ids, debtors))
            ' A single message reports both persons updated.
            Assert.Equal({"توجه: تعداد 2 رکورد با موفقیت بروزرسانی گردید "}, dlg.Shown)
            ' Two persons times the category's two types gives 4 rows, each pointing at the
            ' debtors' tafsili.
            Assert.Equal(4L, Count("AC_AccountTree_ForOtherParts", "AC_AccountTree_ID = " & debtors & " AND AC_Fix_AutoDocAccountType_ID IN (3, 4) AND OtherParts_RowID IN (" & ids(0) & ", " & ids(1) & ")"))
            persons.Close()

            ' A coffer, its cash heading through the coffer list's batch button, and a cash receipt
            ' from the first person (the treasury's data, typed in through the layer).
            Dim sheet = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()
            ' The coffer is inserted through the data layer rather than a screen; sheet is kept so
            ' the receipt can be found again below.
            F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Treasury.TR_Coffer(tr, cn).Insert_("Main box", 1, 0D, "", ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString())))
            Dim coffer = IdOf("TR_Coffer", "RowName = N'Main box'")
            ' Shown is cleared after the list opens, so the check on the batch below counts only
            ' its own messages.
            Dim coffers = OpenMenu(Of TR_FrmSelectCoffer)(102100102)
            dlg.Shown.Clear()
            Assert.Equal(2, Headings(dlg, coffers.GridEX1, coffers.btnBatchUpdateAccountTree_ForOtherParts, {coffer}, cash))
            coffers.Close()
            ' The receipt is from the first person, ids(0), into the new coffer, dated inside the
            ' year, with sheet as its unique identifier.
            F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Treasury.TR_Cash(tr, cn).Insert_(Enums.TR_Fix_CashType.Cash_Receipt, ids(0), coffer, 750000D, "", "1404/06/10", 1, "", -1, sheet)))
            Dim cashId = IdOf("TR_Cash", "UniqueIdentifierValue = '" & sheet & "'")

            dlg.Shown.Clear()
            Dim auto = OpenMenu(Of AC_FrmAutoDoc)(101101102)
            ' Choosing the system, then the kind of automatic document, fills the grid with what
            ' is still to be posted; DoEvents lets the grid fill before the receipt's row is
            ' selected.
            auto.cboGN_Fix_Systems.SelectedValue = CLng(Enums.GN_Fix_Systems.TR)
            auto.cboAC_Fix_AutoDoc.SelectedValue = CLng(Enums.AC_Fix_AutoDoc.TR_Cash_1)
            Application.DoEvents()
            SelectRow(auto.GridEX1, "RowID", cashId)
            ' Today lies outside the financial year, so a document of today is refused.
            auto.ucDocHSelector1.cboDocH_SelectedIndex = 2
            auto.btnSaveAndNew.Press()
            Application.DoEvents()
            Assert.Equal({"خطا: تاریخ روز جاری در محدوده تاریخ دوره مالی نمی باشد"}, dlg.Shown)
            ' The refused posting wrote no article for the receipt.
            Assert.Equal(0L, Count("AC_DocD", "AutoDocID = " & cashId))

            dlg.Shown.Clear()
            ' Index 0 takes the date typed into FDate instead of today's.
            auto.ucDocHSelector1.cboDocH_SelectedIndex = 0
            auto.ucDocHSelector1.FDate = "1404/06/10"
            auto.btnSaveAndNew.Press()
            Application.DoEvents()
            Assert.Equal({"توجه: عملیات صدور سند برای  1 رکورد انتخاب شده با موفقیت انجام شد "}, dlg.Shown)
            ' Ordering by BesTot puts the debit line, whose BesTot is 0, first.
            Dim lines = F.Rows("SELECT AC_AccountTree_ID, BedTot, BesTot FROM AC_DocD WHERE AutoDocID = " & cashId & " AND AC_Fix_AutoDoc_ID = 19 ORDER BY BesTot")
            ' The rows are flattened into account, debit, credit triples: cash is debited 750,000
            ' and the debtors' account, the heading given to the first person, is credited
            ' 750,000.
            Assert.Equal({cash, 750000L, 0L, debtors, 0L, 750000L}, lines.Rows.Cast(Of DataRow)().SelectMany(Function(r) {CLng(r(0)), CLng(r(1)), CLng(r(2))}).ToArray())
            ' The posted receipt leaves the list of what is still to post.
            Assert.Equal(0, auto.GridEX1.RowCount)
            auto.Close()
        End Using
        AssertNoErrors()
    End Sub

    ''' <summary>Types an article into the document screen's line editor and adds it with the line's save button.</summary>
    Private Shared Sub Article(ByVal Doc As AC_FrmNewDocH, ByVal Account As Long, ByVal Bed As Decimal, ByVal Bes As Decimal, ByVal Desc As String)
        ' The line editor holds one article at a time: account, amounts and description are set,
        ' then the line's save button adds it to the grid.
        Doc.AC_ucAccLastLevelSearch1.ID = Account
        Doc.ucBedTot.Value = Bed
        Doc.ucBesTot.Value = Bes
        Doc.txtRowDesc_DocD.Text = Desc
        Doc.btnSaveTempDocD.Press()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' An article with no amount is refused, an unbalanced document is refused on save, and a third
    ''' article balances it before the saved lines are checked.
    ''' </summary>
    <Fact>
    Public Sub NewDocument_ArticlesBalanceAndSave_AndAnArticleWithoutAmountIsRefused()
        Using dlg As New Dialogs(Main)
            Dim cash = NewAccount(dlg, "4", "41", "01", "001")
            Dim capital = NewAccount(dlg, "5", "51", "01", "001")
            dlg.Shown.Clear()
            Dim doc = OpenMenu(Of AC_FrmNewDocH)(101101100)
            ' The proposed number is read before saving so the saved header can be found by it.
            Dim docNo = doc.txtDocNo.Text
            doc.UcFarsiDate1.Value = "1404/07/01"
            doc.txtRowDesc.Text = "Opening capital"
            ' An article with both amounts zero is refused and not added to the grid.
            Article(doc, cash, 0D, 0D, "none")
            Assert.Equal({"خطا: مبلغ بدهکار یا بستانکار مشخص نیست"}, dlg.Shown)
            dlg.Shown.Clear()
            Article(doc, cash, 1200000D, 0D, "cash in")
            Article(doc, capital, 0D, 1000000D, "capital")
            Assert.Equal(2, doc.GridEX1.RowCount)
            ' 1,200,000 debit against 1,000,000 credit leaves a variance of 200,000, shown with a
            ' thousands separator, and the label names the debit side as the larger.
            Assert.Equal("200,000", doc.txtBedAndBesVariance.Text)
            Assert.Equal("جمع بدهکار از جمع بستانکار بیشتر میباشد", doc.lblBedAndBesVariance.Text)
            doc.btnSaveAndClose.Press()
            Application.DoEvents()
            Assert.Equal({"خطا: سند تراز نیست"}, dlg.Shown)
            ' The refused save wrote no header with the proposed number.
            Assert.Equal(0L, Count("AC_DocH", "DocNo = " & docNo))

            dlg.Shown.Clear()
            Article(doc, capital, 0D, 200000D, "capital 2")
            ' The third article, a credit of 200,000, brings the credits to 1,200,000, so the
            ' variance is "0" and both grid totals match.
            Assert.Equal("0", doc.txtBedAndBesVariance.Text)
            Assert.Equal({1200000D, 1200000D}, {CDec(doc.GridEX1.GetTotalRow().Cells("BedTot").Value), CDec(doc.GridEX1.GetTotalRow().Cells("BesTot").Value)})
            doc.btnSaveAndClose.Press()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
            ' A successful save and close disposes the screen.
            Assert.True(doc.IsDisposed, "the document screen stays open after save")
            ' Ordering by debit, then credit, gives cash first, then the two capital lines by
            ' their credits, 1,000,000 before 200,000.
            Dim lines = F.Rows("SELECT D.AC_AccountTree_ID, D.BedTot, D.BesTot, D.RowDesc FROM AC_DocH H JOIN AC_DocD D ON D.AC_DocH_ID = H.RowID WHERE H.DocNo = " & docNo & " AND H.FDate = '1404/07/01' AND H.RowDesc = N'Opening capital' ORDER BY D.BedTot DESC, D.BesTot DESC")
            Assert.Equal({cash & " 1200000 0 cash in", capital & " 0 1000000 capital", capital & " 0 200000 capital 2"},
                         lines.Rows.Cast(Of DataRow)().Select(Function(r) r(0) & " " & CLng(r(1)) & " " & CLng(r(2)) & " " & CStr(r(3))).ToArray())
        End Using
        AssertNoErrors()
    End Sub

    ''' <summary>
    ''' An article deleted from the document's grid before save leaves only the other two in the
    ''' database.
    ''' </summary>
    <Fact>
    Public Sub AnArticle_DeletedOnTheDocumentScreen_IsNotSavedWithTheDocument()
        Using dlg As New Dialogs(Main)
            Dim cash = NewAccount(dlg, "42", "421", "01", "001")
            Dim capital = NewAccount(dlg, "43", "431", "01", "001")
            dlg.Shown.Clear()
            Dim doc = OpenMenu(Of AC_FrmNewDocH)(101101100)
            doc.UcFarsiDate1.Value = "1404/07/02"
            doc.txtRowDesc.Text = "An article deleted"
            Article(doc, cash, 90000D, 0D, "cash in")
            Article(doc, cash, 4000D, 0D, "typed by mistake")
            Article(doc, capital, 0D, 90000D, "capital")
            ' Selected by description, since two articles share the cash account.
            SelectRow(doc.GridEX1, "RowDesc", "typed by mistake")
            doc.btnDelete_TempDocD.Press()
            Application.DoEvents()
            ' Two rows remain: the first cash article and the capital one.
            Assert.Equal(2, doc.GridEX1.RowCount)
            doc.btnSaveAndClose.Press()
            Application.DoEvents()
            ' Deleting the article asked for confirmation, then reported one deleted row; saving
            ' itself added no message.
            Assert.Equal({"تائید حذف: آیا از حذف رکوردهای انتخاب شده مطمئن هستید" & vbCrLf & vbCrLf & "توجه" & vbCrLf & "فقط آرتیکلهایی که از سیستم حسابداری ایجاد شده اند امکان حذف خواهند داشت", "توجه: تعداد 1 رکورد حذف گردید "}, dlg.Shown)
            ' With the 4,000 article the debits would have been 94,000 against 90,000; without it
            ' both sides are 90,000 and the save succeeds.
            Assert.Equal({"cash in", "capital"}, F.Rows("SELECT D.RowDesc FROM AC_DocD D JOIN AC_DocH H ON H.RowID = D.AC_DocH_ID WHERE H.RowDesc = N'An article deleted' ORDER BY D.BedTot DESC").Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))))
        End Using
        AssertNoErrors()
    End Sub

    ''' <summary>A document of balanced articles (account, debit, credit) typed into the new-document screen; returns its RowID.</summary>
    Private Function NewDoc(ByVal FDate As String, ByVal Desc As String, ByVal ParamArray Lines As Object()()) As Long
        ' Each article takes the document's description as its own, so the articles of one
        ' document differ only by account and amounts.
        Dim doc = OpenMenu(Of AC_FrmNewDocH)(101101100)
        doc.UcFarsiDate1.Value = FDate
        doc.txtRowDesc.Text = Desc
        For Each l In Lines
            ' Each line is {account, debit, credit}, converted because the array holds Objects.
            Article(doc, CLng(l(0)), CDec(l(1)), CDec(l(2)), Desc)
        Next
        doc.btnSaveAndClose.Press()
        Application.DoEvents()
        ' Found by description, so callers give each document a description not used before;
        ' otherwise the newest match wins.
        Return IdOf("AC_DocH", "RowDesc = N'" & Desc & "'")
    End Function

    ''' <summary>The documents list (menu 101101101) showing the documents of a month of 1404 (e.g. "1404/08").</summary>
    Private Shared Function DocList(ByVal Month As String) As AC_FrmSelectDocH
        ' The date option and both dates are set and Fill_Grid is called directly, so the list
        ' shows only the documents from day 1 to day 30 of the month.
        Dim list = OpenMenu(Of AC_FrmSelectDocH)(101101101)
        list.optFDate.Checked = True
        list.UcFarsiDate1.Value = Month & "/01"
        ' Day 30 ends months 7 to 12 of the Persian calendar; in months 1 to 6, which have 31
        ' days, day 31 falls outside this range.
        list.UcFarsiDate2.Value = Month & "/30"
        list.Fill_Grid()
        Return list
    End Function

    ''' <summary>The tab names and row counts of the report preview that Click opens.</summary>
    Private Shared Function Printed(ByVal Dlg As Dialogs, ByVal Click As Action) As String()
        Dim tabs As String() = Nothing
        ' PreviewForm is reached by name through FastReport's assembly rather than as a type in
        ' the code.
        Dim preview = GetType(FastReport.Report).Assembly.GetType("FastReport.PreviewForm")
        ' Each tab of the preview is expected to hold one grid; the tab's text and that grid's row
        ' count make one entry.
        Modal(Dlg, preview, Click, Sub(f) tabs = f.Controls.OfType(Of TabControl)().Single().TabPages.Cast(Of TabPage)() _
                                                 .Select(Function(t) t.Text & " " & t.Controls.OfType(Of DataGridView)().Single().RowCount).ToArray())
        Return tabs
    End Function

    ''' <summary>
    ''' Two documents of one month are found by date, viewed grouped by accounts, one is edited and
    ''' printed, both are merged into one, and the merged one is deleted with its articles.
    ''' </summary>
    <Fact>
    Public Sub DocumentList_FindsByDate_ViewsByAccounts_Edits_Prints_Merges_AndDeletes()
        Using dlg As New Dialogs(Main)
            Dim bank = NewAccount(dlg, "6", "61", "01", "001")
            Dim sales = NewAccount(dlg, "7", "71", "01", "001")
            ' Each document is two balanced articles; their RowIDs serve the merge and delete
            ' below.
            Dim sold = NewDoc("1404/10/05", "Sales of Dey", New Object() {bank, 300000D, 0D}, New Object() {sales, 0D, 300000D})
            Dim bought = NewDoc("1404/10/06", "Purchase of Dey", New Object() {sales, 120000D, 0D}, New Object() {bank, 0D, 120000D})
            dlg.Shown.Clear()

            Dim list = DocList("1404/10")
            Assert.Equal(2, list.GridEX1.RowCount)
            ' The sum columns carry captions of their own, checked here for the debit sum.
            Assert.Equal("جمع بدهکار", list.GridEX1.CurrentTable.Columns("Sum_BedTot").Caption)
            SelectRow(list.GridEX1, "RowID", sold)
            ' Each document row carries its own debit and credit totals, 300,000 on each side for
            ' the sales document.
            Assert.Equal({300000D, 300000D}, {CDec(list.GridEX1.CurrentRow.Cells("Sum_BedTot").Value), CDec(list.GridEX1.CurrentRow.Cells("Sum_BesTot").Value)})

            ' The view by kol accounts of the current document has one row per kol, 2 here, with
            ' totals equal to the document's.
            Dim kol = OpenedBy(Of AC_FrmViewDocH_AccountsKol)(list.btnViewDocH_AccountKol)
            Assert.Equal(2, kol.GridEX1.RowCount)
            Assert.Equal({300000D, 300000D}, {CDec(kol.GridEX1.GetTotalRow().Cells("SumBed").Value), CDec(kol.GridEX1.GetTotalRow().Cells("SumBes").Value)})
            kol.Close()
            Dim last = OpenedBy(Of AC_FrmViewDocH_AccountsLastLevel)(list.btnViewDocH_LastLevel)
            Assert.Equal(2, last.GridEX1.RowCount)
            last.Close()
            Dim grouped = OpenedBy(Of AC_FrmViewDocH_AccountsLastLevelGrouped)(list.btnViewDocH_LastLevelGrouped)
            Assert.Equal({300000D, 300000D}, {CDec(grouped.GridEX1.GetTotalRow().Cells("SumBedTot").Value), CDec(grouped.GridEX1.GetTotalRow().Cells("SumBesTot").Value)})
            grouped.Close()

            ' Edit: the description changes and two articles are added.
            Dim doc = OpenedBy(Of AC_FrmNewDocH)(list.UcGridToolBar1.btnEdit)
            ' The edit screen opens with the document's two saved articles.
            Assert.Equal(2, doc.GridEX1.RowCount)
            doc.txtRowDesc.Text = "Sales of Dey, edited"
            Article(doc, bank, 50000D, 0D, "extra")
            Article(doc, sales, 0D, 50000D, "extra")
            doc.btnSaveAndClose.Press()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
            Assert.Equal("Sales of Dey, edited", CStr(F.Scalar("SELECT RowDesc FROM AC_DocH WHERE RowID = " & sold)))
            ' The 300,000 of the first save plus the 50,000 debit added by the edit gives 350,000.
            Assert.Equal(350000L, CLng(F.Scalar("SELECT SUM(BedTot) FROM AC_DocD WHERE AC_DocH_ID = " & sold)))

            ' The print preview shows one header and the edited document's four articles.
            Assert.Equal({"سند 1", "آرتیکلهای سند 4"}, Printed(dlg, Sub() list.btnPrint.Press()))

            ' Merge: one document is refused, both go into the first.
            list.Fill_Grid()
            SelectRow(list.GridEX1, "RowID", sold)
            ' With only one document selected the merge is refused.
            list.btnMergeDocH.Press()
            Application.DoEvents()
            Assert.Equal({"خطا: جهت یکی کردن اسناد حداقل دو سند باید انتخاب شده باشد"}, dlg.Shown)
            dlg.Shown.Clear()
            ' Select all takes both documents; the merge screen's target is the sales document, so
            ' the purchase document's articles move into it.
            list.btnSelectAll.Press()
            Modal(Of AC_FrmMergeDocH)(dlg, Sub() list.btnMergeDocH.Press(),
                                       Sub(m)
                                           m.cboTarget.SelectedValue = sold
                                           m.btnMerge.Press()
                                       End Sub)
            ' The merge asks for confirmation once and shows nothing else.
            Assert.Equal({"یکی کردن اسناد: آیا اسناد انتخاب شده در سند مقصد یکی شوند"}, dlg.Shown)
            Assert.Equal(0L, Count("AC_DocH", "RowID = " & bought))
            ' The sales document's 4 articles plus the purchase's 2 give 6, and the purchase
            ' header is gone.
            Assert.Equal(6L, Count("AC_DocD", "AC_DocH_ID = " & sold))
            ' The list refreshes to the one document left.
            Assert.Equal(1, list.GridEX1.RowCount)

            dlg.Shown.Clear()
            SelectRow(list.GridEX1, "RowID", sold)
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            ' Deleting the header removes its articles too.
            Assert.Equal(0L, Count("AC_DocH", "RowID = " & sold))
            Assert.Equal(0L, Count("AC_DocD", "AC_DocH_ID = " & sold))
            Assert.Equal(0, list.GridEX1.RowCount)
            list.Close()
        End Using
        AssertNoErrors()
    End Sub

    ''' <summary>The program's start again as the given user, with company 1 and the current financial year.</summary>
    Private Shared Sub StartAs(ByVal User As String, ByVal Password As String)
        ' The current year's RowID is read before the main window is disposed, so the company
        ' screen can be given the same year after the new login.
        Dim year = PublicVariables.CurrentFinancialYearInfo_.RowID
        DisposeMainWindow()
        ' The main window has just been disposed, so Dialogs is made without an owner.
        Using dlg As New Dialogs()
            LogIn(User, Password)
            Dim sel = Forms.GN_FrmCompanySelect
            ' Company 1 is chosen in the first grid and the year in the second before logging in.
            SelectRow(sel.GridEX1, "RowID", 1L)
            SelectRow(sel.GridEX2, "RowID", year)
            sel.btnLogin.Press()
            Application.DoEvents()
            ' Logging in must show no message.
            Assert.Empty(dlg.Shown)
        End Using
    End Sub

    ''' <summary>
    ''' Creates an acceptance level and a user who holds it, then as that user accepts a document
    ''' once, is refused a second time and takes the acceptance back; then, as admin, renumbers the
    ''' levels to check which level comes next.
    ''' </summary>
    <Fact>
    Public Sub AcceptanceLevel_GivenToAnAccountant_WhoAcceptsADocumentOnce_AndTakesTheAcceptanceBack()
        Dim lent As Long
        Using dlg As New Dialogs(Main)
            Dim bank = NewAccount(dlg, "8", "81", "01", "001")
            Dim loan = NewAccount(dlg, "9", "91", "01", "001")
            ' The loan document is saved as admin; its RowID is used after the user switch.
            lent = NewDoc("1404/11/10", "Loan of Bahman", New Object() {bank, 900000D, 0D}, New Object() {loan, 0D, 900000D})
            dlg.Shown.Clear()

            ' An acceptance level (menu 101100109): the screen proposes the next number; a level
            ' without a name is refused.
            Dim levels = OpenMenu(Of AC_FrmSelectAcceptDocLevel)(101100109)
            Dim level = OpenedBy(Of AC_FrmNewAcceptDocLevel)(levels.UcGridToolBar1.btnNew)
            ' With no level saved yet the screen proposes 1.
            Assert.Equal("1", level.txtAcceptLevel.Text)
            level.btnSaveAndClose.Press()
            ' The refusal is already in Shown when Press returns, and the screen stays open for
            ' the name.
            Assert.Equal({"خطا: نام سطح تایید را وارد کنید"}, dlg.Shown)
            level.txtRowName.Text = "Chief accountant"
            level.btnSaveAndClose.Press()
            Application.DoEvents()
            Assert.Equal(1, levels.GridEX1.RowCount)
            ' Saved with the proposed number 1 and the typed name.
            Assert.Equal(1L, Count("AC_AcceptDocLevel", "RowName = N'Chief accountant' AND AcceptLevel = 1"))
            levels.Close()

            ' A user, given the level through the user list.
            Dim users = OpenMenu(Of SC_FrmSelectUserInfo)(600100)
            users.UcGridToolBar1.btnNew.Press()
            Application.DoEvents()
            ' The user entry screen opens non-modally, so it is found among open forms once
            ' DoEvents has let it appear.
            Dim user = Assert.Single(OpenForms(Of SC_FrmNewUserInfo)())
            user.txtRowName.Text = "Parisa Ahmadi"
            user.txtUserLoginName.Text = "parisa"
            user.txtUserLoginPassword.Text = "pw"
            user.txtUserLoginPasswordRepeat.Text = "pw"
            user.btnSaveAndClose.Press()
            Application.DoEvents()
            SelectRow(users.GridEX1, "UserLoginName", "parisa")
            ' The grant screen lists levels in one grid and the user's levels in the other; Add
            ' gives the selected level to the user.
            Dim grant = OpenedBy(Of SC_FrmSelectUserInfo_AC_AcceptDocLevel)(users.btnSC_UserInfo_AC_AcceptDocLevel)
            SelectRow(grant.GridEX1, "RowName", "Chief accountant")
            grant.btnAdd.Press()
            ' The user now holds exactly the one level.
            Assert.Equal(1, grant.GridEX2.RowCount)
            grant.Close()
            users.Close()
        End Using

        ' Log in again as the new user, whose level decides what may be accepted.
        StartAs("parisa", "pw")
        Try
            Using dlg As New Dialogs(Forms.GN_FrmMainERP)
                Dim list = DocList("1404/11")
                SelectRow(list.GridEX1, "RowID", lent)
                ' The accept screen proposes the user's level for the document.
                Dim accept = OpenedBy(Of AC_FrmNewAcceptDocH)(list.btnAC_AcceptDocH_1)
                Assert.Equal("Chief accountant", accept.txtAC_AcceptDocLevel_N.Text)
                accept.btnSave.Press()
                Application.DoEvents()
                Assert.Empty(dlg.Shown)
                ' The acceptance row recorded for the document.
                Dim accepted = CLng(F.Scalar("SELECT RowID FROM AC_AcceptDocH WHERE AC_DocH_ID = " & lent))
                ' Accepting records one row and points the document's last-acceptance field at it.
                Assert.Equal(accepted, CLng(F.Scalar("SELECT AC_AcceptDocHRowID_Last FROM AC_DocH WHERE RowID = " & lent)))
                Assert.Equal(1, accept.GridEX1.RowCount)

                ' Accepted at the last level, it has no level left to be accepted at.
                accept.btnSave.Press()
                Application.DoEvents()
                Assert.Equal({"خطا: سطح تایید مشخص نیست"}, dlg.Shown)
                ' The refused second acceptance added no row.
                Assert.Equal(1L, Count("AC_AcceptDocH", "AC_DocH_ID = " & lent))
                accept.Close()
                list.Fill_Grid()
                SelectRow(list.GridEX1, "RowID", lent)
                ' The list shows the document's accepted level by name.
                Assert.Equal("Chief accountant", CStr(list.GridEX1.CurrentRow.Cells("AC_AcceptDocLevel_ID_N").Value))

                dlg.Shown.Clear()
                ' The undo screen lists the document's one acceptance; saving removes it, leaving
                ' no row for the document.
                Dim undo = OpenedBy(Of AC_FrmNewAcceptDocH_Delete)(list.btnAC_AcceptDocH_2)
                Assert.Equal(1, undo.GridEX1.RowCount)
                undo.btnSave.Press()
                Application.DoEvents()
                Assert.Empty(dlg.Shown)
                Assert.Equal(0L, Count("AC_AcceptDocH", "AC_DocH_ID = " & lent))
                Assert.Equal(0, undo.GridEX1.RowCount)
                undo.Close()
                list.Close()
            End Using
            AssertNoErrors()
        Finally
            ' In Finally so later tests run as admin even when an assertion above fails.
            StartAs("admin", "admin")
        End Try

        ' The level moved up to 3, a level 2 added after it: a document is next accepted at level 2.
        Using dlg As New Dialogs(Main)
            ' Main is the admin's new main window here, read again through the property.
            Dim levels = OpenMenu(Of AC_FrmSelectAcceptDocLevel)(101100109)
            SelectRow(levels.GridEX1, "RowName", "Chief accountant")
            Dim level = OpenedBy(Of AC_FrmNewAcceptDocLevel)(levels.UcGridToolBar1.btnEdit)
            ' The existing level's number is changed to 3, and a level numbered 2 is added under a
            ' new name.
            level.txtAcceptLevel.Text = "3"
            level.btnSaveAndClose.Press()
            level = OpenedBy(Of AC_FrmNewAcceptDocLevel)(levels.UcGridToolBar1.btnNew)
            level.txtAcceptLevel.Text = "2"
            level.txtRowName.Text = "Auditor"
            level.btnSaveAndClose.Press()
            Application.DoEvents()
            levels.Close()
            Dim list = DocList("1404/11")
            SelectRow(list.GridEX1, "RowID", lent)
            Dim accept = OpenedBy(Of AC_FrmNewAcceptDocH)(list.btnAC_AcceptDocH_1)
            ' With the acceptance taken back, the document is next accepted at the lowest level,
            ' 2, even though that level was added last.
            Assert.Equal("Auditor", accept.txtAC_AcceptDocLevel_N.Text)
            accept.Close()
            list.Close()
            Assert.Empty(dlg.Shown)
        End Using
    End Sub

    ''' <summary>Types a code and a name into the modal expense-centre screen of the list's New button.</summary>
    Private Shared Sub NewCentre(ByVal Dlg As Dialogs, ByVal List As AC_FrmSelectExpenseCenter, ByVal Code As String, ByVal Name As String)
        ' The centre is saved into the level the list is showing, so callers drill into a centre
        ' first to create its sub-centres.
        Modal(Of AC_FrmNewExpenseCenter)(Dlg, Sub() List.UcGridToolBar1.btnNew.Press(),
                                          Sub(f)
                                              f.txtRowCode.Text = Code
                                              f.txtRowName.Text = Name
                                              f.btnSaveAndClose.Press()
                                          End Sub)
    End Sub

    ''' <summary>The paths of the tree's nodes below its root (names joined by /), sorted: the code orders no siblings.</summary>
    Private Shared Function TreePaths(ByVal Tree As TreeView) As String()
        Dim paths As New List(Of String)
        ' walk calls itself through the variable it is assigned to; the lambda reads the variable
        ' when run, by which time it holds the lambda.
        Dim walk As Action(Of TreeNodeCollection, String) = Sub(nodes, prefix)
                                                                  For Each n As TreeNode In nodes
                                                                      paths.Add(prefix & n.Text)
                                                                      ' Each child's path extends its parent's with "/",
                                                                      ' so "Production/Cutting/Blades" follows
                                                                      ' "Production/Cutting".
                                                                      walk(n.Nodes, prefix & n.Text & "/")
                                                                  Next
                                                              End Sub
        ' The root node itself, the tree's caption, is left out of the paths.
        walk(Tree.Nodes(0).Nodes, "")
        ' Ordinal sorting puts a path before every path it is a prefix of, as "Production" before
        ' "Production/Cutting".
        paths.Sort(StringComparer.Ordinal)
        Return paths.ToArray()
    End Function

    ''' <summary>
    ''' Centres are typed in by level, an empty code is refused, a centre with its sub-centre is
    ''' copied under another, and the tree shows both copies.
    ''' </summary>
    <Fact>
    Public Sub ExpenseCentres_TypedInByLevel_ACentreIsCopiedWithItsSubCentres_AndTheTreeShowsThem()
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of AC_FrmSelectExpenseCenter)(101100103)
            NewCentre(dlg, list, "10", "Production")
            NewCentre(dlg, list, "20", "Services")
            NewCentre(dlg, list, "", "No code")
            ' Only the empty code is refused; the two others are saved at the top level.
            Assert.Equal({"خطا: کد مرکز هزینه را وارد کنید"}, dlg.Shown)
            ' The list at its top level shows only centres without a parent, so its row count
            ' equals the count of those in the database.
            Assert.Equal(CInt(Count("AC_ExpenseCenter", "AC_ExpenseCenter_ID IS NULL")), list.GridEX1.RowCount)

            SelectRow(list.GridEX1, "RowCode", "10")
            ' The second row button drills into the centre, so the next centre saved becomes its
            ' child.
            ClickCell(list.GridEX1, "btnViewDetails2")
            NewCentre(dlg, list, "01", "Cutting")
            SelectRow(list.GridEX1, "RowCode", "01")
            ClickCell(list.GridEX1, "btnViewDetails2")
            NewCentre(dlg, list, "001", "Blades")
            ' FullRowName joins the names down the path with hyphens.
            Assert.Equal("Production-Cutting-Blades", CStr(F.Scalar("SELECT FullRowName FROM AC_ExpenseCenter WHERE RowName = N'Blades'")))

            ' Cutting, with its sub-centre, is copied under Services.
            list.btnDrillBack.Press()
            SelectRow(list.GridEX1, "RowCode", "01")
            list.btnCopy.Press()
            ' Back again to the top level, then into Services, where the paste goes.
            list.btnDrillBack.Press()
            SelectRow(list.GridEX1, "RowCode", "20")
            ClickCell(list.GridEX1, "btnViewDetails2")
            list.btnPaste.Press()
            Application.DoEvents()
            ' Services now holds one sub-centre, the copy of Cutting, and its Blades came along
            ' under the new path.
            Assert.Equal(1, list.GridEX1.RowCount)
            Assert.Equal(1L, Count("AC_ExpenseCenter", "FullRowName = N'Services-Cutting-Blades'"))
            list.Close()

            Dim tree = OpenMenu(Of AC_FrmExpenseCenter)(101100104)
            Assert.Equal("درختواره مراکز هزینه", tree.TreeView1.Nodes(0).Text)
            ' Filtered to this test's two top centres, as other tests add their own to the shared
            ' database.
            Assert.Equal({"Production", "Production/Cutting", "Production/Cutting/Blades", "Services", "Services/Cutting", "Services/Cutting/Blades"}, TreePaths(tree.TreeView1).Where(Function(p) p.StartsWith("Production") OrElse p.StartsWith("Services")))
            tree.Close()
            ' The only message of the whole test is the empty-code refusal, as Shown was never
            ' cleared.
            Assert.Single(dlg.Shown)
        End Using
        AssertNoErrors()
    End Sub

    ''' <summary>Types a code and a name into the modal project screen of the list's New button.</summary>
    Private Shared Sub NewProject(ByVal Dlg As Dialogs, ByVal List As AC_FrmSelectProject, ByVal Code As String, ByVal Name As String)
        Modal(Of AC_FrmNewProject)(Dlg, Sub() List.UcGridToolBar1.btnNew.Press(),
                                    Sub(f)
                                        f.txtRowCode.Text = Code
                                        f.txtRowName.Text = Name
                                        f.btnSaveAndClose.Press()
                                    End Sub)
    End Sub

    ''' <summary>
    ''' Projects are typed in by level, a sub-project with an empty name is refused, and the tree
    ''' shows the rest.
    ''' </summary>
    <Fact>
    Public Sub Projects_TypedInByLevel_AnEmptyNameIsRefused_AndTheTreeShowsThem()
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of AC_FrmSelectProject)(101100105)
            NewProject(dlg, list, "1", "Tower")
            NewProject(dlg, list, "2", "Bridge")
            SelectRow(list.GridEX1, "RowCode", "1")
            ClickCell(list.GridEX1, "btnViewDetails2")
            NewProject(dlg, list, "01", "Foundation")
            NewProject(dlg, list, "02", "")
            ' The empty name is refused and nothing else is shown.
            Assert.Equal({"خطا: نام پروژه را وارد کنید"}, dlg.Shown)
            ' Under Tower only Foundation was saved.
            Assert.Equal(1, list.GridEX1.RowCount)
            ' Sub-projects get the same hyphen-joined full name as centres.
            Assert.Equal("Tower-Foundation", CStr(F.Scalar("SELECT FullRowName FROM AC_Project WHERE RowName = N'Foundation'")))
            list.Close()

            Dim tree = OpenMenu(Of AC_FrmProject)(101100106)
            ' Filtered to this test's two top projects, as other tests add their own.
            Assert.Equal({"Bridge", "Tower", "Tower/Foundation"}, TreePaths(tree.TreeView1).Where(Function(p) p.StartsWith("Bridge") OrElse p.StartsWith("Tower")))
            tree.Close()
        End Using
        AssertNoErrors()
    End Sub

    ''' <summary>
    ''' An account, a centre and a project that no article uses are deleted through their lists, and
    ''' the account's path rows go with it.
    ''' </summary>
    <Fact>
    Public Sub UnusedAccount_ExpenseCentre_AndProject_AreDeletedFromTheirLists_WithTheirPaths()
        Using dlg As New Dialogs(Main)
            Dim tafsili = NewAccount(dlg, "41", "411", "01", "001")
            Dim centres = OpenMenu(Of AC_FrmSelectExpenseCenter)(101100103)
            NewCentre(dlg, centres, "50", "Unused centre")
            Dim projects = OpenMenu(Of AC_FrmSelectProject)(101100105)
            NewProject(dlg, projects, "5", "Unused project")
            dlg.Shown.Clear()

            ' The account, in the list of its moeen's sub-accounts that the account tree opens.
            Dim tree = OpenMenu(Of AC_FrmAccountTree)(101100102)
            ' The walk stops at the moeen, whose node is then selected so the button opens its
            ' sub-account list.
            Dim node = tree.TreeView1.Nodes(0)
            For Each name In {"Group 41", "Kol 411", "Moeen 01"}
                node = node.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = name)
            Next
            tree.TreeView1.SelectedNode = node
            Dim subs = OpenedBy(Of AC_FrmSelectAccountTree)(tree.btnShowAccountTreeForm)
            SelectRow(subs.GridEX1, "RowID", tafsili)
            ' Each delete asks for confirmation and reports one deleted row; the messages of all
            ' three deletes are checked together below.
            subs.UcGridToolBar1.btnDelete.Press()
            subs.Close()
            tree.Close()
            SelectRow(centres.GridEX1, "RowCode", "50")
            centres.UcGridToolBar1.btnDelete.Press()
            centres.Close()
            SelectRow(projects.GridEX1, "RowCode", "5")
            projects.UcGridToolBar1.btnDelete.Press()
            projects.Close()
            Application.DoEvents()
            ' Three pairs of confirmation then count, in the order the deletes were done.
            Assert.Equal(Enumerable.Repeat({"تائید حذف: آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "توجه: تعداد 1 رکورد حذف گردید "}, 3).SelectMany(Function(m) m), dlg.Shown)
            ' Both counts are summed and must be zero: the account and its AC_AccountTreePath rows
            ' are gone.
            Assert.Equal(0L, Count("AC_AccountTree", "RowID = " & tafsili) + Count("AC_AccountTreePath", "AC_AccountTree_ID = " & tafsili))
            Assert.Equal(0L, Count("AC_ExpenseCenter", "RowName = N'Unused centre'") + Count("AC_Project", "RowName = N'Unused project'"))
        End Using
        AssertNoErrors()
    End Sub

    ''' <summary>Types a floating account into the entry screen of the list's New button and saves it.</summary>
    Private Shared Sub NewFloat(ByVal List As AC_FrmSelectAccountFloat, ByVal Code As String, ByVal Name As String)
        ' Opened non-modally, so OpenedBy returns the screen to type into.
        Dim frm = OpenedBy(Of AC_FrmNewAccountFloat)(List.UcGridToolBar1.btnNew)
        frm.txtRowCode.Text = Code
        frm.txtRowName.Text = Name
        frm.btnSaveAndClose.Press()
        Application.DoEvents()
        ' A refused save leaves the screen open, so it is closed here; after a successful save it
        ' is already disposed.
        If Not frm.IsDisposed Then frm.Close()
    End Sub

    ''' <summary>
    ''' Two floating groups get accounts through their own lists, and the menu's list refuses an
    ''' account without a group.
    ''' </summary>
    <Fact>
    Public Sub FloatingAccountGroups_AndTheirFloatingAccounts_AreTypedIn_AndAnAccountWithoutGroupIsRefused()
        Using dlg As New Dialogs(Main)
            Dim floats = NewFloatGroup("1", "Customers")
            NewFloat(floats, "001", "Hamid Karimi")
            NewFloat(floats, "002", "Sara Nouri")
            Assert.Equal(2, floats.GridEX1.RowCount)
            ' The list reached through a group shows its accounts with that group's name.
            Assert.Equal("Customers", CStr(floats.GridEX1.GetRow(0).Cells("AC_AccountFloatGroup_ID_N").Value))
            floats.Close()
            ' The second group's account list is not used and is closed at once.
            NewFloatGroup("2", "Suppliers").Close()
            ' Both groups saved, once each.
            Assert.Equal(2L, Count("AC_AccountFloatGroup", "RowName IN (N'Customers', N'Suppliers')"))
            Assert.Empty(dlg.Shown)

            ' The floating-account list of the menu shows every group's accounts; without a group a new one is refused.
            Dim all = OpenMenu(Of AC_FrmSelectAccountFloat)(101100108)
            ' The menu's list shows every floating account of the database, not those of one
            ' group.
            Assert.Equal(CInt(Count("AC_AccountFloat", "1 = 1")), all.GridEX1.RowCount)
            ' The menu's list has no group to give, so the new account is refused.
            NewFloat(all, "003", "No group")
            Assert.Equal({"خطا: گروه حساب را انتخاب کنید"}, dlg.Shown)
            Assert.Equal(0L, Count("AC_AccountFloat", "RowName = N'No group'"))
            ' Customers still has only its two accounts.
            Assert.Equal(2L, Count("AC_AccountFloat F JOIN AC_AccountFloatGroup G ON G.RowID = F.AC_AccountFloatGroup_ID", "G.RowName = N'Customers'"))
            all.Close()
        End Using
        AssertNoErrors()
    End Sub

    ''' <summary>A floating-account group typed into its list (menu 101100107); returns the list of its floating accounts, which the group's row button opens.</summary>
    Private Shared Function NewFloatGroup(ByVal Code As String, ByVal Name As String) As AC_FrmSelectAccountFloat
        Dim groups = OpenMenu(Of AC_FrmSelectAccountFloatGroup)(101100107)
        Dim frm = OpenedBy(Of AC_FrmNewAccountFloatGroup)(groups.UcGridToolBar1.btnNew)
        frm.txtRowCode.Text = Code
        frm.txtRowName.Text = Name
        frm.btnSaveAndClose.Press()
        Application.DoEvents()
        ' The new group is selected by code so its row button opens the list of its floating
        ' accounts.
        SelectRow(groups.GridEX1, "RowCode", Code)
        ' Lists of floating accounts already open are noted, so the one this click opens can be
        ' told apart from them.
        Dim before = OpenForms(Of AC_FrmSelectAccountFloat)()
        ClickCell(groups.GridEX1, "btnViewDetails")
        groups.Close()
        ' Except leaves only the newly opened list and Single fails if the click opened none or
        ' more than one; the group list is closed, but the account list stays open for the caller.
        Return Assert.Single(OpenForms(Of AC_FrmSelectAccountFloat)().Except(before))
    End Function

    ''' <summary>
    ''' An account with parts refuses an article without a floating account and takes one with all
    ''' three parts; a plain account refuses a project; find moves to an article by its description;
    ''' the saved articles carry parts only on the account with parts.
    ''' </summary>
    <Fact>
    Public Sub Articles_OfAnAccountWithParts_NeedItsFloatingAccountCentreAndProject_AndAreFoundInTheDocument()
        Using dlg As New Dialogs(Main)
            ' True sets Parts, so this tafsili's articles ask for a floating account, an expense
            ' centre and a project.
            Dim site = NewAccount(dlg, "12", "121", "01", "001", True)
            Dim cash = NewAccount(dlg, "13", "131", "01", "001")
            Dim centres = OpenMenu(Of AC_FrmSelectExpenseCenter)(101100103)
            NewCentre(dlg, centres, "30", "Workshop")
            centres.Close()
            Dim projects = OpenMenu(Of AC_FrmSelectProject)(101100105)
            NewProject(dlg, projects, "3", "Depot")
            projects.Close()
            Dim floats = NewFloatGroup("3", "Contractors")
            NewFloat(floats, "301", "Arash Builders")
            floats.Close()
            ' The parts' RowIDs, compared below with what the saved site article carries.
            Dim float = IdOf("AC_AccountFloat", "RowName = N'Arash Builders'")
            Dim centre = IdOf("AC_ExpenseCenter", "RowName = N'Workshop'")
            Dim project = IdOf("AC_Project", "RowName = N'Depot'")
            dlg.Shown.Clear()

            Dim doc = OpenMenu(Of AC_FrmNewDocH)(101101100)
            doc.UcFarsiDate1.Value = "1404/09/01"
            doc.txtRowDesc.Text = "Depot works"
            Article(doc, site, 400000D, 0D, "site works")
            ' With no part set, the refusal is about the floating account.
            Assert.Equal({"خطا: برای این حساب باید حساب شناور انتخاب نمایید"}, dlg.Shown)
            dlg.Shown.Clear()
            doc.ucfAC_AccountFloat.ID = float
            doc.AC_ucExpenseCenterLastLevelSearch1.ID = centre
            doc.AC_ucProjectLastLevelSearch1.ID = project
            Article(doc, site, 400000D, 0D, "site works")
            ' The project is set again for the cash article, which the plain account then refuses.
            doc.AC_ucProjectLastLevelSearch1.ID = project
            Article(doc, cash, 0D, 400000D, "cash paid")
            Assert.Equal({"خطا: برای این حساب نمیتوانید پروژه انتخاب نمایید"}, dlg.Shown)
            dlg.Shown.Clear()
            ' -1 clears the project selector, so the cash article is taken.
            doc.AC_ucProjectLastLevelSearch1.ID = -1
            Article(doc, cash, 0D, 400000D, "cash paid")
            Assert.Equal(2, doc.GridEX1.RowCount)

            ' Find in document: the article whose description holds the text becomes the current one.
            doc.GridEX1.MoveFirst()
            ' The grid is put at its first row before finding; the search option at index 2 is the
            ' one the test uses to match "cash" against descriptions.
            Modal(Of AC_FrmFindInNewDocH)(dlg, Sub() doc.btnFind.Press(),
                                           Sub(f)
                                               f.cboSearchParams.SelectedIndex = 2
                                               f.txtSearch.Text = "cash"
                                               f.btnFindNext.Press()
                                           End Sub)
            ' The current row moved to the article whose description holds "cash".
            Assert.Equal("cash paid", CStr(doc.GridEX1.CurrentRow.Cells("RowDesc").Value))

            doc.btnSaveAndClose.Press()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
            Dim lines = F.Rows("SELECT D.AC_AccountFloat_ID, D.AC_ExpenseCenter_ID, D.AC_Project_ID FROM AC_DocD D JOIN AC_DocH H ON H.RowID = D.AC_DocH_ID WHERE H.RowDesc = N'Depot works' ORDER BY D.BedTot DESC")
            ' DBNull.ToString gives an empty string, so the cash article, which carries no parts,
            ' reads as two spaces.
            Assert.Equal({float & " " & centre & " " & project, "  "}, lines.Rows.Cast(Of DataRow)().Select(Function(r) r(0).ToString() & " " & r(1).ToString() & " " & r(2).ToString()).ToArray())
        End Using
        AssertNoErrors()
    End Sub

    ''' <summary>
    ''' Two articles copied from one document are pasted into two new ones; the three get
    ''' consecutive numbers, and after the middle one is deleted the missing-numbers window names
    ''' its number.
    ''' </summary>
    <Fact>
    Public Sub Articles_CopiedIntoOtherDocuments_AndTheListNamesTheNumberOfADeletedOne()
        Using dlg As New Dialogs(Main)
            Dim rent = NewAccount(dlg, "14", "141", "01", "001")
            Dim bank = NewAccount(dlg, "15", "151", "01", "001")
            dlg.Shown.Clear()
            Dim doc = OpenMenu(Of AC_FrmNewDocH)(101101100)
            doc.UcFarsiDate1.Value = "1404/08/20"
            doc.txtRowDesc.Text = "Rent of Aban"
            Article(doc, rent, 80000D, 0D, "rent")
            Article(doc, bank, 0D, 80000D, "rent paid")
            ' The articles are selected and copied before the first save, and stay available for
            ' pasting into the later documents.
            doc.btnSelectArticles.Press()
            doc.btnCopy.Press()
            doc.btnSaveAndClose.Press()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)

            For Each name In {"Azar", "Dey"}
                doc = OpenMenu(Of AC_FrmNewDocH)(101101100)
                doc.UcFarsiDate1.Value = "1404/08/21"
                doc.txtRowDesc.Text = "Rent of " & name
                ' Pasting adds both copied articles, balanced, to each new document.
                doc.btnPaste.Press()
                Application.DoEvents()
                Assert.Equal(2, doc.GridEX1.RowCount)
                Assert.Equal("0", doc.txtBedAndBesVariance.Text)
                doc.btnSaveAndClose.Press()
                Application.DoEvents()
            Next
            Assert.Empty(dlg.Shown)
            ' One row per document: RowID, DocNo, article count and debit sum, ordered by number.
            Dim docs = F.Rows("SELECT H.RowID, H.DocNo, COUNT(*), SUM(D.BedTot) FROM AC_DocH H JOIN AC_DocD D ON D.AC_DocH_ID = H.RowID WHERE H.RowDesc LIKE N'Rent of %' GROUP BY H.RowID, H.DocNo ORDER BY H.DocNo").Rows.Cast(Of DataRow)().ToList()
            Assert.Equal({"2 80000", "2 80000", "2 80000"}, docs.Select(Function(r) r(2).ToString() & " " & CLng(r(3))).ToArray())
            ' The second and third numbers follow the first by one and by two.
            Assert.Equal({CLng(docs(0)(1)) + 1, CLng(docs(0)(1)) + 2}, {CLng(docs(1)(1)), CLng(docs(2)(1))})

            ' The middle one is deleted from the list; the missing-numbers window names its number.
            Dim list = DocList("1404/08")
            ' The middle document, docs(1), is deleted.
            SelectRow(list.GridEX1, "RowID", CLng(docs(1)(0)))
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            Dim missing = OpenedBy(Of AC_FrmFindingMissingDocNo)(list.btnFindingMissingDocNo)
            ' The result holds one missing number per line; the deleted document's number is among
            ' them, the first document's is not.
            Assert.Contains(CStr(docs(1)(1)), missing.txtResult.Lines)
            Assert.DoesNotContain(CStr(docs(0)(1)), missing.txtResult.Lines)
            missing.Close()
            list.Close()
        End Using
        AssertNoErrors()
    End Sub

    ''' <summary>The program's start again as the admin, in the financial year of the name, added first on the company form for the Persian year given.</summary>
    Private Shared Function StartIn(ByVal YearName As String, Optional ByVal Persian As String = Nothing) As Long
        ' The main window is disposed before logging in again, always as admin.
        DisposeMainWindow()
        Using dlg As New Dialogs()
            LogIn("admin", "admin")
            Dim sel = Forms.GN_FrmCompanySelect
            SelectRow(sel.GridEX1, "RowID", 1L)
            ' Given a Persian year, a financial year of that name running from its 01/01 to its
            ' 12/29 is created first through the company screen; without it, a year of that name
            ' must already exist.
            If Persian IsNot Nothing Then
                sel.btnNew2.Press()
                Application.DoEvents()
                Dim year = Assert.Single(OpenForms(Of AC_FrmNewFinancialYear)())
                year.txtRowName.Text = YearName
                year.UcFarsiDate1.Value = Persian & "/01/01"
                year.UcFarsiDate2.Value = Persian & "/12/29"
                year.btnSaveAndClose.Press()
                Application.DoEvents()
            End If
            ' The year is chosen by name; the company is always 1.
            SelectRow(sel.GridEX2, "RowName", YearName)
            sel.btnLogin.Press()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
        End Using
        ' The RowID of the year now logged into, read from the program's public variables.
        Return PublicVariables.CurrentFinancialYearInfo_.RowID
    End Function

    ''' <summary>Picks the year in the modal year chooser that Click opens.</summary>
    Private Shared Sub PickYear(ByVal Dlg As Dialogs, ByVal Click As Action, ByVal Year As Long)
        ' The chooser's first grid picks company 1 and its second the year by RowID.
        Modal(Of AC_FrmReturnFinancialYear_ID)(Dlg, Click, Sub(f)
                                                               SelectRow(f.GridEX1, "RowID", 1L)
                                                               SelectRow(f.GridEX2, "RowID", Year)
                                                               f.btnSelect.Press()
                                                           End Sub)
    End Sub

    ''' <summary>A new document of the type, whose batch button's item Item adds articles; returns the screen, left open.</summary>
    Private Shared Function BatchDoc(ByVal DocType As Integer, ByVal Desc As String, ByVal Item As Func(Of AC_FrmNewDocH, DevComponents.DotNetBar.ButtonItem)) As AC_FrmNewDocH
        Dim doc = OpenMenu(Of AC_FrmNewDocH)(101101100)
        ' The document is dated on the current financial year's end date.
        doc.UcFarsiDate1.Value = PublicVariables.CurrentFinancialYearInfo_.FDateEnd
        doc.txtRowDesc.Text = Desc
        doc.ucfAC_Fix_DocHType_ID.ID = DocType
        ' The batch button must be visible for the document type given.
        Assert.True(doc.btnAddArticles_Batch.Visible)
        doc.btnAddArticles_Batch.Press()
        ' Item picks one of the batch button's items, and pressing it adds that item's articles.
        Item(doc).Press()
        Application.DoEvents()
        Return doc
    End Function

    ''' <summary>The articles of the screen's grid as "account debit credit", as a set.</summary>
    Private Shared Function Articles(ByVal Doc As AC_FrmNewDocH) As HashSet(Of String)
        ' Each row becomes "account debit credit" with whole-number amounts, an account RowID
        ' followed by, say, "80000 0"; a set ignores order and would merge two identical articles.
        Return New HashSet(Of String)(Enumerable.Range(0, Doc.GridEX1.RowCount).Select(Function(i) Doc.GridEX1.GetRow(i)) _
            .Select(Function(r) CLng(r.Cells("AC_AccountTree_ID").Value) & " " & CLng(r.Cells("BedTot").Value) & " " & CLng(r.Cells("BesTot").Value)))
    End Function

    ''' <summary>
    ''' In a new year 1405, capital, sales and costs documents are saved; the temporary accounts are
    ''' closed into profit and the permanent ones closed, the year refuses more documents and all
    ''' are fixed; then year 1406 copies the accounts and opens with the closed year's balances.
    ''' </summary>
    <Fact>
    Public Sub FinancialYear_ClosedThroughItsDocuments_Fixed_AndTheNextYearOpensWithItsAccountsAndBalances()
        ' A new financial year is made so the closing does not touch the year other tests use.
        Dim closed = StartIn("Closed year", "1405")
        Try
            Using dlg As New Dialogs(Main)
                Dim cash = NewAccount(dlg, "1", "11", "01", "001")
                Dim capital = NewAccount(dlg, "2", "21", "01", "001")
                Dim profit = NewAccount(dlg, "3", "31", "01", "001")
                ' GroupType 3 marks the groups whose accounts the temporary-accounts batch brings
                ' in: sales and costs.
                Dim sales = NewAccount(dlg, "4", "41", "01", "001", GroupType:=3)
                Dim costs = NewAccount(dlg, "5", "51", "01", "001", GroupType:=3)
                ' After the three documents: cash 1,000,000 + 300,000 − 100,000 = 1,200,000 debit,
                ' capital 1,000,000 credit, sales 300,000 credit, costs 100,000 debit.
                NewDoc("1405/02/01", "Capital in", New Object() {cash, 1000000D, 0D}, New Object() {capital, 0D, 1000000D})
                NewDoc("1405/05/01", "Sales of the year", New Object() {cash, 300000D, 0D}, New Object() {sales, 0D, 300000D})
                NewDoc("1405/06/01", "Costs of the year", New Object() {costs, 100000D, 0D}, New Object() {cash, 0D, 100000D})
                dlg.Shown.Clear()

                ' The closing screen (the main window's menu item) tells how the accounts are closed.
                General.GN_FormManager.AC_FrmCloseFinancialYear_Show()
                Application.DoEvents()
                Dim closing = Assert.Single(OpenForms(Of AC_FrmCloseFinancialYear)())
                closing.btnCloseTempoaryAccounts.Press()
                ' The button shows a single message, which holds the expected text.
                Assert.Contains("انتقال مانده حسابهای موقت", Assert.Single(dlg.Shown))
                dlg.Shown.Clear()

                ' A closing-of-accounts document: the temporary accounts' balances come in reversed,
                ' the profit is typed in.
                Dim doc = BatchDoc(4, "Temporary accounts closed", Function(d) d.btnAddArticles_Batch_T3)
                ' Balances come in reversed: sales' 300,000 credit as a debit, costs' 100,000
                ' debit as a credit.
                Assert.Equal(New HashSet(Of String) From {costs & " 0 100000", sales & " 300000 0"}, Articles(doc))
                ' The difference, 300,000 − 100,000 = 200,000, is credited to profit so the
                ' document balances.
                Article(doc, profit, 0D, 200000D, "profit of the year")
                doc.btnSaveAndClose.Press()
                Application.DoEvents()
                ' The closing document: the permanent accounts' balances come in reversed.
                doc = BatchDoc(3, "Closing document", Function(d) d.btnAddArticles_Batch_F1)
                ' Cash's 1,200,000 debit comes in as a credit, capital's 1,000,000 and profit's
                ' 200,000 credits as debits: 1,200,000 on each side; sales and costs stand at zero
                ' after the first document and are absent.
                Assert.Equal(New HashSet(Of String) From {capital & " 1000000 0", cash & " 0 1200000", profit & " 200000 0"}, Articles(doc))
                doc.btnSaveAndClose.Press()
                Application.DoEvents()
                ' The same pair of messages is shown for each of the two batch documents.
                Assert.Equal({"عملیات بستن حسابها: آیا مانده حسابها منتقل شوند", "شرح آرتیکلها: ", "عملیات بستن حسابها: آیا مانده حسابها منتقل شوند", "شرح آرتیکلها: "}, dlg.Shown)
                ' Both closing documents, types 3 and 4, were saved in the closed year.
                Assert.Equal(2L, Count("AC_DocH", "AC_FinancialYear_ID = " & closed & " AND AC_Fix_DocHType_ID IN (3, 4)"))
                dlg.Shown.Clear()

                ' The year is closed: a further document is refused; every document is fixed.
                doc = OpenMenu(Of AC_FrmNewDocH)(101101100)
                Article(doc, cash, 5000D, 0D, "too late")
                Article(doc, capital, 0D, 5000D, "too late")
                doc.btnSaveAndClose.Press()
                Application.DoEvents()
                ' Once the closing document exists, a new document in the year is refused and none
                ' of its articles is saved.
                Assert.Equal({"خطا: سند اختتامیه صادر شده است ، امکان افزودن رکورد جدید در دوره مالی جاری وجود ندارد"}, dlg.Shown)
                Assert.Equal(0L, Count("AC_DocD", "RowDesc = N'too late'"))
                doc.Close()
                dlg.Shown.Clear()
                ' Fixing marks every document of the year, after a confirmation and a success
                ' message.
                closing.btnFixed_1.Press()
                Application.DoEvents()
                Assert.Equal({"تایید عملیات قطعی کردن اسناد: آیا کلیه اسناد حسابداری قطعی گردند", "توجه: عملیات با موفقیت انجام شد"}, dlg.Shown)
                ' A NULL Fixed counts as not fixed too.
                Assert.Equal(0L, Count("AC_DocH", "AC_FinancialYear_ID = " & closed & " AND (Fixed IS NULL OR Fixed = 0)"))
                closing.Close()
            End Using

            ' The next year takes the groups and accounts of the closed one, and its opening
            ' document takes the closing document's balances.
            Dim nextYear = StartIn("Next year", "1406")
            Using dlg As New Dialogs(Main)
                Dim groups = OpenMenu(Of AC_FrmSelectAccountGroup)(101100100)
                ' Copies the closed year's groups, 5 here.
                PickYear(dlg, Sub() groups.btnInsertDataFromOtherFinancialYears.Press(), closed)
                Assert.Equal(5, groups.GridEX1.RowCount)
                groups.Close()
                Dim kols = OpenMenu(Of AC_FrmSelectAccountTreeKol)(101100101)
                ' Copying the kols brings each kol's moeen and tafsili: 5 chains of 3 levels give
                ' the 15 tree rows checked below.
                PickYear(dlg, Sub() kols.btnInsertDataFromOtherFinancialYears.Press(), closed)
                kols.Close()
                ' Rows of this year only; the closed year's accounts are not counted.
                Assert.Equal(15L, Count("AC_AccountTree", "AC_FinancialYear_ID = " & nextYear))

                Dim doc = OpenMenu(Of AC_FrmNewDocH)(101101100)
                doc.UcFarsiDate1.Value = "1406/01/01"
                doc.txtRowDesc.Text = "Opening document"
                ' Type 2 is the opening document, whose batch item E1 takes balances from the year
                ' picked.
                doc.ucfAC_Fix_DocHType_ID.ID = 2
                doc.btnAddArticles_Batch.Press()
                ' Picking the closed year brings in its closing document's articles reversed
                ' again: cash debited 1,200,000, capital and profit credited 1,000,000 and
                ' 200,000.
                PickYear(dlg, Sub() doc.btnAddArticles_Batch_E1.Press(), closed)
                ' The new year's accounts have new RowIDs, so articles are compared by
                ' FullRowCode, which the copy kept.
                Dim code = Function(id As Long) CStr(F.Scalar("SELECT FullRowCode FROM AC_AccountTree WHERE RowID = " & id))
                Assert.Equal(New HashSet(Of String) From {"11-01-001 1200000 0", "21-01-001 0 1000000", "31-01-001 0 200000"},
                             Articles(doc).Select(Function(a) code(CLng(a.Split(" "c)(0))) & a.Substring(a.IndexOf(" "c))).ToHashSet())
                doc.btnSaveAndClose.Press()
                Application.DoEvents()
                ' One message for this batch document.
                Assert.Equal({"شرح آرتیکلها: "}, dlg.Shown)
                ' The opening document saved with its 3 articles in the new year.
                Assert.Equal(3L, Count("AC_DocD D JOIN AC_DocH H ON H.RowID = D.AC_DocH_ID", "H.AC_FinancialYear_ID = " & nextYear & " AND H.AC_Fix_DocHType_ID = 2"))
            End Using
            AssertNoErrors()
        Finally
            ' Logs into the existing year named "Menu year" without creating one, so later tests
            ' run in it even after a failure.
            StartIn("Menu year")
        End Try
    End Sub

    ''' <summary>
    ''' Revenue and expense balances come in through separate batch items, a temporary account of
    ''' neither type stays out, and the saved document holds exactly those articles plus the typed
    ''' profit.
    ''' </summary>
    <Fact>
    Public Sub RevenueAndExpenseBalances_AreTransferredEachByItsButton_IntoADocumentClosingTheAccounts()
        Using dlg As New Dialogs(Main)
            Dim cash = NewAccount(dlg, "44", "441", "01", "001")
            Dim profit = NewAccount(dlg, "45", "451", "01", "001")
            ' The account types are chosen by name through the group screen's selector.
            Dim fees = NewAccount(dlg, "46", "461", "01", "001", GroupType:=3, AccountType:="درآمد")
            Dim wages = NewAccount(dlg, "47", "471", "01", "001", GroupType:=3, AccountType:="هزینه")
            Dim rent = NewAccount(dlg, "48", "481", "01", "001", GroupType:=3)
            NewDoc("1404/12/10", "Fees of Esfand", New Object() {cash, 80000D, 0D}, New Object() {fees, 0D, 80000D})
            ' Balances: fees 80,000 credit, wages 30,000 debit, rent 5,000 debit, cash 80,000 −
            ' 35,000 = 45,000 debit.
            NewDoc("1404/12/11", "Wages and rent of Esfand", New Object() {wages, 30000D, 0D}, New Object() {rent, 5000D, 0D}, New Object() {cash, 0D, 35000D})
            dlg.Shown.Clear()

            ' The revenue button brings the revenue accounts' balances reversed, the expense button
            ' the expense accounts'; a temporary account of neither type is left out.
            Dim doc = BatchDoc(4, "Revenue and expenses closed", Function(d) d.btnAddArticles_Batch_T1)
            ' T1 brings fees' 80,000 credit in reversed, as a debit.
            Assert.Equal(New HashSet(Of String) From {fees & " 80000 0"}, Articles(doc))
            ' The batch button is pressed again before its second item, as each item is reached
            ' from the opened button.
            doc.btnAddArticles_Batch.Press()
            doc.btnAddArticles_Batch_T2.Press()
            Application.DoEvents()
            ' T2 adds wages' 30,000 debit reversed, as a credit; rent, of neither type, is not
            ' added.
            Assert.Equal(New HashSet(Of String) From {fees & " 80000 0", wages & " 0 30000"}, Articles(doc))
            ' 80,000 − 30,000 = 50,000 credited to profit balances the document.
            Article(doc, profit, 0D, 50000D, "profit")
            doc.btnSaveAndClose.Press()
            Application.DoEvents()
            Assert.Equal({"عملیات بستن حسابها: آیا مانده حسابها منتقل شوند", "شرح آرتیکلها: ", "عملیات بستن حسابها: آیا مانده حسابها منتقل شوند", "شرح آرتیکلها: "}, dlg.Shown)
            ' Ordered by debit then credit: fees' debit first, then profit's 50,000 credit before
            ' wages' 30,000.
            Assert.Equal({fees & " 80000 0", profit & " 0 50000", wages & " 0 30000"}, F.Rows("SELECT D.AC_AccountTree_ID, D.BedTot, D.BesTot FROM AC_DocD D JOIN AC_DocH H ON H.RowID = D.AC_DocH_ID WHERE H.RowDesc = N'Revenue and expenses closed' AND H.AC_Fix_DocHType_ID = 4 ORDER BY D.BedTot DESC, D.BesTot DESC") _
                         .Rows.Cast(Of DataRow)().Select(Function(r) r(0) & " " & CLng(r(1)) & " " & CLng(r(2))))
        End Using
        AssertNoErrors()
    End Sub

    ''' <summary>
    ''' On an Excel import screen: chooses a file of Lines (tab-separated cells, captions first, as the
    ''' program's Excel files are) through the reader's open-file dialog, shows it and saves; returns
    ''' the error column of the screen's list of refused rows.
    ''' </summary>
    Private Shared Function ImportInto(ByVal Dlg As Dialogs, ByVal Screen As Form, ByVal ParamArray Lines As String()) As String()
        ' The screen's controls are read by name as instance properties, public or not, so any
        ' import screen can be passed as a plain Form.
        Dim part = Function(name As String) Screen.GetType().GetProperty(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(Screen)
        ' The reader control that chooses and shows the file.
        Dim reader = CType(part("UcReadExcel1"), ucReadExcel)
        ' A new file under the temp folder on each call, named by a fresh GUID.
        Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xls")
        ' Written as UTF-16 text, one row per line with tab-separated cells, the first line
        ' holding the captions.
        IO.File.WriteAllLines(file, Lines, Text.Encoding.Unicode)
        ' The modal form the file dialog shows is a nested type of CommonDialog, reached by name
        ' through the WinForms assembly.
        Dim chooser = GetType(Form).Assembly.GetType("System.Windows.Forms.CommonDialog+DialogForm")
        Modal(Dlg, chooser, Sub() reader.btnOpenFile.Press(),
              Sub(d)
                  ' The dialog form keeps its FileDialog in a private owner field; the path is put
                  ' into its file-name box and its open-button handler invoked, as clicking Open
                  ' would.
                  Dim owner = chooser.GetField("owner", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(d)
                  CType(GetType(FileDialog).GetField("fileNameComboBox", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(owner), ComboBox).Text = file
                  GetType(FileDialog).GetMethod("OnClickOpenSaveButton", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(owner, {Nothing, EventArgs.Empty})
              End Sub)
        ' View loads the chosen file into the reader's grid, whose rows must be all lines but the
        ' captions.
        reader.btnView.Press()
        Assert.Equal(Lines.Length - 1, reader.CurrentGridEX.RowCount)
        ' Saving imports the accepted rows and lists the refused ones in the screen's GridEX1.
        CType(part("btnSaveAndClose"), DevComponents.DotNetBar.ButtonX).Press()
        Application.DoEvents()
        Dim refused = CType(CType(part("GridEX1"), Janus.Windows.GridEX.GridEX).DataSource, DataTable)
        ' The refused rows' last column holds the error, one per refused row; an empty array means
        ' every row was taken.
        Return refused.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(refused.Columns.Count - 1))).ToArray()
    End Function

    ''' <summary>The import screen T that Click shows modally, given the file of Lines; returns its refused rows' errors.</summary>
    Private Shared Function Import(Of T As Form)(ByVal Dlg As Dialogs, ByVal Click As Action, ByVal ParamArray Lines As String()) As String()
        Dim refused As String() = Nothing
        ' The import screen is modal, so ImportInto runs inside the handler while the screen is
        ' up, and its result is carried out through refused.
        Modal(Of T)(Dlg, Click, Sub(f) refused = ImportInto(Dlg, f, Lines))
        Return refused
    End Function

    ''' <summary>
    ''' Kols, moeens, tafsilis and second-level tafsilis are imported in turn from the kol list,
    ''' each file naming the parent by its full code; one bad row per file is refused, except in the
    ''' tafsili file.
    ''' </summary>
    <Fact>
    Public Sub Accounts_ImportedFromExcel_LevelByLevel_FromTheKolList_AndTheRowsTheyRefuseAreListed()
        Using dlg As New Dialogs(Main)
            Dim kols = OpenMenu(Of AC_FrmSelectAccountTreeKol)(101100101)
            ' The kol row with code "x" is refused for its code; the other is saved under
            ' "Imported group".
            Assert.Equal({"کد حساب صحیح نمی باشد"}, Import(Of AC_FrmTransferAccountKol_ViaExcel)(dlg, Sub() kols.btnAddViaExcel1.Press(),
                "Group" & vbTab & "Code" & vbTab & "Name", "Imported group" & vbTab & "181" & vbTab & "Imported kol", "Imported group" & vbTab & "x" & vbTab & "Bad code"))
            ' A moeen whose kol, 999, does not exist is refused.
            Assert.Equal({"کد حساب کل در سیستم یافت نشد"}, Import(Of AC_FrmTransferAccountMoeen_ViaExcel)(dlg, Sub() kols.btnAddViaExcel2.Press(),
                "Kol" & vbTab & "Code" & vbTab & "Name", "181" & vbTab & "01" & vbTab & "Imported moeen", "999" & vbTab & "01" & vbTab & "Orphan"))
            Assert.Empty(Import(Of AC_FrmTransferAccountTafsili1_ViaExcel)(dlg, Sub() kols.btnAddViaExcel3.Press(),
                "Moeen" & vbTab & "Code" & vbTab & "Name", "181-01" & vbTab & "001" & vbTab & "Imported tafsili"))
            ' The second row's parent, 181-09-001, does not exist, as no moeen 09 was imported, so
            ' it is refused.
            Assert.Equal({"کد حساب تفصیلی سطح 1 در سیستم یافت نشد"}, Import(Of AC_FrmTransferAccountTafsili2_ViaExcel)(dlg, Sub() kols.btnAddViaExcel4.Press(),
                "Tafsili" & vbTab & "Code" & vbTab & "Name", "181-01-001" & vbTab & "0001" & vbTab & "Imported tafsili 2", "181-09-001" & vbTab & "0001" & vbTab & "Orphan"))
            kols.Close()
            Assert.Empty(dlg.Shown)
            ' The four imported levels join into one FullRowCode and one FullRowName.
            Assert.Equal("Imported kol-Imported moeen-Imported tafsili-Imported tafsili 2", CStr(F.Scalar("SELECT FullRowName FROM AC_AccountTree WHERE FullRowCode = N'181-01-001-0001'")))
            ' Neither the bad-code kol nor either orphan was saved.
            Assert.Equal(0L, Count("AC_AccountTree", "RowName IN (N'Bad code', N'Orphan')"))
        End Using
        AssertNoErrors()
    End Sub

    <Fact>
    Public Sub FloatingAccounts_ImportedFromExcel_IntoTheirGroups_AndARowWithoutNameIsListed()
        Using dlg As New Dialogs(Main)
            Dim floats = OpenMenu(Of AC_FrmSelectAccountFloat)(101100108)
            ' The row with an empty name is refused; the other goes into the group named in its
            ' third cell.
            Assert.Equal({"نام حساب شناور ندارد"}, Import(Of AC_FrmNewAccountFloat_ViaExcel)(dlg, Sub() floats.btnAddViaExcel.Press(),
                "Code" & vbTab & "Name" & vbTab & "Group", "401" & vbTab & "Nima Co" & vbTab & "Imported partners", "402" & vbTab & "" & vbTab & "Imported partners"))
            floats.Close()
            Assert.Equal(1L, Count("AC_AccountFloat F JOIN AC_AccountFloatGroup G ON G.RowID = F.AC_AccountFloatGroup_ID", "F.RowCode = N'401' AND F.RowName = N'Nima Co' AND G.RowName = N'Imported partners'"))
            ' The nameless row's code was not saved at all.
            Assert.Equal(0L, Count("AC_AccountFloat", "RowCode = N'402'"))
        End Using
        AssertNoErrors()
    End Sub

    <Fact>
    Public Sub Documents_ImportedFromExcel_HeadersThenArticles_AndArticlesIntoANewDocument()
        Using dlg As New Dialogs(Main)
            Dim stock = NewAccount(dlg, "21", "211", "01", "001")
            Dim payable = NewAccount(dlg, "22", "221", "01", "001")
            dlg.Shown.Clear()
            ' The next free document number of the current year, so the imported numbers do not
            ' clash with saved documents.
            Dim no = CLng(F.Scalar("SELECT COALESCE(MAX(DocNo), 0) + 1 FROM AC_DocH WHERE AC_FinancialYear_ID = " & PublicVariables.CurrentFinancialYearInfo_.RowID))
            Dim list = DocList("1404/03")
            ' Of three headers, no and no + 1 are saved, and the third, repeating no, is refused
            ' as a duplicate.
            Assert.Equal({"شماره سند تکراری می باشد"}, Import(Of AC_FrmTransferDocH_ViaExcel)(dlg, Sub() list.btnAddViaExcel1.Press(),
                "No" & vbTab & "Date" & vbTab & "Description", no & vbTab & "1404/03/01" & vbTab & "Imported one", no + 1 & vbTab & "1404/03/02" & vbTab & "Imported two", no & vbTab & "1404/03/03" & vbTab & "Again one"))
            ' A number with a fraction is refused, not rounded; a row that throws (too long a number) is listed.
            Dim odd = Import(Of AC_FrmTransferDocH_ViaExcel)(dlg, Sub() list.btnAddViaExcel1.Press(),
                "No" & vbTab & "Date" & vbTab & "Description", no + 2 & ".5" & vbTab & "1404/03/04" & vbTab & "Half", New String("9"c, 20) & vbTab & "1404/03/04" & vbTab & "Long")
            ' As & binds looser than +, no + 2 & ".5" is the number two above no with ".5"
            ' appended, such as "9.5" when no is 7; twenty nines lie beyond Long's range. Both
            ' rows are listed.
            Assert.Equal(2, odd.Length)
            ' Only the first row's error text is checked.
            Assert.Equal("شماره سند صحیح نمی باشد", odd(0))
            ' Articles name their document by number and their account by full code; the four
            ' balanced rows go into the two headers, and the row with an unknown account is
            ' refused.
            Assert.Equal({"کد حساب در سیستم یافت نشد"}, Import(Of AC_FrmTransferDocD_ViaExcel)(dlg, Sub() list.btnAddViaExcel2.Press(),
                "No" & vbTab & "Account" & vbTab & "Debit" & vbTab & "Credit" & vbTab & "Description",
                no & vbTab & "211-01-001" & vbTab & "50000" & vbTab & "0" & vbTab & "stock in",
                no & vbTab & "221-01-001" & vbTab & "0" & vbTab & "50000" & vbTab & "stock in",
                no + 1 & vbTab & "211-01-001" & vbTab & "70000" & vbTab & "0" & vbTab & "stock in",
                no + 1 & vbTab & "221-01-001" & vbTab & "0" & vbTab & "70000" & vbTab & "stock in",
                no & vbTab & "999-99" & vbTab & "1" & vbTab & "0" & vbTab & "unknown"))
            list.Fill_Grid()
            ' Only the two accepted headers are in the month's list.
            Assert.Equal(2, list.GridEX1.RowCount)
            list.Close()
            ' Each imported header has type 6 and 2 articles, balanced at 50,000 and at 70,000.
            Assert.Equal({"6 2 50000 50000", "6 2 70000 70000"}, F.Rows("SELECT H.AC_Fix_DocHType_ID, COUNT(*), SUM(D.BedTot), SUM(D.BesTot) FROM AC_DocH H JOIN AC_DocD D ON D.AC_DocH_ID = H.RowID WHERE H.RowDesc LIKE N'Imported %' GROUP BY H.RowID, H.AC_Fix_DocHType_ID ORDER BY H.RowID") _
                         .Rows.Cast(Of DataRow)().Select(Function(r) String.Join(" ", r.ItemArray.Select(Function(v) CLng(v)))).ToArray())

            ' The new document's own import puts the file's articles among its articles.
            Dim doc = OpenMenu(Of AC_FrmNewDocH)(101101100)
            doc.UcFarsiDate1.Value = "1404/03/05"
            doc.txtRowDesc.Text = "Stock from a file"
            ' This import screen opens non-modally, so it is found among open forms and filled
            ' through ImportInto directly rather than through Import.
            doc.btnAddViaExcel.Press()
            Dim fromFile = Assert.Single(OpenForms(Of AC_FrmNewDocD_ViaExcel)())
            Assert.Empty(ImportInto(dlg, fromFile, "Account" & vbTab & "Debit" & vbTab & "Credit" & vbTab & "Description",
                                    "211-01-001" & vbTab & "9000" & vbTab & "0" & vbTab & "from file", "221-01-001" & vbTab & "0" & vbTab & "9000" & vbTab & "from file"))
            fromFile.Close()
            ' The file's articles are now in the document's grid, balanced at 9,000.
            Assert.Equal(New HashSet(Of String) From {stock & " 9000 0", payable & " 0 9000"}, Articles(doc))
            doc.btnSaveAndClose.Press()
            Application.DoEvents()
            ' Saving the document with the imported articles shows no message.
            Assert.Empty(dlg.Shown)
            Assert.Equal(2L, Count("AC_DocD D JOIN AC_DocH H ON H.RowID = D.AC_DocH_ID", "H.RowDesc = N'Stock from a file' AND D.RowDesc = N'from file'"))
        End Using
        AssertNoErrors()
    End Sub
End Class
