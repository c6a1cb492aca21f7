Imports ERP_Common
Imports ERP_WinFormApp
Imports Janus.Windows.GridEX
Imports F = ERP.Tests.DatabaseFixture

''' <summary>
''' The main window up as the program's start brings it, with the rows that other modules' screens
''' make for the purchase documents: a warehouse with its clerk, a requesting unit, two goods that
''' can be bought (barcodes 5001, 5002; unit piece) and a vendor (person type 3, code 7001).
''' </summary>
Public Class PurchaseFixture
    Inherits MainWindowFixture

    Public ReadOnly Warehouse, Clerk, Unit, Piece, Pen, Paper, Vendor As Long

    Public Sub New()
        Warehouse = Made("WH_Warehouse", Function(tr, cn, uid) New ERP_DatabaseLayer.Warehouse.WH_Warehouse(tr, cn).Insert_(
                             Made("WH_WarehouseType", Function(t, c, u) New ERP_DatabaseLayer.Warehouse.WH_WarehouseType(t, c).Insert_("Stores", "", u)), "Main store", "", uid))
        Dim clerkPerson = Person("6001", "Hamid", "Clerk")
        Clerk = Made("WH_StockClerk", Function(tr, cn, uid) New ERP_DatabaseLayer.Warehouse.WH_StockClerk(tr, cn).Insert_(Warehouse, clerkPerson, "", uid))
        Unit = Made("HO_OrganizationChart", Function(tr, cn, uid) New ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart(tr, cn).Insert_(-1, "1", "Office", "", uid))
        Dim group = Made("CM_MeasureGroup", Function(tr, cn, uid) New ERP_DatabaseLayer.CommodityManagement.CM_MeasureGroup(tr, cn).Insert_("Count", "", uid))
        Piece = Made("CM_MeasureUnit", Function(tr, cn, uid) New ERP_DatabaseLayer.CommodityManagement.CM_MeasureUnit(tr, cn).Insert_(group, "Piece", "", uid))
        Dim coding = Made("CM_CodingSystems", Function(tr, cn, uid) New ERP_DatabaseLayer.CommodityManagement.CM_CodingSystems(tr, cn).Insert_("Shop", "", uid))
        Pen = Good("Pen", "5001", coding)
        Paper = Good("Paper", "5002", coding)
        Dim vendorPerson = Person("7001", "Kaveh", "Supplies")
        Vendor = Made("GN_Person_GN_Fix_PersonType", Function(tr, cn, uid) New ERP_DatabaseLayer.General.GN_Person_GN_Fix_PersonType(tr, cn).Insert_(vendorPerson, Enums.GN_Fix_PersonType.Vendor, "7001", "", uid))
    End Sub

    Private Function Good(ByVal Name As String, ByVal Barcode As String, ByVal Coding As Long) As Long
        Dim id = Made("CM_Good", Function(tr, cn, uid) New ERP_DatabaseLayer.CommodityManagement.CM_Good(tr, cn).Insert_(Name, "", "", -1, Piece, Piece, Enums.CM_Fix_GoodType1.Commodity, True, False, "", uid))
        Made("CM_GoodCodes", Function(tr, cn, uid) New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes(tr, cn).Insert_(Barcode, id, Coding, "", uid))
        Return id
    End Function

    ''' <summary>Inserts a row through the layer, as the screens of other modules make it, and returns its RowID.</summary>
    Public Shared Function Made(ByVal Table As String, ByVal Insert As Func(Of SqlClient.SqlTransaction, SqlClient.SqlConnection, String, Boolean)) As Long
        Dim uid = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()
        InTransaction(Sub(tr, cn) Assert.True(Insert(tr, cn, uid), Table))
        Return ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier(Table, uid)
    End Function

    ''' <summary>A person typed into menu 900's entry screen.</summary>
    Public Shared Function Person(ByVal Code As String, ByVal First As String, ByVal Last As String) As Long
        Dim list = OpenMenu(Of GN_FrmSelectPerson)(900)
        NewPerson(list, Code, First, Last)
        list.Close()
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
    Private ReadOnly Db As PurchaseFixture

    Public Sub New(ByVal Fixture As PurchaseFixture)
        Db = Fixture
        Main = Fixture.Main
        Errors = Fixture.Errors
        Errors.Clear()
    End Sub

#Region "A user's steps"
    Private Sub AssertNoErrors()
        Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
    End Sub

    Private Shared Sub Click(ByVal Button As Button)
        Button.PerformClick()
        Application.DoEvents()
    End Sub

    Private Shared Function IdOf(ByVal Table As String, ByVal Where As String) As Long
        Return CLng(F.Scalar("SELECT MAX(RowID) FROM " & Table & " WHERE " & Where))
    End Function

    Private Shared Function Column(ByVal Grid As GridEX, ByVal Key As String) As List(Of String)
        Return Enumerable.Range(0, Grid.RowCount).Select(Function(i) Convert.ToString(Grid.GetRow(i).Cells(Key).Value)).ToList()
    End Function

    ''' <summary>Adds Person to the list of a person type (vendors 203100100, suppliers 203100101) through its New button.</summary>
    Private Shared Function AddToType(ByVal List As GN_FrmSelectPerson_PersonType, ByVal PersonID As Long, ByVal Code As String) As GN_FrmNewPerson_PersonType
        Dim frm = OpenedBy(Of GN_FrmNewPerson_PersonType)(List.UcGridToolBar1.btnNew)
        frm.ucfGN_Person.ID = PersonID
        frm.txtRowCode.Text = Code
        Click(frm.btnSaveAndClose)
        Return frm
    End Function

    ''' <summary>Presses a key in a box, as the keyboard does (the box's KeyDown handlers run).</summary>
    Private Shared Sub Press(ByVal Box As Control, ByVal Key As Keys)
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
        Press(search, Keys.Enter)
        Find(Of TextBox)(Frm, "txtQuantity").Text = Quantity
        If Price >= 0 Then Find(Of MelriRia.ucMoney)(Frm, "ucmUnitPrice").Value = Price
        Click(Find(Of Button)(Frm, "btnSaveAndClose"))
        If Not Frm.IsDisposed AndAlso Frm.Visible Then Frm.Close()
    End Sub

    ''' <summary>Clicks a document screen's add button and types a line into the modal line screen it shows.</summary>
    Private Shared Sub AddLine(Of T As Form)(ByVal Dlg As Dialogs, ByVal Add As Button, ByVal Barcode As String, ByVal Quantity As String, Optional ByVal Price As Decimal = -1)
        Dlg.Screens(GetType(T)) = Sub(f) TypeLine(f, Barcode, Quantity, Price)
        Click(Add)
        Assert.False(Dlg.Screens.ContainsKey(GetType(T)), GetType(T).Name & " was not shown")
    End Sub
