' Tests the database layer's tree, document, report and automatic-posting rules by calling its
' classes with a transaction and connection, just as the screens do, against one database that
' DatabaseFixture builds once for the class. NewNode and NewDoc insert rows inside
' DatabaseFixture.InTransaction and then find each new RowID through its unique identifier. Node
' and direct SQL read the stored results back for comparison. Every test starts from its own
' top-level account or tree code, so the tests can share the database without colliding. They also
' share the current company and financial year held in PublicVariables, so a test that switches
' the year must restore it.
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer.Accounting
Imports ERP_DatabaseLayer.General
Imports F = ERP.Tests.DatabaseFixture
Imports E = ERP_Common.Enums

''' <summary>
''' The database layer's rules, called as the screens call them, against a fresh database made
''' through the SQL Server stand-in (DatabaseFixture). Each test works under codes of its own.
''' </summary>
Public Class DatabaseLayerTests
    Implements IClassFixture(Of DatabaseFixture)


    ''' <summary>
    ''' The fixture is not kept; asking for it is enough for xUnit to build the database once and
    ''' share it across every test in the class.
    ''' </summary>
    Public Sub New(ByVal Db As DatabaseFixture)
    End Sub

    ''' <summary>The layer's class of a tree table (late bound: the trees share their members' forms).</summary>
    Private Shared Function Layer(ByVal Table As String, ByVal tr As SqlClient.SqlTransaction, ByVal cn As SqlClient.SqlConnection) As Object
        ' Any name other than the first three, CM_GoodCategory included, gets the good-category
        ' class; the result is typed Object so callers reach Insert_, Update_ and IsUnique_RowCode
        ' by name at run time.
        Select Case Table
            Case "AC_AccountTree" : Return New AC_AccountTree(tr, cn)
            Case "AC_ExpenseCenter" : Return New AC_ExpenseCenter(tr, cn)
            Case "AC_Project" : Return New AC_Project(tr, cn)
            Case Else : Return New ERP_DatabaseLayer.CommodityManagement.CM_GoodCategory(tr, cn)
        End Select
    End Function

    ''' <summary>Inserts one node as the screens do: a fresh identifier, Insert_ in a transaction, Commit; returns its RowID.</summary>
    Private Shared Function NewNode(ByVal Table As String, ByVal Parent As Long, ByVal Code As String, Optional ByVal Name As String = Nothing) As Long
        Dim uid = Functions.Get_UniqueIdentifier().ToString()
        Name = If(Name, "n" & Code)
        F.InTransaction(Sub(tr, cn)
                            Dim dl = Layer(Table, tr, cn)
                            ' The account tree's Insert_ takes one extra leading argument (-1
                            ' here) before the parent; the other trees start with the parent.
                            If Table = "AC_AccountTree" Then Assert.True(dl.Insert_(-1, Parent, Code, Name, "", uid)) Else Assert.True(dl.Insert_(Parent, Code, Name, "", uid))
                        End Sub)
        ' Insert_ only reports success, so the RowID is read back after commit through the
        ' identifier made for this row.
        Return CLng(Functions.Get_RowID_By_UniqueIdentifier(Table, uid))
    End Function

    ''' <summary>"FullRowCode|FullRowName|RowLevel" of a node, then its path rows as "level:ancestor".</summary>
    Private Shared Function Node(ByVal Table As String, ByVal RowID As Long) As String
        ' Reads the node's own row; Rows(0) fails if the RowID does not exist.
        Dim r = F.Rows("SELECT FullRowCode, FullRowName, RowLevel FROM " & Table & " WHERE RowID = " & RowID).Rows(0)
        ' The path table holds one row per level from the top ancestor down to the node itself, so
        ' a level-3 node yields three rows.
        Dim path = F.Rows("SELECT RowLevel, " & Table & "_ID_RowLevel FROM " & Table & "Path WHERE " & Table & "_ID = " & RowID & " ORDER BY RowLevel")
        ' For example, the tafsili node below gives "1-01-003|Assets-Cash-Box|3
        ' 1:kol,2:moein,3:tafsili", with RowIDs in place of the names.
        Return r(0) & "|" & r(1) & "|" & r(2) & " " & String.Join(",", path.Rows.Cast(Of DataRow).Select(Function(p) p(0) & ":" & p(1)))
    End Function

    <Fact>
    Public Sub AccountTree_FullCodeLevelAndPathFollowTheParents_AndARecodedParentRecodesItsSubtree()
        Dim kol = NewNode("AC_AccountTree", -1, "1", "Assets")
        Dim moein = NewNode("AC_AccountTree", kol, "01", "Cash")
        Dim tafsili = NewNode("AC_AccountTree", moein, "003", "Box")
        ' The full code and name join each level's own code and name with "-", and the level
        ' counts from 1 at the top.
        Assert.Equal("1-01-003|Assets-Cash-Box|3 1:" & kol & ",2:" & moein & ",3:" & tafsili, Node("AC_AccountTree", tafsili))
        Assert.Equal("1-01-003", New AC_AccountTree().Get_FullPathInfo(tafsili).Rows(0)("FullRowCode"))

        ' The edit screen: Update_ then Update_FullRowCode in one transaction.
        F.InTransaction(Sub(tr, cn)
                            Dim dl As New AC_AccountTree(tr, cn)
                            ' Recodes the middle node from "01" to "02" under the same parent.
                            Assert.True(dl.Update_(moein, kol, "02", "Cash", "", True))
                            ' In the account tree, Update_ alone does not refresh descendants;
                            ' this call recomputes the stored full codes below moein, so the
                            ' grandchild becomes "1-02-003".
                            Assert.True(dl.Update_FullRowCode(moein))
                        End Sub)
        Assert.Equal("1-02-003", New AC_AccountTree().Get_FullRowCode(tafsili))
    End Sub

    <Theory>
    <InlineData("AC_ExpenseCenter")>
    <InlineData("AC_Project")>
    <InlineData("CM_GoodCategory")>
    Public Sub OtherTrees_BuildFullCodesAndPaths_CheckCodesPerParent_AndRecodeTheSubtree(ByVal Table As String)
        ' The name defaults to "n" plus the code, which gives the expected name "n5-n06-n007".
        Dim top = NewNode(Table, -1, "5")
        Dim mid = NewNode(Table, top, "06")
        Dim leaf = NewNode(Table, mid, "007")
        Assert.Equal("5-06-007|n5-n06-n007|3 1:" & top & ",2:" & mid & ",3:" & leaf, Node(Table, leaf))

        Dim dl = Layer(Table, Nothing, Nothing)
        ' Reading the four checks in order: "06" is taken under top by mid, so False; it counts as
        ' free when mid itself is excluded, so True; "5" is taken at the top level (parent -1), so
        ' False; "06" exists only under top, so it is free at the top level, so True.
        Assert.Equal({False, True, False, True}, {dl.IsUnique_RowCode("06", -1, top), dl.IsUnique_RowCode("06", mid, top), dl.IsUnique_RowCode("5", -1, -1), dl.IsUnique_RowCode("06", -1, -1)})

        ' For these three trees, Update_ by itself rewrites the full code and name of the whole
        ' subtree, with no Update_FullRowCode call.
        F.InTransaction(Sub(tr, cn) Assert.True(Layer(Table, tr, cn).Update_(mid, top, "08", "n08", "", True)))
        ' Only the prefix is checked, because the path rows are unchanged by a recode.
        Assert.StartsWith("5-08-007|n5-n08-n007|3 ", Node(Table, leaf))
    End Sub

    <Fact>
    Public Sub AccountCodes_AreUniquePerParentAndYear_SkipTheRowItself_AndNamesTakeArabicLettersForPersian()
        Dim kol = NewNode("AC_AccountTree", -1, "2")
        Dim other = NewNode("AC_AccountTree", -1, "3")
        Dim child = NewNode("AC_AccountTree", kol, "11", "کیف")
        Dim dl As New AC_AccountTree
        ' A sibling already uses "11" under kol.
        Assert.False(dl.IsUnique_RowCode("11", -1, kol))
        ' Passing the child's own RowID excludes it, so an edit that keeps its code passes.
        Assert.True(dl.IsUnique_RowCode("11", child, kol))
        ' Codes are checked per parent, so the same code is free under another top-level account.
        Assert.True(dl.IsUnique_RowCode("11", -1, other))
        ' This name differs from the stored one only in Arabic versus Persian letter forms, and it
        ' still counts as taken.
        Assert.False(dl.IsUnique_RowName("كيف", -1, kol))
        ' IsUnique_RowCode_Kol checks top-level codes; "2" is free only when kol itself is
        ' excluded.
        Assert.False(dl.IsUnique_RowCode_Kol("2", -1))
        Assert.True(dl.IsUnique_RowCode_Kol("2", kol))
    End Sub

    <Fact>
    Public Sub RolledBackInsert_LeavesNeitherTheNodeNorItsPath()
        Dim kol = NewNode("AC_AccountTree", -1, "4")
        Using cn As New SqlClient.SqlConnection(PublicVariables.CnString)
            cn.Open()
            Dim tr = cn.BeginTransaction()
            Assert.True(New AC_AccountTree(tr, cn).Insert_(-1, kol, "41", "x", "", Functions.Get_UniqueIdentifier().ToString()))
            ' Rolls back the insert and the path rows written for the new node together.
            tr.Rollback()
        End Using
        ' No row remains that names kol in AC_AccountTree_ID.
        Assert.Equal(0, CInt(F.Scalar("SELECT COUNT(*) FROM AC_AccountTree WHERE AC_AccountTree_ID = " & kol)))
        ' The only path row left with kol as ancestor is kol's own level-1 row.
        Assert.Equal(1, CInt(F.Scalar("SELECT COUNT(*) FROM AC_AccountTreePath WHERE AC_AccountTree_ID_RowLevel = " & kol)))
    End Sub

    ''' <summary>Inserts a document with the given lines (account, debit, credit) as the document screen does; returns its RowID.</summary>
    Private Shared Function NewDoc(ByVal DocNo As Long, ByVal FDate As String, ParamArray Lines As Object()()) As Long
        Dim uid = Functions.Get_UniqueIdentifier().ToString()
        Dim id As Long
        F.InTransaction(Sub(tr, cn)
                            ' Headers are inserted as temporary documents; ErrDesc becomes the
                            ' assertion message if the layer refuses.
                            Assert.True(New AC_DocH(tr, cn).Insert_(DocNo, FDate, AC_Fix_DocHType.AC_Temp, E.GN_Fix_Systems.Accounting, "", uid), PublicVariables.Err_.ErrDesc)
                            id = CLng(Functions.Get_RowID_By_UniqueIdentifier("AC_DocH", uid))
                            Dim d As New AC_DocD(tr, cn)
                            For Each l In Lines
                                ' Each line is an (account, debit, credit) array;
                                ' Get_New_SortInDocH runs inside the same transaction, so each
                                ' line gets the next sort position after the ones already
                                ' inserted.
                                Assert.True(d.Insert_(id, CLng(l(0)), -1, -1, -1, E.GN_Fix_Systems.Accounting, CDec(l(1)), CDec(l(2)), d.Get_New_SortInDocH(id), -1, -1, -1, "", Functions.Get_UniqueIdentifier().ToString()), PublicVariables.Err_.ErrDesc)
                            Next
                        End Sub)
        ' id is set inside the lambda, which has run and committed by this point.
        Return id
    End Function

    <Fact>
    Public Sub DocumentNumbers_RunOnePastTheLargest_AndAreUniquePerFinancialYear()
        Dim dl As New AC_DocH
        Dim no = dl.Get_New_DocNo()
        Dim doc = NewDoc(no, "1403/03/01")
        ' A new number is one more than the largest in the current financial year.
        Assert.Equal(no + 1, dl.Get_New_DocNo())
        Assert.False(dl.IsUnique_DocNo(no, -1))
        ' Excluding the document's own RowID lets an edit keep its number.
        Assert.True(dl.IsUnique_DocNo(no, doc))
        Assert.Equal(doc, dl.Get_RowID(no))

        Dim year = PublicVariables.CurrentFinancialYearInfo_.RowID
        F.InTransaction(Sub(tr, cn) Assert.True(New AC_FinancialYear(tr, cn).Insert_("1404", "", PublicVariables.CurrentCompanyInfo_.RowID, "1404/01/01", "1404/12/29")))
        ' Makes the new year current; Get_New_DocNo and IsUnique_DocNo read it from
        ' PublicVariables.
        PublicVariables.CurrentFinancialYearInfo_.RowID = CLng(F.Scalar("SELECT MAX(RowID) FROM AC_FinancialYear"))
        Try
            ' The new year has no documents yet, so numbering starts at 1, and the 1403 number is
            ' free again.
            Assert.Equal(1L, dl.Get_New_DocNo())
            Assert.True(dl.IsUnique_DocNo(no, -1))
        Finally
            ' Puts the 1403 year back even if an assertion fails, since later tests insert dated
            ' documents in that year.
            PublicVariables.CurrentFinancialYearInfo_.RowID = year
        End Try
    End Sub

    <Fact>
    Public Sub DocumentLines_GoOnlyOnLastLevelAccounts()
        Dim kol = NewNode("AC_AccountTree", -1, "6")
        NewNode("AC_AccountTree", kol, "61")
        Dim uid = Functions.Get_UniqueIdentifier().ToString()
        F.InTransaction(Sub(tr, cn)
                            Assert.True(New AC_DocH(tr, cn).Insert_(New AC_DocH().Get_New_DocNo(), "1403/03/02", AC_Fix_DocHType.AC_Temp, E.GN_Fix_Systems.Accounting, "", uid))
                            Dim id = CLng(Functions.Get_RowID_By_UniqueIdentifier("AC_DocH", uid))
                            ' kol has the child "61", so Insert_ refuses the line and writes the
                            ' reason to Err_.ErrDesc; the header insert is still committed.
                            Assert.False(New AC_DocD(tr, cn).Insert_(id, kol, -1, -1, -1, E.GN_Fix_Systems.Accounting, 10D, 0D, 1, -1, -1, -1, "", Functions.Get_UniqueIdentifier().ToString()))
                        End Sub)
        Assert.Contains("دارای زیر حساب می باشد", PublicVariables.Err_.ErrDesc)
        Assert.Equal(0, CInt(F.Scalar("SELECT COUNT(*) FROM AC_DocD WHERE AC_AccountTree_ID = " & kol)))
    End Sub

    <Fact>
    Public Sub TrialBalance_SumsTheChosenDocuments_AndTheRemainderUpToTheLastOfThem()
        Dim kol = NewNode("AC_AccountTree", -1, "7")
        Dim a = NewNode("AC_AccountTree", kol, "71")
        Dim b = NewNode("AC_AccountTree", kol, "72")
        Dim no = New AC_DocH().Get_New_DocNo()
        ' First document: a is debited 1200 and b is credited 1200.
        NewDoc(no, "1403/04/01", New Object() {a, 1200, 0}, New Object() {b, 0, 1200})
        ' Second document: b is debited 200 and a is credited 200.
        NewDoc(no + 1, "1403/05/01", New Object() {b, 200, 0}, New Object() {a, 0, 200})
        ' Extra filter appended to the report's query, restricting it to a and b ordered by RowID,
        ' so a is always printed first.
        Dim where = " AND (RowID IN (" & a & "," & b & ")) ORDER BY RowID"
        Dim show = Function(t As DataTable) String.Join(" ", t.Rows.Cast(Of DataRow).Select(Function(r) If(CLng(r("RowID")) = a, "a", "b") & ":" & CLng(r("SumBed")) & "/" & CLng(r("SumBes")) & "=" & CLng(r("MonBed")) & "/" & CLng(r("MonBes"))))
        Dim rep As New AC_Reports
        ' Sum columns total the chosen documents; Mon columns give the remainder up to the last
        ' chosen one. With all documents, a has 1200 debit and 200 credit, which leaves a 1000
        ' debit remainder.
        Assert.Equal("a:1200/200=1000/0 b:200/1200=0/1000", show(rep.Taraz_1("", "", 0, 0, SearchDocs.DontSearch, where)))
        ' Only document no: the sums and the remainder are both the first document alone.
        Assert.Equal("a:1200/0=1200/0 b:0/1200=0/1200", show(rep.Taraz_1("", "", no, no, SearchDocs.IntervalDocNo, where)))
        ' The fifth-month range picks only the second document for the sums, while the remainder
        ' still counts everything up to it (1200 − 200 = 1000).
        Assert.Equal("a:0/200=1000/0 b:200/0=0/1000", show(rep.Taraz_1("1403/05/01", "1403/05/31", 0, 0, SearchDocs.IntervalFDate, where)))
    End Sub

    <Fact>
    Public Sub TrialBalanceOfALevel_RollsTheLinesUpToTheirAncestorThroughThePaths()
        Dim kol = NewNode("AC_AccountTree", -1, "12")
        Dim a = NewNode("AC_AccountTree", NewNode("AC_AccountTree", kol, "121"), "1211")
        Dim b = NewNode("AC_AccountTree", kol, "122")
        NewDoc(New AC_DocH().Get_New_DocNo(), "1403/07/01", New Object() {a, 300, 0}, New Object() {b, 0, 100}, New Object() {b, 0, 200})
        ' Level 1 rolls each line up to its top-level ancestor through the path rows; Single()
        ' requires exactly one row for kol.
        Dim r = New AC_Reports().Taraz_2("", "", 0, 0, SearchDocs.DontSearch, 1, -1, " AND (RowID = " & kol & ")").Rows.Cast(Of DataRow).Single()
        ' a sits two levels below kol and b one level below; the debit of 300 and the credits of
        ' 100 and 200 both total 300, so the remainder is 0/0.
        Assert.Equal("12 1 300/300 0/0", r("AC_AccountTree_ID_C") & " " & r("AccountLevel") & " " & CLng(r("SumBed")) & "/" & CLng(r("SumBes")) & " " & CLng(r("MonBed")) & "/" & CLng(r("MonBes")))
    End Sub

    <Fact>
    Public Sub CashReceipt_AutoDoc_WritesOneBalancedPairOnTheCofferAndPersonAccounts_AndReplacesItWhenPostedAgain()
        Dim kol = NewNode("AC_AccountTree", -1, "8")
        Dim cash = NewNode("AC_AccountTree", kol, "81")
        Dim rec = NewNode("AC_AccountTree", kol, "82")
        Dim cashId As Long
        F.InTransaction(Sub(tr, cn)
                            Dim coffer = Functions.Get_UniqueIdentifier().ToString(), person = Functions.Get_UniqueIdentifier().ToString(), sheet = Functions.Get_UniqueIdentifier().ToString()
                            Assert.True(New ERP_DatabaseLayer.Treasury.TR_Coffer(tr, cn).Insert_("Box", 1, 0D, "", coffer))
                            Assert.True(New GN_Person(tr, cn).Insert_(E.GN_Fix_PersonOrCompany.Person, "p1", "Ali", "Ali", "Rezai", 1, 0D, "", -1, person))
                            Dim cofferId = CLng(Functions.Get_RowID_By_UniqueIdentifier("TR_Coffer", coffer)), personId = CLng(Functions.Get_RowID_By_UniqueIdentifier("GN_Person", person))
                            ' What the coffer and person screens' account grid saves: the account for each posting role.
                            Dim links As New AC_AccountTree_ForOtherParts(tr, cn)
                            ' Links the coffer's cash posting role to account cash, and the next
                            ' line links the person's receivable role to account rec.
                            Assert.True(links.Insert_(cofferId, GN_Fix_AC_AccountTreeType.Machin_Cash, cash))
                            Assert.True(links.Insert_(personId, GN_Fix_AC_AccountTreeType.AccountsReceivable, rec))
                            Assert.True(New ERP_DatabaseLayer.Treasury.TR_Cash(tr, cn).Insert_(TR_Fix_CashType.Cash_Receipt, personId, cofferId, 500000D, "", "1403/06/10", 125, "", -1, sheet))
                            cashId = CLng(Functions.Get_RowID_By_UniqueIdentifier("TR_Cash", sheet))
                        End Sub)
        ' Selects the automatic lines for this cash sheet, ordered by credit so that the debit
        ' line comes first.
        Dim lines = Function() F.Rows("SELECT D.AC_AccountTree_ID, D.BedTot, D.BesTot, H.AC_Fix_DocHType_ID, H.FDate, H.RowID FROM AC_DocD D INNER JOIN AC_DocH H ON H.RowID = D.AC_DocH_ID WHERE D.AC_Fix_AutoDoc_ID = " & CInt(E.AC_Fix_AutoDoc.TR_Cash_1) & " AND D.AutoDocID = " & cashId & " ORDER BY D.BesTot")
        ' Posts twice to show that a second post replaces the first rather than adding to it.
        For Each pass In {1, 2}
            F.InTransaction(Sub(tr, cn) Assert.True(New AC_AutoDoc(tr, cn).Create_AutoDoc(cashId, "1403/06/10", E.AC_Fix_AutoDoc.TR_Cash_1, E.GN_Fix_Systems.Treasury), PublicVariables.Err_.ErrDesc))
            Dim t = lines()
            Assert.Equal(2, t.Rows.Count)
            Assert.Equal({cash, 500000D, 0D}, {CLng(t.Rows(0)(0)), CDec(t.Rows(0)(1)), CDec(t.Rows(0)(2))})
            Assert.Equal({rec, 0D, 500000D}, {CLng(t.Rows(1)(0)), CDec(t.Rows(1)(1)), CDec(t.Rows(1)(2))})
            Assert.Equal(CLng(AC_Fix_DocHType.Automatic), CLng(t.Rows(0)(3)))
            Assert.Equal("1403/06/10", t.Rows(0)(4))
            ' Both lines sit under one header.
            Assert.Equal(t.Rows(0)(5), t.Rows(1)(5))
        Next
        ' Only one header exists on this date after two posts; the test assumes no other test uses
        ' this date.
        Assert.Equal(1, CInt(F.Scalar("SELECT COUNT(*) FROM AC_DocH WHERE FDate = '1403/06/10'")))

        ' A date outside the financial year posts nothing.
        F.InTransaction(Sub(tr, cn) Assert.False(New AC_AutoDoc(tr, cn).Create_AutoDoc(cashId, "1404/01/05", E.AC_Fix_AutoDoc.TR_Cash_1, E.GN_Fix_Systems.Treasury)))
        ' The date falls outside 1403, so Create_AutoDoc returns False with this message and
        ' writes no header.
        Assert.Equal("تاریخ سند در محدوده تاریخ دوره مالی نمی باشد", PublicVariables.Err_.ErrDesc)
        Assert.Equal(0, CInt(F.Scalar("SELECT COUNT(*) FROM AC_DocH WHERE FDate = '1404/01/05'")))
    End Sub

    <Fact>
    Public Sub DeletingARowInUse_ShowsTheReferenceMessage_AndKeepsTheRow()
        Dim kol = NewNode("AC_AccountTree", -1, "9")
        NewNode("AC_AccountTree", kol, "91")
        Using dlg As New Dialogs
            ' kol still has its child "91", so Delete_ refuses and shows a message instead of
            ' deleting.
            F.InTransaction(Sub(tr, cn) Assert.False(New AC_AccountTree(tr, cn).Delete_(kol)))
            ' Exactly one message, the reference message, goes through Dialogs.
            Assert.Equal({"خطا: این اطلاعات در بخش های دیگر استفاده شده است و امکان حذف آن وجود ندارد"}, dlg.Shown)
        End Using
        Assert.Equal(1, CInt(F.Scalar("SELECT COUNT(*) FROM AC_AccountTree WHERE RowID = " & kol)))
    End Sub
End Class
