' Builds the base rows that every purchase document needs once for the class, then drives each
' purchase screen as a user would and checks totals, links and postings on screen and in the
' tables. PurchaseFixture inserts rows with the database layer's Insert_ calls through Made, which
' tags each insert with a new unique identifier and reads back its RowID, and keeps the IDs in
' read-only fields and the Account dictionary. The tests reach controls by name through Find. They
' answer modal screens by registering a handler for each form type with Fill or Pick before
' pressing the button that shows the screen, and they read message boxes from a Dialogs scope. The
' fixture and the database are shared by all tests in the class, so rows are found by numbers,
' names or dates picked for that test, or as the newest match through IdOf.
Imports ERP_Common
Imports ERP_WinFormApp
Imports Janus.Windows.GridEX
Imports F = ERP.Tests.DatabaseFixture

''' <summary>
''' The main window up as the program's start brings it, with the rows that other modules' screens
''' make for the purchase documents: a warehouse with its clerk, a requesting unit, two goods that
''' can be bought (barcodes 5001, 5002; unit piece), a vendor (person type 3, code 7001) with its payable and receivable
''' accounts, a supplier (type 5, code 8001, the clerk) and the accounts the purchase postings use.
''' </summary>
Public Class PurchaseFixture
    Inherits MainWindowFixture

    ''' <summary>
    ''' These are set once, in the constructor, in the order the rows depend on each other: the
    ''' warehouse before the clerk, Piece before the goods, and the accounts before the patterns'
    ''' posting rows.
    ''' </summary>
    Public ReadOnly Warehouse, Clerk, Unit, Piece, Pen, Paper, Vendor, Supplier, InvoicePattern, ReturnPattern As Long
    ''' <summary>Last-level accounts (made on the accounting module's screens, here through the layer) by name.</summary>
    Public ReadOnly Account As New Dictionary(Of String, Long)

    Public Sub New()
        ' The warehouse type is made by a nested Made call inside the argument list, so its RowID
        ' exists before the warehouse that refers to it is inserted.
        Warehouse = Made("WH_Warehouse", Function(tr, cn, uid) New ERP_DatabaseLayer.Warehouse.WH_Warehouse(tr, cn).Insert_(
                             Made("WH_WarehouseType", Function(t, c, u) New ERP_DatabaseLayer.Warehouse.WH_WarehouseType(t, c).Insert_("Stores", "", u)), "Main store", "", uid))
        ' The clerk's person is typed into the person screen rather than inserted through the
        ' layer. The same person later becomes the supplier.
        Dim clerkPerson = Person("6001", "Hamid", "Clerk")
        Clerk = Made("WH_StockClerk", Function(tr, cn, uid) New ERP_DatabaseLayer.Warehouse.WH_StockClerk(tr, cn).Insert_(Warehouse, clerkPerson, "", uid))
        ' -1 makes Office a top-level unit of the chart.
        Unit = Made("HO_OrganizationChart", Function(tr, cn, uid) New ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart(tr, cn).Insert_(-1, "1", "Office", "", uid))
        Dim group = Made("CM_MeasureGroup", Function(tr, cn, uid) New ERP_DatabaseLayer.CommodityManagement.CM_MeasureGroup(tr, cn).Insert_("Count", "", uid))
        Piece = Made("CM_MeasureUnit", Function(tr, cn, uid) New ERP_DatabaseLayer.CommodityManagement.CM_MeasureUnit(tr, cn).Insert_(group, "Piece", "", uid))
        Dim coding = Made("CM_CodingSystems", Function(tr, cn, uid) New ERP_DatabaseLayer.CommodityManagement.CM_CodingSystems(tr, cn).Insert_("Shop", "", uid))
        ' Good passes Piece for both measure-unit arguments, so Piece must be set before the first
        ' Good call.
        Pen = Good("Pen", "5001", coding)
        Paper = Good("Paper", "5002", coding)
        Dim vendorPerson = Person("7001", "Kaveh", "Supplies")
        Vendor = Made("GN_Person_GN_Fix_PersonType", Function(tr, cn, uid) New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType(tr, cn).Insert_(vendorPerson, Enums.GN_Fix_PersonType.Vendor, "7001", "", uid))
        Supplier = Made("GN_Person_GN_Fix_PersonType", Function(tr, cn, uid) New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType(tr, cn).Insert_(clerkPerson, Enums.GN_Fix_PersonType.Supplier, "8001", "", uid))
        ' Each entry is two digits, a space and a name. "31 Payables" gives the code "31" through
        ' Substring(0, 2) and the dictionary key "Payables" through Substring(3).
        For Each a In {"31 Payables", "32 Receivables", "51 Purchases", "52 Tax", "53 Discounts", "54 Freight", "55 Deductions", "56 Returns"}
            Account(a.Substring(3)) = Made("AC_AccountTree", Function(tr, cn, uid) New ERP_DatabaseLayer.Accounting.AC_AccountTree(tr, cn).Insert_(-1, -1, a.Substring(0, 2), a.Substring(3), "", uid))
        Next
        ' The vendor's payable (4) and receivable (3) accounts in the rows its person screen made, as
        ' the person list's batch headings give them.
        InTransaction(Sub(tr, cn)
                          Dim o As New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts(tr, cn)
                          ' If Update_ returns False, the fixture fails to build, and every test
                          ' of the class fails instead of running without the vendor's accounts.
                          Assert.True(o.Update_(o.Get_RowID(4, vendorPerson), Account("Payables")))
                          Assert.True(o.Update_(o.Get_RowID(3, vendorPerson), Account("Receivables")))
                      End Sub)
        ' An invoice pattern and a return pattern with their accounts, as their screens (203100106, 107) give them.
        InvoicePattern = Made("PR_AccDocPatternType_InvoiceH", Function(tr, cn, uid) New ERP_DatabaseLayer.Purchase.PR_AccDocPatternType_InvoiceH(tr, cn).Insert_("Stationery", "", uid))
        ReturnPattern = Made("PR_AccDocPatternType_InvoiceReturnH", Function(tr, cn, uid) New ERP_DatabaseLayer.Purchase.PR_AccDocPatternType_InvoiceReturnH(tr, cn).Insert_("Stationery returns", "", uid))
        InTransaction(Sub(tr, cn)
                          Dim o As New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts(tr, cn)
                          For Each t In {12, 13, 14, 17, 18, 19}
                              ' The two arrays run in parallel, and a type's position picks its
                              ' account name: 12 gives Purchases, 13 Tax, 14 Discounts, 17
                              ' Returns, 18 Tax and 19 Discounts.
                              Dim name = {"Purchases", "Tax", "Discounts", "Returns", "Tax", "Discounts"}(Array.IndexOf({12, 13, 14, 17, 18, 19}, t))
                              ' Types below 17 go to the invoice pattern and types from 17 up go
                              ' to the return pattern. Each insert must succeed, or the fixture
                              ' fails.
                              Assert.True(o.Insert_(If(t < 17, InvoicePattern, ReturnPattern), CType(t, Enums.AC_Fix_AutoDocAccountType), Account(name)))
                          Next
                      End Sub)
    End Sub

    Private Function Good(ByVal Name As String, ByVal Barcode As String, ByVal Coding As Long) As Long
        Dim id = Made("CM_Good", Function(tr, cn, uid) New ERP_DatabaseLayer.CommodityManagement.CM_Good(tr, cn).Insert_(Name, "", "", -1, Piece, Piece, Enums.CM_Fix_GoodType1.Commodity, True, False, "", uid))
        ' The barcode row ties the good to the coding system. The line screens find a good by this
        ' barcode through their search box.
        Made("CM_GoodCodes", Function(tr, cn, uid) New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes(tr, cn).Insert_(Barcode, id, Coding, "", uid))
        Return id
    End Function

    ''' <summary>Inserts a row through the layer, as the screens of other modules make it, and returns its RowID.</summary>
    Public Shared Function Made(ByVal Table As String, ByVal Insert As Func(Of SqlClient.SqlTransaction, SqlClient.SqlConnection, String, Boolean)) As Long
        ' A new unique identifier for each row lets the RowID be read back after the insert
        ' without depending on which row is newest.
        Dim uid = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()
        ' The table name is the assertion's message, so a failed insert names the table it was
        ' meant for.
        InTransaction(Sub(tr, cn) Assert.True(Insert(tr, cn, uid), Table))
        Return ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier(Table, uid)
    End Function

    ''' <summary>A person typed into menu 900's entry screen.</summary>
    Public Shared Function Person(ByVal Code As String, ByVal First As String, ByVal Last As String) As Long
        ' The person goes through menu 900's real entry screen, so whatever that screen saves
        ' along with the person exists as well.
        Dim list = OpenMenu(Of GN_FrmSelectPerson)(900)
        NewPerson(list, Code, First, Last)
        list.Close()
        ' The RowID is read back by code. The code must be unique in GN_Person and hold no single
        ' quote, because it is spliced into the literal.
        Return CLng(Scalar("SELECT RowID FROM GN_Person WHERE RowCode = '" & Code & "'"))
    End Function
End Class

''' <summary>
''' The purchase jobs (menu 2031xx), behind the module's licence check: each screen opened by
''' Do_Functions with the main window up, then driven through its toolbar, entry screens, fields,
''' Save and message boxes; results checked on screen and in the database.
''' </summary>
Public Class PurchaseJobTests
    Implements IClassFixture(Of PurchaseFixture)

    Private ReadOnly Main As GN_FrmMainERP
    Private ReadOnly Errors As List(Of Exception)
    ''' <summary>
    ''' The class fixture. It gives the tests the IDs of the base rows and the accounts by name.
    ''' </summary>
    Private ReadOnly Db As PurchaseFixture

    Public Sub New(ByVal Fixture As PurchaseFixture)
        Db = Fixture
        Main = Fixture.Main
        Errors = Fixture.Errors
        ' As each test gets a new instance with the same fixture, errors left by an earlier test
        ' are cleared here.
        Errors.Clear()
    End Sub

#Region "A user's steps"
    Private Sub AssertNoErrors()
        Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
    End Sub

    Private Shared Sub Click(ByVal Button As Button)
        ' DoEvents after the press lets the button's handlers and any posted messages run before
        ' the next step reads the screen.
        Button.Press()
        Application.DoEvents()
    End Sub

    Private Shared Function IdOf(ByVal Table As String, ByVal Where As String) As Long
        ' MAX(RowID) picks the newest matching row, so a Where that also matches older rows still
        ' returns the one just saved. Where is spliced into the SQL as written.
        Return CLng(F.Scalar("SELECT MAX(RowID) FROM " & Table & " WHERE " & Where))
    End Function

    Private Shared Function Column(ByVal Grid As GridEX, ByVal Key As String) As List(Of String)
        ' Reads one column of every grid row as text, in grid order. A Nothing cell becomes an
        ' empty string, and an empty grid gives an empty list.
        Return Enumerable.Range(0, Grid.RowCount).Select(Function(i) Convert.ToString(Grid.GetRow(i).Cells(Key).Value)).ToList()
    End Function

    ''' <summary>Adds Person to the list of a person type (vendors 203100100, suppliers 203100101) through its New button.</summary>
    Private Shared Function AddToType(ByVal List As GN_FrmSelectPerson_PersonType, ByVal PersonID As Long, ByVal Code As String) As GN_FrmNewPerson_PersonType
        ' The screen opened by New is filled and saved. It is returned even when the save was
        ' refused, so the caller can close it.
        Dim frm = OpenedBy(Of GN_FrmNewPerson_PersonType)(List.UcGridToolBar1.btnNew)
        frm.ucfGN_Person.ID = PersonID
        frm.txtRowCode.Text = Code
        Click(frm.btnSaveAndClose)
        Return frm
    End Function

    ''' <summary>Presses a key in a box, as the keyboard does (the box's KeyDown handlers run).</summary>
    Private Shared Sub Press(ByVal Box As Control, ByVal Key As Keys)
        Shows(Box, Box.Name)
        ' OnKeyDown is protected, so it is called through reflection. That raises KeyDown on the
        ' box as a real key press would, which setting Text alone does not.
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Box, {New KeyEventArgs(Key)})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Types a document line into a line entry screen: the good's barcode and Enter in the search
    ''' box, the amount, the unit price where the screen has one; then Save and close.
    ''' </summary>
    Private Shared Sub TypeLine(ByVal Frm As Form, ByVal Barcode As String, ByVal Quantity As String, ByVal Price As Decimal)
        Dim search = Find(Of TextBox)(Frm, "txtSearchBarcode")
        search.Focus()
        search.Text = Barcode
        ' Enter in the search box runs the barcode lookup that fills the good on the line screen,
        ' before the quantity is typed.
        Press(search, Keys.Enter)
        Find(Of TextBox)(Frm, "txtQuantity").Text = Quantity
        ' A negative Price means the screen has no unit price box, as with purchase order lines.
        ' AddLine's default of -1 skips the price.
        If Price >= 0 Then Find(Of MelriRia.ucMoney)(Frm, "ucmUnitPrice").Value = Price
        Click(Find(Of Button)(Frm, "btnSaveAndClose"))
        ' A refused line leaves the screen open. Closing it here lets the modal call return so
        ' that the test goes on.
        If Not Frm.IsDisposed AndAlso Frm.Visible Then Frm.Close()
    End Sub

    ''' <summary>Clicks a document screen's add button and types a line into the modal line screen it shows.</summary>
    Private Shared Sub AddLine(Of T As Form)(ByVal Dlg As Dialogs, ByVal Add As Button, ByVal Barcode As String, ByVal Quantity As String, Optional ByVal Price As Decimal = -1)
        ' The handler is registered before Add is clicked, because the line screen is modal and
        ' the click does not return until that screen closes.
        Fill(Of T)(Dlg, Sub(f) TypeLine(f, Barcode, Quantity, Price))
        Click(Add)
        ' An entry still held for T means the click never showed that screen, so no line was
        ' typed.
        Assert.False(Dlg.Screens.ContainsKey(GetType(T)), GetType(T).Name & " was not shown")
    End Sub

    ''' <summary>
    ''' Drives the next modal screen of type T with Act once it shows; closes it if Act leaves it
    ''' open (its checks refused the input, or Act failed: the failure goes to the fixture's errors).
    ''' </summary>
    Private Shared Sub Fill(Of T As Form)(ByVal Dlg As Dialogs, ByVal Act As Action(Of T))
        ' The Finally closes the screen whatever Act does, so a refusal or an exception in Act
        ' never leaves a modal screen waiting.
        Dlg.Screens(GetType(T)) = Sub(f)
                                      Try
                                          Act(CType(f, T))
                                      Finally
                                          If Not f.IsDisposed AndAlso f.Visible Then f.Close()
                                      End Try
                                  End Sub
    End Sub

    ''' <summary>
    ''' Answers the next modal screen of type T: its search button where the list starts empty, the
    ''' grid's row whose RowID is ID, then its select button.
    ''' </summary>
    Private Shared Sub Pick(Of T As Form)(ByVal Dlg As Dialogs, ByVal ID As Long)
        Fill(Of T)(Dlg, Sub(f)
                            Dim grid = Find(Of GridEX)(f, "GridEX1")
                            ' Some choosers open with an empty grid until a search is run. A grid
                            ' that already has rows is left as it is.
                            If grid.RowCount = 0 Then Click(Find(Of MelriRia.ucWhereBuilder)(f, "ucWhere1").btnSearch)
                            SelectRow(grid, "RowID", ID)
                            Click(Find(Of Button)(f, "btnSelect"))
                        End Sub)
    End Sub

    ''' <summary>Picks the vendor and the supplier through the document's two person buttons.</summary>
    Private Sub PickVendorAndSupplier(ByVal Dlg As Dialogs, ByVal Frm As Form)
        Pick(Of GN_FrmReturnPerson_PersonType)(Dlg, Db.Vendor)
        ' The handler is already registered when the vendor button is clicked, so the chooser it
        ' opens is answered with the fixture's vendor.
        Click(Find(Of Button)(Frm, "btnSelect_GN_Person_GN_Fix_PersonType_Vendor"))
        AssertNoErrors()
        ' Screens with no supplier button stop after the vendor. The check asks for that control's
        ' property the same way Find reads controls.
        If Frm.GetType().GetProperty("btnSelect_GN_Person_GN_Fix_PersonType_Supplier", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public) Is Nothing Then Return
        Pick(Of GN_FrmReturnPerson_PersonType)(Dlg, Db.Supplier)
        Click(Find(Of Button)(Frm, "btnSelect_GN_Person_GN_Fix_PersonType_Supplier"))
        AssertNoErrors()
    End Sub

    ''' <summary>Gives a percent in the percent-or-amount screen that Button opens (a document's or a line's discount or tax).</summary>
    Private Shared Sub Percent(ByVal Dlg As Dialogs, ByVal Button As Button, ByVal Value As String)
        Fill(Of GN_FrmReturnPercentOrTot)(Dlg, Sub(frm)
                                                   ' The percent option is chosen before the value is
                                                   ' typed, so the screen takes the value as a percent
                                                   ' of its base and not as an amount.
                                                   frm.optPercent.Checked = True
                                                   frm.txtPercent.Text = Value
                                                   Click(frm.btnSaveAndClose)
                                               End Sub)
        Click(Button)
        ' As in AddLine, an entry still held for the percent screen means the button never showed
        ' it.
        Assert.False(Dlg.Screens.ContainsKey(GetType(GN_FrmReturnPercentOrTot)), "the percent screen was not shown")
    End Sub

    Private Shared Function Money(ByVal Box As TextBox) As Decimal
        Return CDec(Box.Text)
    End Function

    ''' <summary>A purchase order of the fixture's vendor made through the layer: Quantity pens, number DocNo.</summary>
    Private Function MadeOrder(ByVal DocNo As Long, ByVal Quantity As Decimal) As Long
        ' The order line takes no price, so the pre-invoice made from this order has to price it.
        Dim h = PurchaseFixture.Made("PR_PurchaseOrderH", Function(tr, cn, uid) New ERP_DatabaseLayer.Purchase.PR_PurchaseOrderH(tr, cn).Insert_(Db.Vendor, Db.Supplier, DocNo, "1404/02/01", "", "", uid))
        PurchaseFixture.Made("PR_PurchaseOrderD", Function(tr, cn, uid) New ERP_DatabaseLayer.Purchase.PR_PurchaseOrderD(tr, cn).Insert_(h, Db.Pen, -1, Db.Piece, -1, Quantity, "", uid))
        Return h
    End Function

    ''' <summary>A pre-invoice made through the layer: Quantity pens at Price.</summary>
    Private Function MadePreInvoice(ByVal DocNo As Long, ByVal Quantity As Decimal, ByVal Price As Decimal) As Long
        ' The line carries Quantity and Price. In the list test, 6 pens at 2,500 give the 15,000
        ' payable shown there.
        Dim h = PurchaseFixture.Made("PR_BeforeInvoiceH", Function(tr, cn, uid) New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceH(tr, cn).Insert_(Db.Vendor, Db.Supplier, 10, "1404/02/11", DocNo, "1404/02/01", "", "", uid))
        PurchaseFixture.Made("PR_BeforeInvoiceD", Function(tr, cn, uid) New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceD(tr, cn).Insert_(h, Db.Pen, -1, Db.Piece, -1, 2, 2, 0, 0, 0, 0, Quantity, Price, "", uid))
        Return h
    End Function
#End Region

#Region "Base data"
    <Theory>
    <InlineData(203100100L, 3L)>
    <InlineData(203100101L, 5L)>
    Public Sub PersonTypeList_AddsAPersonWithItsCode_RefusesAnEmptyCode_EditsAndDeletes(ByVal Code As Long, ByVal PersonType As Long)
        ' Each person's code is the menu code followed by 1 or 2, so the two theory rows never
        ' share a person.
        Dim p1 = PurchaseFixture.Person(Code & "1", "Ali", "Vendor" & PersonType)
        Dim p2 = PurchaseFixture.Person(Code & "2", "Mina", "Vendor" & PersonType)
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of GN_FrmSelectPerson_PersonType)(Code)
            list.cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndex = 0
            ' An empty code is refused with one message and leaves the screen open. The screen is
            ' closed and the messages cleared before the valid adds.
            Dim frm = AddToType(list, p1, "")
            Assert.Equal({"خطا: کد را وارد کنید"}, dlg.Shown)
            frm.Close()
            dlg.Shown.Clear()
            AddToType(list, p1, "11")
            AddToType(list, p2, "12")
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Assert.Equal(2L, CLng(F.Scalar("SELECT COUNT(*) FROM GN_Person_GN_Fix_PersonType WHERE GN_Fix_PersonType_ID = " & PersonType & " AND GN_Person_ID IN (" & p1 & "," & p2 & ")")))
            ' Only the two-character codes are kept, because persons from the fixture and from
            ' other tests share the list.
            Assert.Equal({"11", "12"}, Column(list.GridEX1, "RowCode").Where(Function(c) c.Length = 2).OrderBy(Function(c) c).ToArray())

            SelectRow(list.GridEX1, "RowCode", "12")
            Dim edit = OpenedBy(Of GN_FrmNewPerson_PersonType)(list.UcGridToolBar1.btnEdit)
            ' The edit screen is loaded with p2 as its chosen person. ReturnId is compared as a
            ' Double, hence the CDbl.
            Assert.Equal(CDbl(p2), edit.ucfGN_Person.ReturnId)
            edit.txtRowCode.Text = "13"
            Click(edit.btnSaveAndClose)
            Assert.Contains("13", Column(list.GridEX1, "RowCode"))

            SelectRow(list.GridEX1, "RowCode", "13")
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            AssertNoErrors()
            ' After the delete only "11" is left among the short codes, and p2 has no person-type
            ' row at all.
            Assert.Equal({"11"}, Column(list.GridEX1, "RowCode").Where(Function(c) c.Length = 2).ToArray())
            Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM GN_Person_GN_Fix_PersonType WHERE GN_Person_ID = " & p2)))
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub PreInvoiceList_ShowsTheCaptionsItsCodeGives_AmountsWithoutDecimals_NoIDs_203101106()
        Dim pre = MadePreInvoice(906, 6, 2500)
        Dim list = OpenMenu(Of PR_FrmSelectBeforeInvoiceH)(203101106)
        SelectRow(list.GridEX1, "RowID", pre)
        ' The Janus grid holds an inner DataGridView. Its visible columns are read by caption,
        ' each with the formatted value of the current row, which is what the user sees.
        Dim inner = list.GridEX1.Controls.OfType(Of DataGridView)().Single()
        Dim shown = inner.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).ToDictionary(Function(c) c.HeaderText, Function(c) inner.Rows(list.GridEX1.CurrentRow.RowIndex).Cells(c.Index).FormattedValue)
        ' The payable total, 6 × 2,500 = 15,000, is shown with a group separator and no decimals.
        Assert.Equal({"906", "7001", "Kaveh Supplies", "8001", "15,000"}, {shown("شماره"), shown("کد فروشنده"), shown("نام فروشنده"), shown("کد کارپرداز"), shown("مبلغ قابل پرداخت فاکتور")})
        Assert.DoesNotContain("RowID", shown.Keys)
        Assert.DoesNotContain("GN_Company_ID", shown.Keys)
        list.Close()
    End Sub

    ''' <summary>Runs a menu code as the tree does and returns the one screen it opened.</summary>
    Private Shared Function Opened(ByVal Code As Long) As Form
        ' Forms already open are set aside first. Assert.Single then fails if the menu code opened
        ' no screen or opened more than one.
        Dim before = Application.OpenForms.Cast(Of Form)().ToList()
        ERP_WinFormApp.General.GN_MenuClickEvent.Do_Functions(Code)
        Application.DoEvents()
        Return Assert.Single(Application.OpenForms.Cast(Of Form)().Except(before))
    End Function

    Private Shared Function Find(Of T As Control)(ByVal Frm As Form, ByVal Name As String) As T
        ' A control is read through the form type's property of that name, public or not. An
        ' unknown name makes GetProperty return Nothing, and the GetValue call then fails.
        Return CType(Frm.GetType().GetProperty(Name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).GetValue(Frm), T)
    End Function

    ''' <summary>Types a name into the entry screen that the list's toolbar button shows and saves it.</summary>
    Private Shared Sub TypeName(ByVal List As Form, ByVal Button As Func(Of MelriRia.ucGridToolBar, DevComponents.DotNetBar.ButtonItem), ByVal Name As String)
        Dim before = Application.OpenForms.Cast(Of Form)().ToList()
        ' Button picks New or Edit from the list's toolbar, so the same helper serves both adding
        ' and renaming.
        Button(Find(Of MelriRia.ucGridToolBar)(List, "UcGridToolBar1")).Press()
        Application.DoEvents()
        Dim frm = Assert.Single(Application.OpenForms.Cast(Of Form)().Except(before))
        Find(Of TextBox)(frm, "txtRowName").Text = Name
        Click(Find(Of Button)(frm, "btnSaveAndClose"))
        ' A refused save leaves the entry screen open, and it is closed here so that the next step
        ' starts clean.
        If Not frm.IsDisposed Then frm.Close()
    End Sub

    <Theory>
    <InlineData(203100102L, "PR_InvoiceIncreaseType", "", "خطا: نوع اضافات فاکتور خرید را وارد کنید")>
    <InlineData(203100103L, "PR_InvoiceDecreaseType", "", "خطا: نوع کسورات فاکتور خرید را وارد کنید")>
    <InlineData(203100104L, "GN_PersonCategoryType", " AND GN_Fix_PersonType_ID = 3", "خطا: نوع طبقه بندی را وارد کنید")>
    <InlineData(203100105L, "GN_PersonCategoryType", " AND GN_Fix_PersonType_ID = 5", "خطا: نوع طبقه بندی را وارد کنید")>
    <InlineData(203100106L, "PR_AccDocPatternType_InvoiceH", "", "خطا: نوع فاکتور خرید را وارد کنید")>
    <InlineData(203100107L, "PR_AccDocPatternType_InvoiceReturnH", "", "خطا: نوع فاکتور برگشت از خرید را وارد کنید")>
    Public Sub NamedTypeList_AddsEditsAndDeletes_RefusingAnEmptyOrRepeatedName(ByVal Code As Long, ByVal Table As String, ByVal Where As String, ByVal Refusal As String)
        ' The New button is held as a delegate because TypeName takes the toolbar button to press.
        Dim NewButton As Func(Of MelriRia.ucGridToolBar, DevComponents.DotNetBar.ButtonItem) = Function(b) b.btnNew
        Using dlg As New Dialogs(Main)
            Dim list = Opened(Code)
            Dim grid = Find(Of GridEX)(list, "GridEX1")
            TypeName(list, NewButton, "")
            Assert.Equal({Refusal}, dlg.Shown)
            dlg.Shown.Clear()
            TypeName(list, NewButton, "Freight " & Code)
            TypeName(list, NewButton, "Insurance " & Code)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            ' The LIKE keeps names ending in a space and the menu code, such as "Freight
            ' 203100102". Where narrows the shared GN_PersonCategoryType table to the theory row's
            ' person type, 3 or 5.
            Assert.Equal(2L, CLng(F.Scalar("SELECT COUNT(*) FROM " & Table & " WHERE RowName LIKE N'% " & Code & "'" & Where)))
            Assert.Contains("Insurance " & Code, Column(grid, "RowName"))

            SelectRow(grid, "RowName", "Insurance " & Code)
            ' Edit renames Insurance to Customs in place, so exactly one Customs row exists. A New
            ' with that name is then refused as a repeat.
            TypeName(list, Function(b) b.btnEdit, "Customs " & Code)
            Assert.Empty(dlg.Shown)
            Assert.Equal(1L, CLng(F.Scalar("SELECT COUNT(*) FROM " & Table & " WHERE RowName = N'Customs " & Code & "'" & Where)))
            TypeName(list, NewButton, "Customs " & Code)
            Assert.Equal({"خطا: نام تکراری می باشد"}, dlg.Shown)
            dlg.Shown.Clear()

            SelectRow(grid, "RowName", "Customs " & Code)
            Find(Of MelriRia.ucGridToolBar)(list, "UcGridToolBar1").btnDelete.Press()
            Application.DoEvents()
            AssertNoErrors()
            Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM " & Table & " WHERE RowName = N'Customs " & Code & "'")))
            ' Of this code's names only Freight is left, because Insurance became Customs and
            ' Customs was then deleted.
            Assert.Equal({"Freight " & Code}, Column(grid, "RowName").Where(Function(n) n.EndsWith(" " & Code)).ToArray())
            list.Close()
        End Using
    End Sub

    ''' <summary>A name with an underscore is its own name: a name it would match as a pattern is no repeat of it.</summary>
    <Theory>
    <InlineData(203100102L, "PR_InvoiceIncreaseType")>
    <InlineData(203100103L, "PR_InvoiceDecreaseType")>
    <InlineData(203100106L, "PR_AccDocPatternType_InvoiceH")>
    <InlineData(203100107L, "PR_AccDocPatternType_InvoiceReturnH")>
    Public Sub NamedTypeList_TakesANameWithAnUnderscore_BesideANameItWouldMatchAsAPattern(ByVal Code As Long, ByVal Table As String)
        Using dlg As New Dialogs(Main)
            Dim list = Opened(Code)
            TypeName(list, Function(b) b.btnNew, "Port fee/" & Code)
            ' As a LIKE pattern, "Port_fee/…" would match "Port fee/…". The save must still give
            ' no message and exactly one row with that exact name.
            TypeName(list, Function(b) b.btnNew, "Port_fee/" & Code)
            list.Close()
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Assert.Equal(1L, CLng(F.Scalar("SELECT COUNT(*) FROM " & Table & " WHERE RowName = N'Port_fee/" & Code & "'")))
        End Using
    End Sub

    ''' <summary>
    ''' Adds a type through its list's New button (203100102, 103, 106, 107): its name, then in the
    ''' entry screen's posting-account grid each type row's account through the row's chooser
    ''' (Accounts names the account of each posting type); returns the new row's RowID.
    ''' </summary>
    Private Function TypeWithAccounts(ByVal Dlg As Dialogs, ByVal Code As Long, ByVal Table As String, ByVal Name As String, ByVal Accounts As Dictionary(Of Long, String)) As Long
        Dim list = Opened(Code)
        Dim before = Application.OpenForms.Cast(Of Form)().ToList()
        Find(Of MelriRia.ucGridToolBar)(list, "UcGridToolBar1").btnNew.Press()
        Application.DoEvents()
        Dim frm = Assert.Single(Application.OpenForms.Cast(Of Form)().Except(before))
        Find(Of TextBox)(frm, "txtRowName").Text = Name
        Dim types = Find(Of AC_ucAccountTreeForOtherParts)(frm, "AC_ucAccountTreeForOtherParts1").GridEX1
        ' The posting grid must list exactly the posting types named in Accounts. The RowIDs are
        ' sorted on both sides before they are compared.
        Assert.Equal(Accounts.Keys.OrderBy(Function(k) k).ToArray(), Column(types, "RowID").Select(Function(v) CLng(v)).OrderBy(Function(k) k).ToArray())
        For r = 0 To types.RowCount - 1
            ' MoveTo makes row r current, so the chooser cell clicked next belongs to that row.
            types.MoveTo(r)
            Dim account = Db.Account(Accounts(CLng(types.GetRow(r).Cells("RowID").Value)))
            ' A new handler is registered for each row before its cell is clicked. It selects that
            ' row's account by RowID in the last-level account chooser.
            Fill(Of AC_FrmReturnAccountLastLevel)(Dlg, Sub(sel)
                                                          SelectRow(sel.GridEX1, "RowID", account)
                                                          Click(sel.btnSelect)
                                                      End Sub)
            ClickCell(types, "btnAC_AccountTree_ID")
        Next
        Click(Find(Of Button)(frm, "btnSaveAndClose"))
        list.Close()
        AssertNoErrors()
        ' The newest row with this name is returned, so earlier rows of the same name do not get
        ' in the way.
        Return IdOf(Table, "RowName = N'" & Name & "'")
    End Function

    <Theory>
    <InlineData(203100102L, "PR_InvoiceIncreaseType", "15 Freight, 20 Freight")>
    <InlineData(203100103L, "PR_InvoiceDecreaseType", "16 Deductions, 21 Deductions")>
    <InlineData(203100106L, "PR_AccDocPatternType_InvoiceH", "12 Purchases, 13 Tax, 14 Discounts")>
    <InlineData(203100107L, "PR_AccDocPatternType_InvoiceReturnH", "17 Returns, 18 Tax, 19 Discounts")>
    Public Sub TypeWithPostingAccounts_SavesAnAccountForEachPostingTypeOfItsCategory(ByVal Code As Long, ByVal Table As String, ByVal Accounts As String)
        ' "15 Freight, 20 Freight" is split at the commas and then at the space, giving {15:
        ' "Freight", 20: "Freight"}.
        Dim map = Accounts.Split(","c).Select(Function(a) a.Trim().Split(" "c)).ToDictionary(Function(a) CLng(a(0)), Function(a) a(1))
        Using dlg As New Dialogs(Main)
            Dim id = TypeWithAccounts(dlg, Code, Table, "Headings-" & Code, map)
            Assert.Empty(dlg.Shown)
            Dim saved = F.Rows("SELECT AC_Fix_AutoDocAccountType_ID, AC_AccountTree_ID FROM AC_AccountTree_ForOtherParts WHERE OtherParts_RowID = " & id & " AND AC_Fix_AutoDocAccountType_ID IN (" & String.Join(",", map.Keys) & ") ORDER BY AC_Fix_AutoDocAccountType_ID")
            ' Both sides are flattened into type and account ID pairs in type order, such as 15,
            ' Freight's ID, 20, Freight's ID, so a missing or wrong account shows as a mismatch at
            ' its position.
            Assert.Equal(map.OrderBy(Function(kv) kv.Key).SelectMany(Function(kv) {kv.Key, Db.Account(kv.Value)}).ToArray(),
                         saved.Rows.Cast(Of DataRow)().SelectMany(Function(r) {CLng(r(0)), CLng(r(1))}).ToArray())
        End Using
    End Sub
#End Region

#Region "Documents"
    <Fact>
    Public Sub Menu203101100_RequestForPurchase_HeaderAndLines_ListedAndAccepted()
        Using dlg As New Dialogs(Main)
            Dim frm = OpenMenu(Of PR_FrmNewRequestForPurchaseH)(203101100)
            ' Saving with no warehouse chosen is refused with a single message before anything is
            ' written.
            Click(frm.btnSaveHeader)
            Assert.Equal({"خطا: انبار را انتخاب کنید"}, dlg.Shown)
            dlg.Shown.Clear()
            frm.ucfWH_Warehouse.ID = Db.Warehouse
            frm.cboWH_StockClerk.SelectedValue = Db.Clerk
            frm.ucfHO_OrganizationChart.ID = Db.Unit
            frm.txtRowDesc.Text = "Office supplies"
            ' The number the screen proposes is kept, so it can be compared with the saved header
            ' and used later for the number search.
            Dim docNo = frm.txtDocNo.Text
            Click(frm.btnSaveHeader)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            ' The last row returned is taken as the header just saved. Columns 2 to 4 hold its
            ' warehouse, clerk and unit.
            Dim header = F.Rows("SELECT RowID, DocNo, WH_Warehouse_ID, WH_StockClerk_ID, HO_OrganizationChart_ID FROM PR_RequestForPurchaseH").Rows.Cast(Of DataRow)().Last()
            Assert.Equal(docNo, header("DocNo").ToString())
            Assert.Equal({Db.Warehouse, Db.Clerk, Db.Unit}, {CLng(header(2)), CLng(header(3)), CLng(header(4))})
            Assert.True(frm.PanelDetail.Enabled, "the lines stay closed after the header is saved")

            AddLine(Of PR_FrmNewRequestForPurchaseD)(dlg, frm.btnAdd, "5001", "10", 2000)
            ' A quantity of 0 is refused. Fill closes the line screen, so no paper line is saved
            ' by this call.
            AddLine(Of PR_FrmNewRequestForPurchaseD)(dlg, frm.btnAdd, "5002", "0", 500)
            Assert.Equal({"خطا: مقدار صحیح نمی باشد"}, dlg.Shown)
            dlg.Shown.Clear()
            AddLine(Of PR_FrmNewRequestForPurchaseD)(dlg, frm.btnAdd, "5002", "4", 500)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Assert.Equal({"Paper", "Pen"}, Column(frm.GridEX1, "CM_Good_ID_N").OrderBy(Function(n) n).ToArray())
            Dim lines = F.Rows("SELECT CM_Good_ID, CM_MeasureUnit_ID, Quantity, UnitPrice, TotalPrice FROM PR_RequestForPurchaseD WHERE PR_RequestForPurchaseH_ID = " & CLng(header(0)) & " ORDER BY RowID")
            Assert.Equal(2, lines.Rows.Count)
            ' The pen's line reads back as good, unit, 10, 2,000 and a total of 20,000 (10 ×
            ' 2,000). The paper's total is 4 × 500 = 2,000.
            Assert.Equal({CDec(Db.Pen), CDec(Db.Piece), 10D, 2000D, 20000D}, lines.Rows(0).ItemArray.Select(Function(v) CDec(v)).ToArray())
            Assert.Equal(2000D, CDec(lines.Rows(1)("TotalPrice")))
            frm.Close()

            ' The request list (203101101) shows it with its count of lines.
            Dim list = OpenMenu(Of PR_FrmSelectRequestForPurchaseH)(203101101)
            SelectRow(list.GridEX1, "RowID", CLng(header(0)))
            ' Count_DocD counts the request's lines, here the pen's and the paper's.
            Assert.Equal(2, CInt(list.GridEX1.CurrentRow.Cells("Count_DocD").Value))
            Attach(dlg, list.btnGN_Appendix, "Quotation")
            list.Close()

            ' Acceptance (203101102): the pen's line is accepted in full, the paper's refused.
            Dim accept = OpenMenu(Of PR_FrmNewRequestForPurchaseD_Accept)(203101102)
            Assert.Equal("معاملات جزئی", accept.cboPR_Fix_PurchaseType.Text)
            ' The number range runs from docNo to docNo, so only this request's lines are listed.
            Search(accept, False, docNo, docNo)
            Assert.Equal(2, accept.GridEX1.RowCount)
            ' A line's مشاهده ضمائم shows its request's attachment.
            SelectRow(accept.GridEX1, "CM_Good_ID_N", "Pen")
            Dim attachments = OpenedBy(Of GN_FrmSelectAppendix)(accept.btnGN_Appendix)
            Assert.Equal(1, attachments.GridEX1.RowCount)
            attachments.Close()
            ' The large purchases' band (over 1,000,000,000) holds neither line.
            accept.cboPR_Fix_PurchaseType.SelectedValue = 3L
            Click(accept.ucWhere1.btnSearch)
            Assert.Equal(0, accept.GridEX1.RowCount)
            accept.chkFilter_PR_Fix_PurchaseType.Checked = False
            Click(accept.ucWhere1.btnSearch)
            Assert.Equal(2, accept.GridEX1.RowCount)
            SelectRow(accept.GridEX1, "CM_Good_ID_N", "Pen")
            ' The pen's line is accepted for its full 10, and the paper's line is marked as not
            ' accepted.
            accept.btnUpdate_QuantityAccepted_2.Press()
            Application.DoEvents()
            SelectRow(accept.GridEX1, "CM_Good_ID_N", "Paper")
            accept.btnUpdate_NotAccepted.Press()
            Application.DoEvents()
            AssertNoErrors()
            Assert.Equal(10D, CDec(F.Scalar("SELECT QuantityAccepted FROM PR_RequestForPurchaseD WHERE CM_Good_ID = " & Db.Pen & " AND PR_RequestForPurchaseH_ID = " & CLng(header(0)))))
            Assert.Equal(1L, CLng(F.Scalar("SELECT COUNT(*) FROM PR_RequestForPurchaseD WHERE NotAccepted = 1 AND CM_Good_ID = " & Db.Paper & " AND PR_RequestForPurchaseH_ID = " & CLng(header(0)))))
            ' With both lines decided, the acceptance grid has nothing left to show.
            Assert.Equal(0, accept.GridEX1.RowCount)
            accept.Close()

            ' A request whose lines were decided is not deleted; one not yet looked at is.
            Dim fresh = MadeDocument(0, 990, "1404/01/15", 1, 1)
            list = OpenMenu(Of PR_FrmSelectRequestForPurchaseH)(203101101)
            ' Each of the two decisions showed one update message, and both are still in the
            ' scope's list because it was not cleared after them.
            Assert.Equal(2, dlg.Shown.Where(Function(m) m = "توجه: تعداد 1 رکورد بروزرسانی گردید ").Count())
            dlg.Shown.Clear()
            SelectRow(list.GridEX1, "RowID", CLng(header(0)))
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            ' The request has decided lines, so its delete gives a single refusal and the row
            ' stays.
            Assert.StartsWith("خطا: برخی از اقلام این درخواست توسط واحد تدارکات بررسی شده", Assert.Single(dlg.Shown))
            dlg.Shown.Clear()
            SelectRow(list.GridEX1, "RowID", fresh)
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            AssertNoErrors()
            Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM PR_RequestForPurchaseH WHERE RowID = " & fresh)))
            Assert.Equal(1L, CLng(F.Scalar("SELECT COUNT(*) FROM PR_RequestForPurchaseH WHERE RowID = " & CLng(header(0)))))
            ' The deleted request no longer appears in the refreshed list.
            Assert.DoesNotContain(fresh.ToString(), Column(list.GridEX1, "RowID"))
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Menu203101103_PurchaseOrder_TakesAnAcceptedRequestAndATypedLine()
        ' An accepted request line (acceptance is the job above): 4 papers.
        Dim rh = PurchaseFixture.Made("PR_RequestForPurchaseH", Function(tr, cn, uid) New ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseH(tr, cn).Insert_(Db.Warehouse, Db.Clerk, Db.Unit, 901, "1404/01/20", "", uid))
        ' The request line is made through the layer and accepted for all 4 papers, so the batch
        ' screen offers it.
        Dim rd = PurchaseFixture.Made("PR_RequestForPurchaseD", Function(tr, cn, uid) New ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseD(tr, cn).Insert_(rh, Db.Paper, -1, Db.Piece, -1, 4, 500, "", uid))
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseD(tr, cn).Update_QuantityAccepted(rd, 4)))
        Using dlg As New Dialogs(Main)
            Dim frm = OpenMenu(Of PR_FrmNewPurchaseOrderH)(203101103)
            Click(frm.btnSaveHeader)
            ' A header with no vendor is refused with a single message.
            Assert.Equal({"خطا: فروشنده را انتخاب کنید"}, dlg.Shown)
            dlg.Shown.Clear()
            PickVendorAndSupplier(dlg, frm)
            Assert.Equal("7001", frm.txtGN_Person_GN_Fix_PersonType_RowCode_Vendor.Text)
            frm.txtConditions.Text = "Delivery in a week"
            Click(frm.btnSaveHeader)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Dim po = IdOf("PR_PurchaseOrderH", "GN_Person_GN_Fix_PersonType_ID_Vendor = " & Db.Vendor & " AND Conditions = N'Delivery in a week'")

            AddLine(Of PR_FrmNewPurchaseOrderD)(dlg, frm.btnAdd, "5001", "5")
            ' The batch screen is answered by selecting the accepted request line and saving it,
            ' which adds one order line.
            Fill(Of PR_FrmNewRequestForPurchaseD_Batch_PO)(dlg, Sub(batch)
                                                                    SelectRow(batch.GridEX1, "RowID", rd)
                                                                    Click(batch.btnSave)
                                                                End Sub)
            Click(frm.btnAdd_Batch)
            Assert.Equal("توجه: تعداد 1 رکورد اضافه گردید ", dlg.Shown.Last())
            dlg.Shown.Clear()
            AssertNoErrors()
            Assert.Equal({"Paper", "Pen"}, Column(frm.GridEX1, "CM_Good_ID_N").OrderBy(Function(n) n).ToArray())
            Dim lines = F.Rows("SELECT CM_Good_ID, Quantity FROM PR_PurchaseOrderD WHERE PR_PurchaseOrderH_ID = " & po & " ORDER BY RowID")
            ' The typed pen line keeps its 5, and the paper line takes the 4 accepted on the
            ' request.
            Assert.Equal({CDec(Db.Pen), 5D, CDec(Db.Paper), 4D}, lines.Rows.Cast(Of DataRow)().SelectMany(Function(r) r.ItemArray).Select(Function(v) CDec(v)).ToArray())
            ' The order's paper line names the request line it came from; the request leaves the batch list.
            Assert.Equal(rd, CLng(F.Scalar("SELECT PR_RequestForPurchaseD_ID FROM PR_POD_PR_RFPD WHERE PR_PurchaseOrderD_ID = (SELECT MAX(RowID) FROM PR_PurchaseOrderD WHERE PR_PurchaseOrderH_ID = " & po & ")")))
            SelectRow(frm.GridEX1, "CM_Good_ID_N", "Paper")
            frm.Fill_Grid_3()
            Assert.Equal(1, frm.GridEX3.RowCount)
            frm.Close()

            Dim list = OpenMenu(Of PR_FrmSelectPurchaseOrderH)(203101104)
            SelectRow(list.GridEX1, "RowID", po)
            ' The list shows the vendor's name as stored for the person.
            Assert.Equal("Kaveh Supplies", list.GridEX1.CurrentRow.Cells("GN_Person_ID_Vendor_N").Value)
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Menu203101105_PreInvoice_TakesAPurchaseOrder_PricesDiscountsAndTaxesItsLines_WithIncreaseAndDecrease()
        Dim order = MadeOrder(902, 10)
        Using dlg As New Dialogs(Main)
            ' Both types are added through their screens with their posting accounts, so their
            ' RowIDs can be chosen on the increase and decrease screens.
            Dim freight = TypeWithAccounts(dlg, 203100102, "PR_InvoiceIncreaseType", "Quoted freight", New Dictionary(Of Long, String) From {{15, "Freight"}, {20, "Freight"}})
            Dim damage = TypeWithAccounts(dlg, 203100103, "PR_InvoiceDecreaseType", "Quoted rebate", New Dictionary(Of Long, String) From {{16, "Deductions"}, {21, "Deductions"}})
            Dim frm = OpenMenu(Of PR_FrmNewBeforeInvoiceH)(203101105)
            PickVendorAndSupplier(dlg, frm)
            frm.ucFDate.Value = "1404/03/01"
            ' An empty number of expiration days is refused when the header is saved.
            frm.txtExpirationDays.Text = ""
            Click(frm.btnSaveHeader)
            Assert.Equal({"خطا: مهلت اعتبار را وارد کنید"}, dlg.Shown)
            dlg.Shown.Clear()
            frm.txtExpirationDays.Text = "15"
            ' The expiration date is the document date plus the 15 days, filled in as soon as the
            ' days are typed.
            Assert.Equal("1404/03/16", frm.txtExpirationDate.Text)
            Click(frm.btnSaveHeader)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Dim pre = IdOf("PR_BeforeInvoiceH", "ExpirationDays = 15")

            ' The order's line comes over without a price; the user prices it and adds a line of papers.
            Pick(Of PR_FrmReturnPurchaseOrderH_ForBeforeInvoiceH)(dlg, order)
            Click(frm.btnSelectPR_PurchaseOrderH)
            Assert.Empty(dlg.Shown)
            Assert.Equal(order, CLng(F.Scalar("SELECT PR_PurchaseOrderH_ID FROM PR_BeforeInvoiceH WHERE RowID = " & pre)))
            ' The order's single line of pens comes over to the pre-invoice.
            Assert.Equal(1, frm.GridEX1.RowCount)
            ' Registered before Edit is clicked. The line screen shows the order's 10, gets a unit
            ' price of 3,000 and a 10% line discount through the percent screen nested inside it.
            Fill(Of PR_FrmNewBeforeInvoiceD)(dlg, Sub(line)
                                                      Assert.Equal(10D, CDec(line.txtQuantity.Text))
                                                      line.ucmUnitPrice.Value = 3000
                                                      Percent(dlg, line.btnDiscount, "10")
                                                      Click(line.btnSaveAndClose)
                                                  End Sub)
            SelectRow(frm.GridEX1, "CM_Good_ID_N", "Pen")
            Click(frm.btnEdit)
            AssertNoErrors()
            AddLine(Of PR_FrmNewBeforeInvoiceD)(dlg, frm.btnAdd, "5002", "20", 500)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            ' pens 10 x 3,000 less 10% = 27,000; papers 20 x 500 = 10,000
            Assert.Equal(40000D, Money(frm.txtSumItemTot))
            ' The item total of 40,000 is before line discounts (30,000 + 10,000). The 3,000 taken
            ' off the pens is held separately here.
            Assert.Equal(3000D, Money(frm.txtSumDiscountItemTot))
            ' a tax of 9% on the whole (40,000) and a discount of 5% on it
            Percent(dlg, frm.btnTax, "9")
            Percent(dlg, frm.btnDiscount, "5")
            Assert.Equal(3600D, Money(frm.txtTaxTot))
            Assert.Equal(2000D, Money(frm.txtDiscountTot))
            ' 40,000 − 3,000 + 3,600 − 2,000 gives a payable of 38,600 before increases and
            ' decreases.
            Assert.Equal(40000D - 3000D + 3600D - 2000D, Money(frm.txtPayableTot))
            ' Freight of 1,000 quoted on top, a rebate of 400 off in two amounts saved one after the other.
            Fill(Of PR_FrmNewBeforeInvoiceIncrease)(dlg, Sub(inc)
                                                             inc.ucfPR_InvoiceIncreaseType.ID = freight
                                                             inc.optTot.Checked = True
                                                             inc.ucmIncreaseTot.Value = 1000
                                                             Click(inc.btnSaveHeader)
                                                         End Sub)
            Click(frm.btnSumInvoiceIncrease)
            ' Two decreases, 100 and then 300, are saved one after the other in the same screen
            ' and add up to 400.
            Fill(Of PR_FrmNewBeforeInvoiceDecrease)(dlg, Sub(dec)
                                                             dec.ucfPR_InvoiceDecreaseType.ID = damage
                                                             dec.optTot.Checked = True
                                                             dec.ucmDecreaseTot.Value = 100
                                                             Click(dec.btnSaveHeader)
                                                             dec.ucfPR_InvoiceDecreaseType.ID = damage
                                                             dec.ucmDecreaseTot.Value = 300
                                                             Click(dec.btnSaveHeader)
                                                         End Sub)
            Click(frm.btnSumInvoiceDecrease)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Assert.Equal(1000D, Money(frm.txtSumInvoiceIncreaseTot))
            Assert.Equal(400D, Money(frm.txtSumInvoiceDecreaseTot))
            ' 38,600 + 1,000 − 400 = 39,200, and the saved header's PayableTot must hold the same
            ' figure.
            Assert.Equal(38600D + 1000D - 400D, Money(frm.txtPayableTot))
            Assert.Equal(39200D, CDec(F.Scalar("SELECT PayableTot FROM PR_BeforeInvoiceH WHERE RowID = " & pre)))
            frm.Close()

            Dim list = OpenMenu(Of PR_FrmSelectBeforeInvoiceH)(203101106)
            SelectRow(list.GridEX1, "RowID", pre)
            Assert.Equal(39200D, CDec(list.GridEX1.CurrentRow.Cells("PayableTot").Value))
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Menu203101106_PreInvoiceAttachment_StaysWhenTheSalePreInvoiceOfItsRowIDIsDeleted()
        ' A purchase and a sale pre-invoice with one RowID (the vendor also buys), each given an attachment from its list.
        Dim pre = MadePreInvoice(905, 1, 100)
        ' Sale pre-invoices are inserted until one reaches the purchase pre-invoice's RowID, each
        ' numbered 900 plus the last RowID. The assertion after the loop fails if the sale table's
        ' RowIDs were already past pre.
        Dim sale As Long
        Do
            sale = PurchaseFixture.Made("SL_BeforeInvoiceH", Function(tr, cn, uid) New ERP_DatabaseLayer.Sale.SL_BeforeInvoiceH(tr, cn).Insert_(Db.Vendor, -1, -1, -1, 10, "1404/02/11", 900 + sale, "1404/02/01", "", "", uid))
        Loop While sale < pre
        Assert.Equal(pre, sale)
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of PR_FrmSelectBeforeInvoiceH)(203101106)
            SelectRow(list.GridEX1, "RowID", pre)
            ' Each list gives the attachment to its own document, so the two attachments share a
            ' DocumentID but not a document kind.
            Attach(dlg, list.btnGN_Appendix, "Vendor's quote")
            list.Close()
            Dim sales = OpenMenu(Of SL_FrmSelectBeforeInvoiceH)(204101103)
            SelectRow(sales.GridEX1, "RowID", sale)
            Attach(dlg, sales.btnGN_Appendix, "Customer's order")
            SelectRow(sales.GridEX1, "RowID", sale)
            sales.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            AssertNoErrors()
            sales.Close()
            Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM SL_BeforeInvoiceH WHERE RowID = " & sale)))
            ' The purchase pre-invoice's attachment survives the sale pre-invoice's delete, even
            ' though both documents have the same RowID.
            Assert.Equal("Vendor's quote", F.Scalar("SELECT RowDesc FROM GN_Appendix WHERE DocumentID = " & pre))
        End Using
    End Sub

    <Fact>
    Public Sub Menu203100106_PatternList_ShowsTheActiveTheInactiveOrAll_AsChosen()
        Dim old = PurchaseFixture.Made("PR_AccDocPatternType_InvoiceH", Function(tr, cn, uid) New ERP_DatabaseLayer.Purchase.PR_AccDocPatternType_InvoiceH(tr, cn).Insert_("Old stationery", "", uid))
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of PR_FrmSelectAccDocPatternType_InvoiceH)(203100106)
            ' The list starts from index 0, the filter under which old is listed, so old can be
            ' selected there and deactivated.
            list.cboIsActive_PR_AccDocPatternType_InvoiceH.SelectedIndex = 0
            SelectRow(list.GridEX1, "RowID", old)
            list.btnUpdate_IsActive_2.Press()
            Application.DoEvents()
            AssertNoErrors()
            ' فعال, غیرفعال, همه
            list.cboIsActive_PR_AccDocPatternType_InvoiceH.SelectedIndex = 0
            Assert.DoesNotContain(old.ToString(), Column(list.GridEX1, "RowID"))
            list.cboIsActive_PR_AccDocPatternType_InvoiceH.SelectedIndex = 1
            Assert.Equal({old.ToString()}, Column(list.GridEX1, "RowID"))
            list.cboIsActive_PR_AccDocPatternType_InvoiceH.SelectedIndex = 2
            Assert.Contains(old.ToString(), Column(list.GridEX1, "RowID"))
            Assert.Contains(Db.InvoicePattern.ToString(), Column(list.GridEX1, "RowID"))
            ' The filter is set back to index 0, as at the start, before the list closes.
            list.cboIsActive_PR_AccDocPatternType_InvoiceH.SelectedIndex = 0
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Menu203101107_OrderToBuy_TakesAPreInvoicesLinesAndPrices()
        Dim pre = MadePreInvoice(903, 6, 2500)
        Using dlg As New Dialogs(Main)
            Dim frm = OpenMenu(Of PR_FrmNewOrderToBuyH)(203101107)
            Click(frm.btnSaveHeader)
            Assert.Equal({"خطا: فروشنده را انتخاب کنید"}, dlg.Shown)
            dlg.Shown.Clear()
            PickVendorAndSupplier(dlg, frm)
            frm.ucFDate.Value = "1404/03/05"
            Click(frm.btnSaveHeader)
            Assert.Empty(dlg.Shown)
            Dim otb = IdOf("PR_OrderToBuyH", "FDate = '1404/03/05'")
            Pick(Of PR_FrmReturnBeforeInvoiceH_ForOrderToBuyH)(dlg, pre)
            Click(frm.btnSelectPR_BeforeInvoiceH)
            ' Three papers at 400 are typed in beside the pre-invoice's line.
            AddLine(Of PR_FrmNewOrderToBuyD)(dlg, frm.btnAdd, "5002", "3", 400)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Assert.Equal(2, frm.GridEX1.RowCount)
            ' 6 × 2,500 from the pre-invoice plus 3 × 400 typed gives 16,200, and the saved header
            ' must hold the same figure.
            Assert.Equal(6D * 2500D + 3D * 400D, Money(frm.txtSumItemTot))
            Assert.Equal(16200D, CDec(F.Scalar("SELECT SumItemTot FROM PR_OrderToBuyH WHERE RowID = " & otb)))
            Assert.Equal(pre, CLng(F.Scalar("SELECT PR_BeforeInvoiceH_ID FROM PR_OrderToBuyH WHERE RowID = " & otb)))
            frm.Close()

            Dim list = OpenMenu(Of PR_FrmSelectOrderToBuyH)(203101108)
            SelectRow(list.GridEX1, "RowID", otb)
            list.Close()
        End Using
    End Sub

    ''' <summary>The articles that a document's posting (AC_Fix_AutoDoc Kind) wrote: account name, debit, credit.</summary>
    Private Function Posted(ByVal Kind As Integer, ByVal ID As Long) As String()
        ' Account is inverted so that an article's account ID gives back its name. An article on
        ' an account that is not in the dictionary makes the lookup throw.
        Dim names = Db.Account.ToDictionary(Function(kv) kv.Value, Function(kv) kv.Key)
        ' Debit and credit are written without decimals, as in "Payables 0 19950", in the order
        ' the articles were saved.
        Return F.Rows("SELECT AC_AccountTree_ID, BedTot, BesTot FROM AC_DocD WHERE AC_Fix_AutoDoc_ID = " & Kind & " AND AutoDocID = " & ID & " ORDER BY RowID").Rows.Cast(Of DataRow)() _
            .Select(Function(r) names(CLng(r(0))) & " " & CDec(r(1)).ToString("0") & " " & CDec(r(2)).ToString("0")).ToArray()
    End Function

    <Fact>
    Public Sub Menu203101109_Invoice_TakesAnOrderToBuy_LinesIncreaseDecreaseAndDiscount_PostsItsDocument()
        Dim otb = PurchaseFixture.Made("PR_OrderToBuyH", Function(tr, cn, uid) New ERP_DatabaseLayer.Purchase.PR_OrderToBuyH(tr, cn).Insert_(Db.Vendor, 904, "1404/04/01", "", "", uid))
        PurchaseFixture.Made("PR_OrderToBuyD", Function(tr, cn, uid) New ERP_DatabaseLayer.Purchase.PR_OrderToBuyD(tr, cn).Insert_(otb, Db.Pen, -1, Db.Piece, -1, 6, 2500, "", uid))
        Using dlg As New Dialogs(Main)
            Dim freight = TypeWithAccounts(dlg, 203100102, "PR_InvoiceIncreaseType", "Freight in", New Dictionary(Of Long, String) From {{15, "Freight"}, {20, "Freight"}})
            Dim damage = TypeWithAccounts(dlg, 203100103, "PR_InvoiceDecreaseType", "Damaged", New Dictionary(Of Long, String) From {{16, "Deductions"}, {21, "Deductions"}})
            Dim frm = OpenMenu(Of PR_FrmNewInvoiceH)(203101109)
            PickVendorAndSupplier(dlg, frm)
            frm.ucFDate.Value = "1404/04/10"
            Click(frm.btnSaveHeader)
            ' A header with no invoice pattern is refused with a single message.
            Assert.Equal({"خطا: نوع فاکتور را انتخاب کنید"}, dlg.Shown)
            dlg.Shown.Clear()
            frm.ucfPR_AccDocPatternType_InvoiceH.ID = Db.InvoicePattern
            Click(frm.btnSaveHeader)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Dim inv = IdOf("PR_InvoiceH", "FDate = '1404/04/10'")

            ' The order to buy's line comes over with its price; a line of papers is taxed 9%.
            Pick(Of PR_FrmReturnOrderToBuyH_ForInvoiceH)(dlg, otb)
            Click(frm.btnSelectPR_OrderToBuyH)
            ' Registered before Add is clicked. The paper line is found by barcode through Enter
            ' and given 10 at 500 with a 9% line tax, so its tax is 450 on 5,000.
            Fill(Of PR_FrmNewInvoiceD)(dlg, Sub(line)
                                                Dim search = line.txtSearchBarcode
                                                search.Focus()
                                                search.Text = "5002"
                                                Press(search, Keys.Enter)
                                                line.txtQuantity.Text = "10"
                                                line.ucmUnitPrice.Value = 500
                                                Percent(dlg, line.btnTax, "9")
                                                Click(line.btnSaveAndClose)
                                            End Sub)
            Click(frm.btnAdd)
            ' Freight of 1,000, a deduction of 500 for damage and a discount of 5% on the goods.
            Fill(Of PR_FrmNewInvoiceIncrease)(dlg, Sub(inc)
                                                       inc.ucfPR_InvoiceIncreaseType.ID = freight
                                                       inc.optTot.Checked = True
                                                       inc.ucmIncreaseTot.Value = 1000
                                                       Click(inc.btnSaveHeader)
                                                   End Sub)
            Click(frm.btnSumInvoiceIncrease)
            Fill(Of PR_FrmNewInvoiceDecrease)(dlg, Sub(dec)
                                                       dec.ucfPR_InvoiceDecreaseType.ID = damage
                                                       dec.optTot.Checked = True
                                                       dec.ucmDecreaseTot.Value = 500
                                                       Click(dec.btnSaveHeader)
                                                   End Sub)
            Click(frm.btnSumInvoiceDecrease)
            Percent(dlg, frm.btnDiscount, "5")
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Assert.Equal(2, frm.GridEX1.RowCount)
            ' Pens at 6 × 2,500 = 15,000 plus papers at 10 × 500 = 5,000 give 20,000. The 5%
            ' document discount on that is 1,000.
            Assert.Equal(20000D, Money(frm.txtSumItemTot))
            Assert.Equal(450D, Money(frm.txtSumTaxItemTot))
            Assert.Equal(1000D, Money(frm.txtSumInvoiceIncreaseTot))
            Assert.Equal(500D, Money(frm.txtSumInvoiceDecreaseTot))
            Assert.Equal(1000D, Money(frm.txtDiscountTot))
            ' 20,000 + 450 tax + 1,000 freight − 500 deduction − 1,000 discount gives a payable of
            ' 19,950.
            Assert.Equal(19950D, Money(frm.txtPayableTot))
            ' The posting: purchases, tax and freight to the debit, the discount, the deduction and the vendor to the credit.
            Assert.Equal({"Purchases 20000 0", "Tax 450 0", "Freight 1000 0", "Discounts 0 1000", "Deductions 0 500", "Payables 0 19950"}, Posted(30, inv))

            ' Deleting the papers' line posts the invoice again: 15,000 of pens, 5% discount 750.
            SelectRow(frm.GridEX1, "CM_Good_ID_N", "Paper")
            ' Deleting a line recomputes the totals and reposts the document. The discount falls
            ' to 750 on 15,000, the paper's tax is gone, and the vendor's credit becomes 15,000 +
            ' 1,000 − 500 − 750 = 14,750.
            Click(frm.btnDelete)
            AssertNoErrors()
            Assert.Equal(15000D, Money(frm.txtSumItemTot))
            Assert.Equal({"Purchases 15000 0", "Freight 1000 0", "Discounts 0 750", "Deductions 0 500", "Payables 0 14750"}, Posted(30, inv))
            frm.Close()

            ' The invoice list shows it; deleting it there takes its posting with it.
            dlg.Shown.Clear()
            Dim list = OpenMenu(Of PR_FrmSelectInvoiceH)(203101110)
            SelectRow(list.GridEX1, "RowID", inv)
            Assert.Equal(14750D, CDec(list.GridEX1.CurrentRow.Cells("PayableTot").Value))
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            AssertNoErrors()
            ' The messages shown serve as the failure text, so a refused delete reports why.
            Assert.True(0L = CLng(F.Scalar("SELECT COUNT(*) FROM PR_InvoiceH WHERE RowID = " & inv)), String.Join(vbLf, dlg.Shown))
            ' Deleting the invoice also removes every article of its posting.
            Assert.Empty(Posted(30, inv))
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Menu202101100_AnInvoiceLinkedToAReceipt_IsOfferedNoMore_AndItsListRefusesToDeleteIt()
        ' One invoice of 2 pens and 3 papers is to be received, and a second is left unreceived
        ' for comparison.
        Dim received = MadeDocument(4, 821, "1404/10/01", 2, 3)
        Dim other = MadeDocument(4, 822, "1404/10/02", 1, 1)
        Using dlg As New Dialogs(Main)
            Dim receipt = OpenMenu(Of WH_FrmNewInputDocH)(202101100)
            receipt.ucfWH_Warehouse.ID = Db.Warehouse
            receipt.cboWH_StockClerk.SelectedIndex = 0
            receipt.ucfWH_Fix_InputDocHType.ID = 3
            receipt.ucfWH_Fix_InputDocHType_2.ID = 1
            Click(receipt.btnSaveHeader)
            Pick(Of PR_FrmReturnInvoiceH_ForWH_InputDocH)(dlg, received)
            Click(receipt.btnSelectAutoDocID)
            AssertNoErrors()
            Assert.Empty(dlg.Shown)
            ' The receipt takes one line for each invoice line, so the pens and papers give two
            ' lines.
            Assert.Equal(2, receipt.GridEX1.RowCount)

            ' Once received, the invoice is not offered again; the other one still is.
            Dim offered As New List(Of String)
            ' The handler only records the RowIDs offered. Fill's Finally then closes the chooser
            ' without a choice being made.
            Fill(Of PR_FrmReturnInvoiceH_ForWH_InputDocH)(dlg, Sub(sel) offered = Column(sel.GridEX1, "RowID"))
            Click(receipt.btnSelectAutoDocID)
            Assert.Contains(other.ToString(), offered)
            Assert.DoesNotContain(received.ToString(), offered)
            receipt.Close()

            ' Its list refuses to delete it.
            Dim list = OpenMenu(Of PR_FrmSelectInvoiceH)(203101110)
            SelectRow(list.GridEX1, "RowID", received)
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            ' The refusal names the warehouse receipt, and the invoice row stays.
            Assert.Equal({"خطا: برای این فاکتور رسید انبار ثبت شده است، امکان حذف وجود ندارد"}, dlg.Shown)
            Assert.Equal(1L, CLng(F.Scalar("SELECT COUNT(*) FROM PR_InvoiceH WHERE RowID = " & received)))
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Menu203101109_Invoice_SavedWithItsAutomaticReceipt_ShowsItsReceiptButton()
        ' The setting is switched on for company 1 and switched off again in the Finally, so the
        ' other tests run with it off even if this test fails.
        F.Scalar("UPDATE GN_AppSetting SET IsWH_AutoDocWith_PR_InvoiceH = 1 WHERE GN_Company_ID = 1")
        Try
            Using dlg As New Dialogs(Main)
                Dim frm = OpenMenu(Of PR_FrmNewInvoiceH)(203101109)
                PickVendorAndSupplier(dlg, frm)
                frm.ucFDate.Value = "1404/10/05"
                frm.ucfPR_AccDocPatternType_InvoiceH.ID = Db.InvoicePattern
                ' The temporary receipt screen is answered before the receipt button is pressed.
                ' It is saved once the too-long number has been refused and the proposed number
                ' put back.
                Fill(Of WH_FrmNewInputDocH_Temp)(dlg, Sub(r)
                                                          r.ucfWH_Warehouse.ID = Db.Warehouse
                                                          r.cboWH_StockClerk.SelectedIndex = 0
                                                          r.ucfWH_Fix_InputDocHType_2.ID = 1
                                                          ' A 20-digit number, past a bigint, is refused as a wrong number.
                                                          Dim docNo = r.txtDocNo.Text
                                                          r.txtDocNo.Text = "12345678901234567890"
                                                          Click(r.btnSaveHeader)
                                                          Assert.Equal({"خطا: شماره برگه صحیح نمی باشد"}, dlg.Shown)
                                                          dlg.Shown.Clear()
                                                          r.txtDocNo.Text = docNo
                                                          Click(r.btnSaveHeader)
                                                      End Sub)
                Click(frm.btnWH_InputDocH)
                ' The invoice header is saved after its receipt has been given.
                Click(frm.btnSaveHeader)
                Assert.Empty(dlg.Shown)
                AssertNoErrors()
                ' Exactly one receipt row of input type 3 carries the invoice's RowID in
                ' AutoDocID.
                Assert.Equal(1L, CLng(F.Scalar("SELECT COUNT(*) FROM WH_InputDocH WHERE WH_Fix_InputDocHType_ID = 3 AND AutoDocID = " & frm.RowID_)))
                Assert.True(frm.btnWH_InputDocH.Visible, "the invoice's warehouse receipt button is hidden")
                frm.Close()
            End Using
        Finally
            F.Scalar("UPDATE GN_AppSetting SET IsWH_AutoDocWith_PR_InvoiceH = 0 WHERE GN_Company_ID = 1")
        End Try
    End Sub

    <Fact>
    Public Sub Menu203101111_Return_TakesAnInvoicesLinesAndATypedLine_IncreaseAndDecrease_PostsItsDocument()
        Using dlg As New Dialogs(Main)
            Dim freight = TypeWithAccounts(dlg, 203100102, "PR_InvoiceIncreaseType", "Return freight", New Dictionary(Of Long, String) From {{15, "Freight"}, {20, "Freight"}})
            Dim damage = TypeWithAccounts(dlg, 203100103, "PR_InvoiceDecreaseType", "Return damage", New Dictionary(Of Long, String) From {{16, "Deductions"}, {21, "Deductions"}})
            ' An invoice of 4 pens at 2,500 is made through the layer for the return to take.
            Dim inv = PurchaseFixture.Made("PR_InvoiceH", Function(tr, cn, uid) New ERP_DatabaseLayer.Purchase.PR_InvoiceH(tr, cn).Insert_(Db.InvoicePattern, Db.Vendor, Db.Supplier, 905, "1404/05/01", "", "", uid))
            PurchaseFixture.Made("PR_InvoiceD", Function(tr, cn, uid) New ERP_DatabaseLayer.Purchase.PR_InvoiceD(tr, cn).Insert_(inv, Db.Pen, -1, Db.Piece, -1, 2, 2, 0, 0, 0, 0, 4, 2500, "", uid))

            Dim frm = OpenMenu(Of PR_FrmNewInvoiceReturnH)(203101111)
            PickVendorAndSupplier(dlg, frm)
            frm.ucFDate.Value = "1404/05/20"
            frm.ucfPR_AccDocPatternType_InvoiceReturnH.ID = Db.ReturnPattern
            Click(frm.btnSaveHeader)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Dim ret = IdOf("PR_InvoiceReturnH", "FDate = '1404/05/20'")
            Pick(Of PR_FrmReturnInvoiceH_ForInvoiceReturnH)(dlg, inv)
            Click(frm.btnSelectPR_InvoiceH)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            ' The invoice's single line of pens comes over to the return.
            Assert.Equal(1, frm.GridEX1.RowCount)
            ' Two papers at 500 are typed in beside the invoice's pens.
            AddLine(Of PR_FrmNewInvoiceReturnD)(dlg, frm.btnAdd, "5002", "2", 500)
            Assert.Equal({"Paper", "Pen"}, Column(frm.GridEX1, "CM_Good_ID_N").OrderBy(Function(n) n).ToArray())
            ' The vendor bears freight of 300 on the return; a deduction of 200 for damage is his.
            Fill(Of PR_FrmNewInvoiceReturnIncrease)(dlg, Sub(inc)
                                                             inc.ucfPR_InvoiceIncreaseType.ID = freight
                                                             inc.optTot.Checked = True
                                                             inc.ucmIncreaseTot.Value = 300
                                                             Click(inc.btnSaveHeader)
                                                         End Sub)
            Click(frm.btnSumInvoiceIncrease)
            Fill(Of PR_FrmNewInvoiceReturnDecrease)(dlg, Sub(dec)
                                                             dec.ucfPR_InvoiceDecreaseType.ID = damage
                                                             dec.optTot.Checked = True
                                                             dec.ucmDecreaseTot.Value = 200
                                                             Click(dec.btnSaveHeader)
                                                         End Sub)
            Click(frm.btnSumInvoiceDecrease)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Assert.Equal(300D, Money(frm.txtSumInvoiceIncreaseTot))
            Assert.Equal(200D, Money(frm.txtSumInvoiceDecreaseTot))
            ' 4 × 2,500 for the pens plus 2 × 500 for the papers gives 11,000. With 300 freight
            ' added and 200 taken off, the payable is 11,100.
            Assert.Equal(11000D, Money(frm.txtSumItemTot))
            Assert.Equal(11100D, Money(frm.txtPayableTot))
            ' The vendor owes the returned goods and the freight less the deduction: his receivable and the
            ' deduction to the debit, the returns and the freight to the credit.
            Assert.Equal({"Deductions 200 0", "Freight 0 300", "Receivables 11100 0", "Returns 0 11000"}, Posted(31, ret).OrderBy(Function(a) a).ToArray())
            frm.Close()

            Dim list = OpenMenu(Of PR_FrmSelectInvoiceReturnH)(203101112)
            SelectRow(list.GridEX1, "RowID", ret)
            Assert.Equal(11100D, CDec(list.GridEX1.CurrentRow.Cells("PayableTot").Value))
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Menu203101111_Return_RefusedForTheVendorsPostingAccount_IsSavedInTheSameWindowOnceItIsGiven()
        ' A new person with no posting accounts set, so the return's header save has none of the
        ' vendor's accounts to find.
        Dim person = PurchaseFixture.Person("7003", "Nader", "Papers")
        Using dlg As New Dialogs(Main)
            Dim vendors = OpenMenu(Of GN_FrmSelectPerson_PersonType)(203100100)
            AddToType(vendors, person, "7003")
            vendors.Close()
            Dim frm = OpenMenu(Of PR_FrmNewInvoiceReturnH)(203101111)
            ' The chooser picks the newest person-type row of this person, which is the vendor row
            ' just added.
            Pick(Of GN_FrmReturnPerson_PersonType)(dlg, IdOf("GN_Person_GN_Fix_PersonType", "GN_Person_ID = " & person))
            Click(frm.btnSelect_GN_Person_GN_Fix_PersonType_Vendor)
            Pick(Of GN_FrmReturnPerson_PersonType)(dlg, Db.Supplier)
            Click(frm.btnSelect_GN_Person_GN_Fix_PersonType_Supplier)
            frm.ucFDate.Value = "1404/05/25"
            frm.ucfPR_AccDocPatternType_InvoiceReturnH.ID = Db.ReturnPattern
            Click(frm.btnSaveHeader)
            ' Without the vendor's posting accounts the save is refused, and no return row is
            ' written.
            Assert.Equal({"خطا: سر فصل مربوط به حسابهای دریافتنی اشخاص یا شرکتها یافت نشد"}, dlg.Shown)
            Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM PR_InvoiceReturnH WHERE FDate = '1404/05/25'")))

            ' The vendor's accounts are given on his person screen; the return is saved again in its window.
            Dim persons = OpenMenu(Of GN_FrmSelectPerson)(900)
            SelectRow(persons.GridEX1, "RowID", person)
            Dim edit = OpenedBy(Of GN_FrmNewPerson)(persons.UcGridToolBar1.btnEdit)
            Dim types = edit.AC_ucAccountTreeForOtherParts1.GridEX1
            For r = 0 To types.RowCount - 1
                types.MoveTo(r)
                ' Posting-type row 3 gets Receivables and every other row gets Payables, matching
                ' what the fixture gives its own vendor for 3 and 4.
                Dim account = Db.Account(If(CLng(types.GetRow(r).Cells("RowID").Value) = 3, "Receivables", "Payables"))
                Fill(Of AC_FrmReturnAccountLastLevel)(dlg, Sub(sel)
                                                              SelectRow(sel.GridEX1, "RowID", account)
                                                              Click(sel.btnSelect)
                                                          End Sub)
                ClickCell(types, "btnAC_AccountTree_ID")
            Next
            Click(edit.btnSaveAndClose)
            persons.Close()
            dlg.Shown.Clear()
            ' The same return window saves again once the accounts exist, and nothing needs to be
            ' reopened.
            Click(frm.btnSaveHeader)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Dim ret = IdOf("PR_InvoiceReturnH", "FDate = '1404/05/25'")
            AddLine(Of PR_FrmNewInvoiceReturnD)(dlg, frm.btnAdd, "5002", "2", 500)
            Assert.Empty(dlg.Shown)
            ' 2 papers × 500 = 1,000, the total that is posted.
            Assert.Equal(1000D, CDec(F.Scalar("SELECT Quantity * UnitPrice FROM PR_InvoiceReturnD WHERE PR_InvoiceReturnH_ID = " & ret)))
            Assert.Equal({"Receivables 1000 0", "Returns 0 1000"}, Posted(31, ret))
            frm.Close()
        End Using
    End Sub
#End Region
#Region "Reports"
    ''' <summary>
    ''' A document of the kind that a report lists (0 request ... 5 return), made through the layer
    ''' as its screen makes it: Pens pens at 1,000 and Papers papers at 200.
    ''' </summary>
    Private Function MadeDocument(ByVal Kind As Integer, ByVal DocNo As Long, ByVal FDate As String, ByVal Pens As Decimal, ByVal Papers As Decimal) As Long
        Dim h As Long
        Dim lines As Action(Of Long, Decimal, Decimal) = Nothing
        ' Set for each kind to the detail insert, taking the good, quantity and price. The
        ' purchase order's insert takes no price.
        Dim line As Func(Of SqlClient.SqlTransaction, SqlClient.SqlConnection, String, Long, Decimal, Decimal, Boolean) = Nothing
        Select Case Kind
            Case 0
                h = PurchaseFixture.Made("PR_RequestForPurchaseH", Function(tr, cn, uid) New ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseH(tr, cn).Insert_(Db.Warehouse, Db.Clerk, Db.Unit, DocNo, FDate, "", uid))
                line = Function(tr, cn, uid, good, q, p) New ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseD(tr, cn).Insert_(h, good, -1, Db.Piece, -1, q, p, "", uid)
            Case 1
                h = PurchaseFixture.Made("PR_PurchaseOrderH", Function(tr, cn, uid) New ERP_DatabaseLayer.Purchase.PR_PurchaseOrderH(tr, cn).Insert_(Db.Vendor, Db.Supplier, DocNo, FDate, "", "", uid))
                line = Function(tr, cn, uid, good, q, p) New ERP_DatabaseLayer.Purchase.PR_PurchaseOrderD(tr, cn).Insert_(h, good, -1, Db.Piece, -1, q, "", uid)
            Case 2
                h = PurchaseFixture.Made("PR_BeforeInvoiceH", Function(tr, cn, uid) New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceH(tr, cn).Insert_(Db.Vendor, Db.Supplier, 10, FDate, DocNo, FDate, "", "", uid))
                line = Function(tr, cn, uid, good, q, p) New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceD(tr, cn).Insert_(h, good, -1, Db.Piece, -1, 2, 2, 0, 0, 0, 0, q, p, "", uid)
            Case 3
                h = PurchaseFixture.Made("PR_OrderToBuyH", Function(tr, cn, uid) New ERP_DatabaseLayer.Purchase.PR_OrderToBuyH(tr, cn).Insert_(Db.Vendor, DocNo, FDate, "", "", uid))
                line = Function(tr, cn, uid, good, q, p) New ERP_DatabaseLayer.Purchase.PR_OrderToBuyD(tr, cn).Insert_(h, good, -1, Db.Piece, -1, q, p, "", uid)
            Case 4
                h = PurchaseFixture.Made("PR_InvoiceH", Function(tr, cn, uid) New ERP_DatabaseLayer.Purchase.PR_InvoiceH(tr, cn).Insert_(Db.InvoicePattern, Db.Vendor, Db.Supplier, DocNo, FDate, "", "", uid))
                line = Function(tr, cn, uid, good, q, p) New ERP_DatabaseLayer.Purchase.PR_InvoiceD(tr, cn).Insert_(h, good, -1, Db.Piece, -1, 2, 2, 0, 0, 0, 0, q, p, "", uid)
            Case Else
                h = PurchaseFixture.Made("PR_InvoiceReturnH", Function(tr, cn, uid) New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH(tr, cn).Insert_(Db.ReturnPattern, Db.Vendor, Db.Supplier, DocNo, FDate, "", "", uid))
                line = Function(tr, cn, uid, good, q, p) New ERP_DatabaseLayer.Purchase.PR_InvoiceReturnD(tr, cn).Insert_(h, good, -1, Db.Piece, -1, 2, 2, 0, 0, 0, 0, q, p, "", uid)
        End Select
        ' Kind must be 0 to 5. Case Else treats any other value as a return, but this array has
        ' only six entries.
        Dim table = {"PR_RequestForPurchaseD", "PR_PurchaseOrderD", "PR_BeforeInvoiceD", "PR_OrderToBuyD", "PR_InvoiceD", "PR_InvoiceReturnD"}(Kind)
        ' Pens are priced at 1,000 and papers at 200, so 5 pens and 10 papers come to 7,000.
        PurchaseFixture.Made(table, Function(tr, cn, uid) line(tr, cn, uid, Db.Pen, Pens, 1000))
        PurchaseFixture.Made(table, Function(tr, cn, uid) line(tr, cn, uid, Db.Paper, Papers, 200))
        Return h
    End Function

    ''' <summary>Sets the report's date or number range and clicks its search button.</summary>
    Private Shared Sub Search(ByVal Report As Form, ByVal ByDate As Boolean, ByVal From As String, ByVal [To] As String)
        ' The filter box turns on the date-or-number filter, and the date or number option then
        ' decides which pair of bounds applies. A number range from a number to itself finds that
        ' document.
        Find(Of CheckBox)(Report, "chkFilter_FDateOrDocNo").Checked = True
        If ByDate Then
            Find(Of CheckBox)(Report, "optFDate").Checked = True
            Find(Of MelriRia.ucFarsiDate)(Report, "UcFarsiDate1").Value = From
            Find(Of MelriRia.ucFarsiDate)(Report, "UcFarsiDate2").Value = [To]
        Else
            Find(Of CheckBox)(Report, "optDocNo").Checked = True
            Find(Of TextBox)(Report, "txtDocNo1").Text = From
            Find(Of TextBox)(Report, "txtDocNo2").Text = [To]
        End If
        Click(Find(Of MelriRia.ucWhereBuilder)(Report, "ucWhere1").btnSearch)
    End Sub

    <Theory>
    <InlineData(203102100L, 0)>
    <InlineData(203102101L, 1)>
    <InlineData(203102102L, 2)>
    <InlineData(203102103L, 3)>
    <InlineData(203102104L, 4)>
    <InlineData(203102105L, 5)>
    Public Sub Report_ListsTheLinesOfTheDocumentsInItsDateOrNumberRange_WithTheirSums(ByVal Code As Long, ByVal Kind As Integer)
        ' Two documents in Mehr 1404 (numbers 701, 702), one in Aban (703).
        MadeDocument(Kind, 701, "1404/07/03", 5, 10)
        MadeDocument(Kind, 702, "1404/07/20", 2, 4)
        MadeDocument(Kind, 703, "1404/08/02", 7, 1)
        Using dlg As New Dialogs(Main)
            Dim report = Opened(Code)
            Dim grid = Find(Of GridEX)(report, "GridEX1")
            ' The report shows nothing until a search is run.
            Assert.Equal(0, grid.RowCount)
            Search(report, True, "1404/07/01", "1404/07/30")
            AssertNoErrors()
            Assert.Empty(dlg.Shown)
            ' Two documents fall in the date range, each with two lines.
            Assert.Equal({"701", "701", "702", "702"}, Column(grid, "DocNo").OrderBy(Function(n) n).ToArray())
            ' Quantities 5 + 10 + 2 + 4 = 21. Totals are 5 × 1,000 + 10 × 200 = 7,000 and 2 ×
            ' 1,000 + 4 × 200 = 2,800.
            Assert.Equal(21D, Column(grid, "Quantity").Sum(Function(q) CDec(q)))
            ' Kind 1 is the purchase order, whose lines carry no price, so totals are not checked
            ' for it.
            If Kind <> 1 Then Assert.Equal(7000D + 2800D, Column(grid, "TotalPrice").Sum(Function(t) CDec(t)))
            Search(report, False, "703", "703")
            Assert.Equal({"Paper", "Pen"}, Column(grid, "CM_Good_ID_N").OrderBy(Function(n) n).ToArray())
            ' Document 703 alone has 7 pens and 1 paper, 8 in all.
            Assert.Equal(8D, Column(grid, "Quantity").Sum(Function(q) CDec(q)))
            ' Printing hands the report list (MelriRia) the rows shown.
            Dim printed = OpenedBy(Of MelriRia.FrmTblFastReports)(Find(Of MelriRia.ucGridToolBar)(report, "UcGridToolBar1").btnFastReports)
            ' The fast-report screen is given exactly the two rows the grid shows.
            Assert.Equal(2, CType(printed.ReportData_, DataView).Count)
            printed.Close()
            AssertNoErrors()
            report.Close()
        End Using
    End Sub
    <Theory>
    <InlineData(203101101L, 0)>
    <InlineData(203101104L, 1)>
    <InlineData(203101106L, 2)>
    <InlineData(203101108L, 3)>
    <InlineData(203101110L, 4)>
    <InlineData(203101112L, 5)>
    Public Sub DocumentList_FindsADocumentByNumber_EditsItsHeader_AndDeletesIt(ByVal Code As Long, ByVal Kind As Integer)
        Dim doc = MadeDocument(Kind, 801, "1404/09/01", 1, 2)
        MadeDocument(Kind, 802, "1404/09/02", 3, 4)
        ' The header table is picked by Kind, in the same order as MadeDocument.
        Dim table = {"PR_RequestForPurchaseH", "PR_PurchaseOrderH", "PR_BeforeInvoiceH", "PR_OrderToBuyH", "PR_InvoiceH", "PR_InvoiceReturnH"}(Kind)
        Using dlg As New Dialogs(Main)
            Dim list = Opened(Code)
            Dim grid = Find(Of GridEX)(list, "GridEX1")
            Search(list, False, "801", "801")
            ' The range 801 to 801 finds only 801, even though 802 exists too.
            Assert.Equal({doc.ToString()}, Column(grid, "RowID").ToArray())

            ' Edit: the entry screen shows the document; its header's note is changed and saved.
            SelectRow(grid, "RowID", doc)
            Dim before = Application.OpenForms.Cast(Of Form)().ToList()
            Find(Of MelriRia.ucGridToolBar)(list, "UcGridToolBar1").btnEdit.Press()
            Application.DoEvents()
            Dim frm = Assert.Single(Application.OpenForms.Cast(Of Form)().Except(before))
            Assert.Equal("801", Find(Of TextBox)(frm, "txtDocNo").Text)
            ' The header is opened for editing before the note is changed, and the change is saved
            ' with the header's save.
            Click(Find(Of Button)(frm, "btnEditHeader"))
            Find(Of TextBox)(frm, "txtRowDesc").Text = "Checked by the store"
            Click(Find(Of Button)(frm, "btnSaveHeader"))
            frm.Close()
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Assert.Equal("Checked by the store", F.Scalar("SELECT RowDesc FROM " & table & " WHERE RowID = " & doc))

            ' Searching again refreshes the grid after the edit screen closed, so the row can be
            ' selected for the delete.
            Search(list, False, "801", "801")
            SelectRow(grid, "RowID", doc)
            Find(Of MelriRia.ucGridToolBar)(list, "UcGridToolBar1").btnDelete.Press()
            Application.DoEvents()
            AssertNoErrors()
            Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM " & table & " WHERE RowID = " & doc)))
            Assert.Equal(1L, CLng(F.Scalar("SELECT COUNT(*) FROM " & table & " WHERE DocNo = 802")))
            ' With 801 deleted the range finds nothing, while 802 stays in the table.
            Assert.Equal(0, grid.RowCount)
            list.Close()
        End Using
    End Sub

    ''' <summary>A document deleted from its list takes the attachments given to it from that list.</summary>
    <Theory>
    <InlineData(203101106L, 2, 4)>
    <InlineData(203101112L, 5, 8)>
    Public Sub DocumentList_DeletesADocumentWithItsAttachments(ByVal Code As Long, ByVal Kind As Integer, ByVal AppendixType As Integer)
        Dim doc = MadeDocument(Kind, 811, "1404/09/05", 1, 2)
        Dim table = {"PR_RequestForPurchaseH", "PR_PurchaseOrderH", "PR_BeforeInvoiceH", "PR_OrderToBuyH", "PR_InvoiceH", "PR_InvoiceReturnH"}(Kind)
        ' Counts the attachments of this document of this kind only.
        Dim attachments = "SELECT COUNT(*) FROM GN_Appendix WHERE DocumentID = " & doc & " AND GN_Fix_AppendixType_ID = " & AppendixType
        Using dlg As New Dialogs(Main)
            Dim list = Opened(Code)
            Dim grid = Find(Of GridEX)(list, "GridEX1")
            Search(list, False, "811", "811")
            SelectRow(grid, "RowID", doc)
            ' The list is held only as a Form, so its attachment button is read by reflection as a
            ' ButtonItem.
            Attach(dlg, CType(list.GetType().GetProperty("btnGN_Appendix", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).GetValue(list), DevComponents.DotNetBar.ButtonItem), "Signed copy")
            Assert.Equal(1L, CLng(F.Scalar(attachments)))

            SelectRow(grid, "RowID", doc)
            Find(Of MelriRia.ucGridToolBar)(list, "UcGridToolBar1").btnDelete.Press()
            Application.DoEvents()
            list.Close()
            AssertNoErrors()
            Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM " & table & " WHERE RowID = " & doc)))
            ' The delete removes the document and its attachment together.
            Assert.Equal(0L, CLng(F.Scalar(attachments)))
        End Using
    End Sub
#End Region
End Class