#End Region

#Region "Base data"
    <Theory>
    <InlineData(203100100L, 3L)>
    <InlineData(203100101L, 5L)>
    Public Sub PersonTypeList_AddsAPersonWithItsCode_RefusesAnEmptyCode_EditsAndDeletes(ByVal Code As Long, ByVal PersonType As Long)
        Dim p1 = PurchaseFixture.Person(Code & "1", "Ali", "Vendor" & PersonType)
        Dim p2 = PurchaseFixture.Person(Code & "2", "Mina", "Vendor" & PersonType)
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of GN_FrmSelectPerson_PersonType)(Code)
            list.cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndex = 0
            Dim frm = AddToType(list, p1, "")
            Assert.Equal({"خطا: کد را وارد کنید"}, dlg.Shown)
            frm.Close()
            dlg.Shown.Clear()
            AddToType(list, p1, "11")
            AddToType(list, p2, "12")
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Assert.Equal(2L, CLng(F.Scalar("SELECT COUNT(*) FROM GN_Person_GN_Fix_PersonType WHERE GN_Fix_PersonType_ID = " & PersonType & " AND GN_Person_ID IN (" & p1 & "," & p2 & ")")))
            Assert.Equal({"11", "12"}, Column(list.GridEX1, "RowCode").Where(Function(c) c.Length = 2).OrderBy(Function(c) c).ToArray())

            SelectRow(list.GridEX1, "RowCode", "12")
            Dim edit = OpenedBy(Of GN_FrmNewPerson_PersonType)(list.UcGridToolBar1.btnEdit)
            Assert.Equal(CDbl(p2), edit.ucfGN_Person.ReturnId)
            edit.txtRowCode.Text = "13"
            Click(edit.btnSaveAndClose)
            Assert.Contains("13", Column(list.GridEX1, "RowCode"))

            SelectRow(list.GridEX1, "RowCode", "13")
            list.UcGridToolBar1.btnDelete.RaiseClick()
            Application.DoEvents()
            AssertNoErrors()
            Assert.Equal({"11"}, Column(list.GridEX1, "RowCode").Where(Function(c) c.Length = 2).ToArray())
            Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM GN_Person_GN_Fix_PersonType WHERE GN_Person_ID = " & p2)))
            list.Close()
        End Using
    End Sub

    ''' <summary>Runs a menu code as the tree does and returns the one screen it opened.</summary>
    Private Shared Function Opened(ByVal Code As Long) As Form
        Dim before = Application.OpenForms.Cast(Of Form)().ToList()
        ERP_WinFormApp.General.GN_MenuClickEvent.Do_Functions(Code)
        Application.DoEvents()
        Return Assert.Single(Application.OpenForms.Cast(Of Form)().Except(before))
    End Function

    Private Shared Function Find(Of T As Control)(ByVal Frm As Form, ByVal Name As String) As T
        Return CType(Frm.GetType().GetProperty(Name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).GetValue(Frm), T)
    End Function

    ''' <summary>Types a name into the entry screen that the list's toolbar button shows and saves it.</summary>
    Private Shared Sub TypeName(ByVal List As Form, ByVal Button As Func(Of MelriRia.ucGridToolBar, DevComponents.DotNetBar.ButtonItem), ByVal Name As String)
        Dim before = Application.OpenForms.Cast(Of Form)().ToList()
        Button(Find(Of MelriRia.ucGridToolBar)(List, "UcGridToolBar1")).RaiseClick()
        Application.DoEvents()
        Dim frm = Assert.Single(Application.OpenForms.Cast(Of Form)().Except(before))
        Find(Of TextBox)(frm, "txtRowName").Text = Name
        Click(Find(Of Button)(frm, "btnSaveAndClose"))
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
            Assert.Equal(2L, CLng(F.Scalar("SELECT COUNT(*) FROM " & Table & " WHERE RowName LIKE N'% " & Code & "'" & Where)))
            Assert.Contains("Insurance " & Code, Column(grid, "RowName"))

            SelectRow(grid, "RowName", "Insurance " & Code)
            TypeName(list, Function(b) b.btnEdit, "Customs " & Code)
            Assert.Empty(dlg.Shown)
            Assert.Equal(1L, CLng(F.Scalar("SELECT COUNT(*) FROM " & Table & " WHERE RowName = N'Customs " & Code & "'" & Where)))
            TypeName(list, NewButton, "Customs " & Code)
            Assert.Equal({"خطا: نام تکراری می باشد"}, dlg.Shown)
            dlg.Shown.Clear()

            SelectRow(grid, "RowName", "Customs " & Code)
            Find(Of MelriRia.ucGridToolBar)(list, "UcGridToolBar1").btnDelete.RaiseClick()
            Application.DoEvents()
            AssertNoErrors()
            Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM " & Table & " WHERE RowName = N'Customs " & Code & "'")))
            Assert.Equal({"Freight " & Code}, Column(grid, "RowName").Where(Function(n) n.EndsWith(" " & Code)).ToArray())
            list.Close()
        End Using
    End Sub
