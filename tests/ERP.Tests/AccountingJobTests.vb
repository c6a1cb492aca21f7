Imports ERP_Common
Imports ERP_WinFormApp
Imports F = ERP.Tests.DatabaseFixture

''' <summary>
''' The accounting jobs (menu 1011xx), begun behind the module's licence check: each screen opened
''' by Do_Functions with the main window up, driven through its toolbar, entry screens and Save.
''' </summary>
Public Class AccountingJobTests
    Implements IClassFixture(Of MainWindowFixture)

    Private ReadOnly Main As GN_FrmMainERP
    Private ReadOnly Errors As List(Of Exception)

    Public Sub New(ByVal Fixture As MainWindowFixture)
        Main = Fixture.Main
        Errors = Fixture.Errors
        Errors.Clear()
    End Sub

    Private Sub AssertNoErrors()
        Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
    End Sub

    Private Shared Function Count(ByVal Table As String, ByVal Where As String) As Long
        Return CLng(F.Scalar("SELECT COUNT(*) FROM " & Table & " WHERE " & Where))
    End Function

    Private Shared Function IdOf(ByVal Table As String, ByVal Where As String) As Long
        Return CLng(F.Scalar("SELECT MAX(RowID) FROM " & Table & " WHERE " & Where))
    End Function

    ''' <summary>Clicks Click, which shows a T with ShowDialog, fills it with Fill and closes it if Fill leaves it open.</summary>
    Private Shared Sub Modal(Of T As Form)(ByVal Dlg As Dialogs, ByVal Click As Action, ByVal Fill As Action(Of T))
        Dlg.Screens(GetType(T)) = Sub(f)
                                      Fill(CType(f, T))
                                      Application.DoEvents()
                                      If Not f.IsDisposed AndAlso f.Visible Then f.Close()
                                  End Sub
        Click()
        Application.DoEvents()
        Assert.False(Dlg.Screens.ContainsKey(GetType(T)), GetType(T).Name & " was not shown")
    End Sub

    ''' <summary>An account group typed into the group list's entry screen (menu 101100100).</summary>
    Private Function NewGroup(ByVal Code As String, ByVal Name As String) As Long
        Dim list = OpenMenu(Of AC_FrmSelectAccountGroup)(101100100)
        Dim frm = OpenedBy(Of AC_FrmNewAccountGroup)(list.UcGridToolBar1.btnNew)
        frm.ucfAC_Fix_AccountType_ID.ID = 1
        frm.ucfAC_Fix_AccountGroupType.ID = 2
        frm.txtRowCode.Text = Code
        frm.txtRowName.Text = Name
        frm.btnSaveAndClose.PerformClick()
        Application.DoEvents()
        list.Close()
        Return IdOf("AC_AccountGroup", "RowCode = N'" & Code & "'")
    End Function

    ''' <summary>A kol account of the group typed into the kol list's entry screen (menu 101100101); the list stays open.</summary>
    Private Function NewKol(ByVal Group As Long, ByVal Code As String, ByVal Name As String) As AC_FrmSelectAccountTreeKol
        Dim list = OpenMenu(Of AC_FrmSelectAccountTreeKol)(101100101)
        list.ucfAC_AccountGroup.ID = Group
        Dim frm = OpenedBy(Of AC_FrmNewAccountTreeKol)(list.UcGridToolBar1.btnNew)
        frm.txtRowCode.Text = Code
        frm.txtRowName.Text = Name
        frm.btnSaveAndClose.PerformClick()
        Application.DoEvents()
        Return list
    End Function

    ''' <summary>Types a sub-account of the list's account into the modal entry screen of the list's New button.</summary>
    Private Shared Sub NewSub(ByVal Dlg As Dialogs, ByVal List As AC_FrmSelectAccountTree, ByVal Code As String, ByVal Name As String)
        Modal(Of AC_FrmNewAccountTree)(Dlg, Sub() List.UcGridToolBar1.btnNew.RaiseClick(),
                                        Sub(f)
                                            f.txtRowCode.Text = Code
                                            f.txtRowName.Text = Name
                                            f.btnSaveAndClose.PerformClick()
                                        End Sub)
    End Sub

    ''' <summary>
    ''' A group, a kol account, a moeen under it and a tafsili under that, each typed into its own
    ''' screen; returns the tafsili's RowID (FullRowCode Kol-Moeen-Tafsili).
    ''' </summary>
    Private Function NewAccount(ByVal Dlg As Dialogs, ByVal Group As String, ByVal Kol As String, ByVal Moeen As String, ByVal Tafsili As String) As Long
        Dim kols = NewKol(NewGroup(Group, "Group " & Group), Kol, "Kol " & Kol)
        SelectRow(kols.GridEX1, "RowCode", Kol)
        ClickCell(kols.GridEX1, "btnViewDetails")
        Dim subs = Assert.Single(OpenForms(Of AC_FrmSelectAccountTree)())
        NewSub(Dlg, subs, Moeen, "Moeen " & Moeen)
        SelectRow(subs.GridEX1, "RowCode", Moeen)
        ClickCell(subs.GridEX1, "btnViewDetails2")
        NewSub(Dlg, subs, Tafsili, "Tafsili " & Tafsili)
        subs.Close()
        kols.Close()
        Return IdOf("AC_AccountTree", "FullRowCode = N'" & Kol & "-" & Moeen & "-" & Tafsili & "'")
    End Function

    <Fact>
    Public Sub AccountTree_GroupKolMoeenTafsili_AreTypedIn_TheTreeShowsThem_AndAnEmptyCodeIsRefused()
        Using dlg As New Dialogs(Main)
            Dim tafsili = NewAccount(dlg, "1", "11", "01", "001")
            Assert.Empty(dlg.Shown)
            Assert.Equal("Kol 11-Moeen 01-Tafsili 001", CStr(F.Scalar("SELECT FullRowName FROM AC_AccountTree WHERE RowID = " & tafsili)))

            Dim kols = NewKol(IdOf("AC_AccountGroup", "RowCode = N'1'"), "", "No code")
            Assert.Equal({"خطا: کد حساب را وارد کنید"}, dlg.Shown)
            Assert.Equal(0L, Count("AC_AccountTree", "RowName = N'No code'"))
            For Each entry In OpenForms(Of AC_FrmNewAccountTreeKol)()
                entry.Close()
            Next
            kols.Close()

            Dim tree = OpenMenu(Of AC_FrmAccountTree)(101100102)
            Dim path = {"Group 1", "Kol 11", "Moeen 01", "Tafsili 001"}
            Dim node = tree.TreeView1.Nodes(0)
            For Each name In path
                node = node.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = name)
            Next
            Assert.Equal(tafsili.ToString(), node.Name)
            tree.Close()
        End Using
        AssertNoErrors()
    End Sub

    ''' <summary>
    ''' Selects the list's rows whose RowID is in Rows, clicks its batch accounting headings button
    ''' and gives every account type of the batch screen the account through its chooser; returns
    ''' the number of type rows the screen showed.
    ''' </summary>
    Private Shared Function Headings(ByVal Dlg As Dialogs, ByVal Grid As Janus.Windows.GridEX.GridEX, ByVal Button As DevComponents.DotNetBar.ButtonItem, ByVal Rows As Long(), ByVal Account As Long) As Integer
        Dim indexes = Rows.Select(Function(r)
                                      SelectRow(Grid, "RowID", r)
                                      Return Grid.CurrentRow.RowIndex
                                  End Function).ToList()
        For Each i In indexes.Take(indexes.Count - 1)
            Grid.SelectedItems.Add(i)
        Next
        Dim shown = -1
        Dlg.Screens(GetType(AC_FrmBatchUpdateAccountTree_ForOtherParts)) =
            Sub(f)
                Dim frm = CType(f, AC_FrmBatchUpdateAccountTree_ForOtherParts)
                Dim types = frm.AC_ucAccountTreeForOtherParts1.GridEX1
                shown = types.RowCount
                For i = 0 To types.RowCount - 1
                    types.MoveTo(i)
                    Dlg.Screens(GetType(AC_FrmReturnAccountLastLevel)) =
                        Sub(s)
                            Dim sel = CType(s, AC_FrmReturnAccountLastLevel)
                            SelectRow(sel.GridEX1, "RowID", Account)
                            sel.btnSelect.PerformClick()
                        End Sub
                    ClickCell(types, "btnAC_AccountTree_ID")
                Next
                frm.btnSaveAndClose.PerformClick()
                Application.DoEvents()
                frm.Close()
            End Sub
        Button.RaiseClick()
        Application.DoEvents()
        Return shown
    End Function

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
            Dim ids = {IdOf("GN_Person", "RowCode = '8701'"), IdOf("GN_Person", "RowCode = '8702'")}
            Assert.Equal(2, Headings(dlg, persons.GridEX1, persons.btnBatchUpdateAccountTree_ForOtherParts, ids, debtors))
            Assert.Equal({"توجه: تعداد 2 رکورد با موفقیت بروزرسانی گردید "}, dlg.Shown)
            Assert.Equal(4L, Count("AC_AccountTree_ForOtherParts", "AC_AccountTree_ID = " & debtors & " AND AC_Fix_AutoDocAccountType_ID IN (3, 4) AND OtherParts_RowID IN (" & ids(0) & ", " & ids(1) & ")"))
            persons.Close()

            ' A coffer, its cash heading through the coffer list's batch button, and a cash receipt
            ' from the first person (the treasury's data, typed in through the layer).
            Dim sheet = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()
            F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Treasury.TR_Coffer(tr, cn).Insert_("Main box", 1, 0D, "", ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString())))
            Dim coffer = IdOf("TR_Coffer", "RowName = N'Main box'")
            Dim coffers = OpenMenu(Of TR_FrmSelectCoffer)(102100102)
            dlg.Shown.Clear()
            Assert.Equal(2, Headings(dlg, coffers.GridEX1, coffers.btnBatchUpdateAccountTree_ForOtherParts, {coffer}, cash))
            coffers.Close()
            F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Treasury.TR_Cash(tr, cn).Insert_(Enums.TR_Fix_CashType.Cash_Receipt, ids(0), coffer, 750000D, "", "1404/06/10", 1, "", -1, sheet)))
            Dim cashId = IdOf("TR_Cash", "UniqueIdentifierValue = '" & sheet & "'")

            dlg.Shown.Clear()
            Dim auto = OpenMenu(Of AC_FrmAutoDoc)(101101102)
            auto.cboGN_Fix_Systems.SelectedValue = CLng(Enums.GN_Fix_Systems.TR)
            auto.cboAC_Fix_AutoDoc.SelectedValue = CLng(Enums.AC_Fix_AutoDoc.TR_Cash_1)
            Application.DoEvents()
            SelectRow(auto.GridEX1, "RowID", cashId)
            ' Today lies outside the financial year, so a document of today is refused.
            auto.ucDocHSelector1.cboDocH_SelectedIndex = 2
            auto.btnSaveAndNew.PerformClick()
            Application.DoEvents()
            Assert.Equal({"خطا: تاریخ روز جاری در محدوده تاریخ دوره مالی نمی باشد"}, dlg.Shown)
            Assert.Equal(0L, Count("AC_DocD", "AutoDocID = " & cashId))

            dlg.Shown.Clear()
            auto.ucDocHSelector1.cboDocH_SelectedIndex = 0
            auto.ucDocHSelector1.FDate = "1404/06/10"
            auto.btnSaveAndNew.PerformClick()
            Application.DoEvents()
            Assert.Equal({"توجه: عملیات صدور سند برای  1 رکورد انتخاب شده با موفقیت انجام شد "}, dlg.Shown)
            Dim lines = F.Rows("SELECT AC_AccountTree_ID, BedTot, BesTot FROM AC_DocD WHERE AutoDocID = " & cashId & " AND AC_Fix_AutoDoc_ID = 19 ORDER BY BesTot")
            Assert.Equal({cash, 750000L, 0L, debtors, 0L, 750000L}, lines.Rows.Cast(Of DataRow)().SelectMany(Function(r) {CLng(r(0)), CLng(r(1)), CLng(r(2))}).ToArray())
            ' The posted receipt leaves the list of what is still to post.
            Assert.Equal(0, auto.GridEX1.RowCount)
            auto.Close()
        End Using
        AssertNoErrors()
    End Sub

    ''' <summary>Types an article into the document screen's line editor and adds it with the line's save button.</summary>
    Private Shared Sub Article(ByVal Doc As AC_FrmNewDocH, ByVal Account As Long, ByVal Bed As Decimal, ByVal Bes As Decimal, ByVal Desc As String)
        Doc.AC_ucAccLastLevelSearch1.ID = Account
        Doc.ucBedTot.Value = Bed
        Doc.ucBesTot.Value = Bes
        Doc.txtRowDesc_DocD.Text = Desc
        Doc.btnSaveTempDocD.PerformClick()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub NewDocument_ArticlesBalanceAndSave_AndAnArticleWithoutAmountIsRefused()
        Using dlg As New Dialogs(Main)
            Dim cash = NewAccount(dlg, "4", "41", "01", "001")
            Dim capital = NewAccount(dlg, "5", "51", "01", "001")
            dlg.Shown.Clear()
            Dim doc = OpenMenu(Of AC_FrmNewDocH)(101101100)
            Dim docNo = doc.txtDocNo.Text
            doc.UcFarsiDate1.Value = "1404/07/01"
            doc.txtRowDesc.Text = "Opening capital"
            Article(doc, cash, 0D, 0D, "none")
            Assert.Equal({"خطا: مبلغ بدهکار یا بستانکار مشخص نیست"}, dlg.Shown)
            dlg.Shown.Clear()
            Article(doc, cash, 1200000D, 0D, "cash in")
            Article(doc, capital, 0D, 1000000D, "capital")
            Assert.Equal(2, doc.GridEX1.RowCount)
            Assert.Equal("200,000", doc.txtBedAndBesVariance.Text)
            Assert.Equal("جمع بدهکار از جمع بستانکار بیشتر میباشد", doc.lblBedAndBesVariance.Text)
            doc.btnSaveAndClose.PerformClick()
            Application.DoEvents()
            Assert.Equal({"خطا: سند تراز نیست"}, dlg.Shown)
            Assert.Equal(0L, Count("AC_DocH", "DocNo = " & docNo))

            dlg.Shown.Clear()
            Article(doc, capital, 0D, 200000D, "capital 2")
            Assert.Equal("0", doc.txtBedAndBesVariance.Text)
            Assert.Equal({1200000D, 1200000D}, {CDec(doc.GridEX1.GetTotalRow().Cells("BedTot").Value), CDec(doc.GridEX1.GetTotalRow().Cells("BesTot").Value)})
            doc.btnSaveAndClose.PerformClick()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
            Assert.True(doc.IsDisposed, "the document screen stays open after save")
            Dim lines = F.Rows("SELECT D.AC_AccountTree_ID, D.BedTot, D.BesTot, D.RowDesc FROM AC_DocH H JOIN AC_DocD D ON D.AC_DocH_ID = H.RowID WHERE H.DocNo = " & docNo & " AND H.FDate = '1404/07/01' AND H.RowDesc = N'Opening capital' ORDER BY D.BedTot DESC, D.BesTot DESC")
            Assert.Equal({cash & " 1200000 0 cash in", capital & " 0 1000000 capital", capital & " 0 200000 capital 2"},
                         lines.Rows.Cast(Of DataRow)().Select(Function(r) r(0) & " " & CLng(r(1)) & " " & CLng(r(2)) & " " & CStr(r(3))).ToArray())
        End Using
        AssertNoErrors()
    End Sub
End Class