#End Region
#Region "Documents"
    <Fact>
    Public Sub Menu203101100_RequestForPurchase_HeaderAndLines_ListedAndAccepted()
        Using dlg As New Dialogs(Main)
            Dim frm = OpenMenu(Of PR_FrmNewRequestForPurchaseH)(203101100)
            Click(frm.btnSaveHeader)
            Assert.Equal({"خطا: انبار را انتخاب کنید"}, dlg.Shown)
            dlg.Shown.Clear()
            frm.ucfWH_Warehouse.ID = Db.Warehouse
            frm.cboWH_StockClerk.SelectedValue = Db.Clerk
            frm.ucfHO_OrganizationChart.ID = Db.Unit
            frm.txtRowDesc.Text = "Office supplies"
            Dim docNo = frm.txtDocNo.Text
            Click(frm.btnSaveHeader)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Dim header = F.Rows("SELECT RowID, DocNo, WH_Warehouse_ID, WH_StockClerk_ID, HO_OrganizationChart_ID FROM PR_RequestForPurchaseH").Rows.Cast(Of DataRow)().Last()
            Assert.Equal(docNo, header("DocNo").ToString())
            Assert.Equal({Db.Warehouse, Db.Clerk, Db.Unit}, {CLng(header(2)), CLng(header(3)), CLng(header(4))})
            Assert.True(frm.PanelDetail.Enabled, "the lines stay closed after the header is saved")

            AddLine(Of PR_FrmNewRequestForPurchaseD)(dlg, frm.btnAdd, "5001", "10", 2000)
            AddLine(Of PR_FrmNewRequestForPurchaseD)(dlg, frm.btnAdd, "5002", "0", 500)
            Assert.Equal({"خطا: مقدار صحیح نمی باشد"}, dlg.Shown)
            dlg.Shown.Clear()
            AddLine(Of PR_FrmNewRequestForPurchaseD)(dlg, frm.btnAdd, "5002", "4", 500)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Assert.Equal({"Paper", "Pen"}, Column(frm.GridEX1, "CM_Good_ID_N").OrderBy(Function(n) n).ToArray())
            Dim lines = F.Rows("SELECT CM_Good_ID, CM_MeasureUnit_ID, Quantity, UnitPrice, TotalPrice FROM PR_RequestForPurchaseD WHERE PR_RequestForPurchaseH_ID = " & CLng(header(0)) & " ORDER BY RowID")
            Assert.Equal(2, lines.Rows.Count)
            Assert.Equal({CDec(Db.Pen), CDec(Db.Piece), 10D, 2000D, 20000D}, lines.Rows(0).ItemArray.Select(Function(v) CDec(v)).ToArray())
            Assert.Equal(2000D, CDec(lines.Rows(1)("TotalPrice")))
            frm.Close()

            ' The request list (203101101) shows it with its count of lines.
            Dim list = OpenMenu(Of PR_FrmSelectRequestForPurchaseH)(203101101)
            SelectRow(list.GridEX1, "RowID", CLng(header(0)))
            Assert.Equal(2, CInt(list.GridEX1.CurrentRow.Cells("Count_DocD").Value))
            list.Close()

            ' Acceptance (203101102): the pen's line is accepted in full, the paper's refused.
            Dim accept = OpenMenu(Of PR_FrmNewRequestForPurchaseD_Accept)(203101102)
            Assert.Equal("معاملات جزئی", accept.cboPR_Fix_PurchaseType.Text)
            Assert.Equal(2, accept.GridEX1.RowCount)
            ' The large purchases' band (over 1,000,000,000) holds neither line.
            accept.cboPR_Fix_PurchaseType.SelectedValue = 3L
            Click(accept.ucWhere1.btnSearch)
            Assert.Equal(0, accept.GridEX1.RowCount)
            accept.chkFilter_PR_Fix_PurchaseType.Checked = False
            Click(accept.ucWhere1.btnSearch)
            Assert.Equal(2, accept.GridEX1.RowCount)
            SelectRow(accept.GridEX1, "CM_Good_ID_N", "Pen")
            accept.btnUpdate_QuantityAccepted_2.RaiseClick()
            Application.DoEvents()
            SelectRow(accept.GridEX1, "CM_Good_ID_N", "Paper")
            accept.btnUpdate_NotAccepted.RaiseClick()
            Application.DoEvents()
            AssertNoErrors()
            Assert.Equal(10D, CDec(F.Scalar("SELECT QuantityAccepted FROM PR_RequestForPurchaseD WHERE CM_Good_ID = " & Db.Pen)))
            Assert.Equal(1L, CLng(F.Scalar("SELECT COUNT(*) FROM PR_RequestForPurchaseD WHERE NotAccepted = 1 AND CM_Good_ID = " & Db.Paper)))
            Assert.Equal(0, accept.GridEX1.RowCount)
            accept.Close()
        End Using
    End Sub
#End Region
End Class
