' Drives the warehouse screens end to end through the running main window. Each test opens a menu
' job with OpenMenu, types into its controls and presses its buttons. It then checks the message
' boxes recorded by a Dialogs scope, the grids on screen, and the rows read back with F.Scalar and
' F.Rows. Reference data such as warehouses with a clerk, units, goods and organisation units goes
' in through the database layer's Insert_ methods inside F.InTransaction, and each new row's id is
' read back as the largest matching RowID. Modal screens are answered by handlers put in
' Dlg.Screens before the click that opens them. The helpers are layered: Receipt, Issue and
' Request save a header and call TypeLine, which calls PickGood for the good.
Imports ERP_Common
Imports ERP_WinFormApp
Imports F = ERP.Tests.DatabaseFixture

''' <summary>
''' The warehouse jobs (menu 2021xxxxx), behind the module's licence check: each screen opened with
''' Do_Functions with the main window up, its toolbar, entry screens, Save and message boxes; the
''' rows in the database and on screen. Warehouses, clerks, units and goods that a job only reads
''' are put in through the layer's own inserts.
''' </summary>
Public Class WarehouseJobTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' The main window and error list belong to the class fixture, so every test in the class works
    ''' against the same window and the same list.
    ''' </summary>
    Private ReadOnly Main As GN_FrmMainERP
    Private ReadOnly Errors As List(Of Exception)

    Public Sub New(ByVal Fixture As MainWindowFixture)
        Main = Fixture.Main
        Errors = Fixture.Errors
        ' xUnit builds a new instance of the class for each test, so clearing here makes
        ' AssertNoErrors report only what the current test caused, not what an earlier test left
        ' behind.
        Errors.Clear()
    End Sub

#Region "Steps"
    Private Sub AssertNoErrors()
        ' The failure message joins every recorded exception with line feeds, so one failed
        ' assertion shows all of them at once.
        Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
    End Sub

    Private Shared Function ListValues(ByVal Grid As Janus.Windows.GridEX.GridEX, ByVal Column As String) As List(Of String)
        ' Reads the named column from every row of the grid, converting each cell value with CStr.
        ' The result is empty when the grid has no rows.
        Return Enumerable.Range(0, Grid.RowCount).Select(Function(i) CStr(Grid.GetRow(i).Cells(Column).Value)).ToList()
    End Function

    Private Shared Function Count(ByVal Table As String, ByVal Where As String) As Long
        ' The table and condition are pasted into the SQL as given. Callers quote text values
        ' themselves with N'...'.
        Return CLng(F.Scalar("SELECT COUNT(*) FROM " & Table & " WHERE " & Where))
    End Function

    Private Shared Function Id(ByVal Table As String, ByVal Where As String) As Long
        ' Takes the largest RowID among the matching rows, so when a name matches more than one
        ' row, the most recently inserted one wins. The tests keep names distinct to avoid that
        ' case.
        Return CLng(F.Scalar("SELECT MAX(RowID) FROM " & Table & " WHERE " & Where))
    End Function

    Private Shared Function Stock(ByVal House As Long, ByVal Good As Long) As Decimal
        ' Reads the single stock figure that WH_Stock holds for this good in this warehouse. Every
        ' stock assertion in the tests goes through it.
        Return CDec(F.Scalar("SELECT Stock FROM WH_Stock WHERE CM_Good_ID = " & Good & " AND WH_Warehouse_ID = " & House))
    End Function

    Private Shared Sub Click(ByVal Button As DevComponents.DotNetBar.ButtonX)
        Button.Press()
        ' Pumps the message queue after the press, so whatever the click started on screen has run
        ' before the test goes on to assert.
        Application.DoEvents()
    End Sub

    Private Shared Sub Click(ByVal Button As DevComponents.DotNetBar.ButtonItem)
        Button.Press()
        Application.DoEvents()
    End Sub

    ''' <summary>A warehouse with one stock clerk, put in through the layer's own inserts.</summary>
    Private Shared Function NewWarehouse(ByVal Name As String) As Long
        ' The warehouse type and the clerk's person go in first. Name is used as the person's
        ' RowCode, which is how the person's id is found again below.
        F.InTransaction(Sub(tr, cn)
                            Assert.True(New ERP_DatabaseLayer.Warehouse.WH_WarehouseType(tr, cn).Insert_(Name & " type", "", Guid.NewGuid().ToString()))
                            Assert.True(New ERP_DatabaseLayer.General.GN_Person(tr, cn).Insert_(Enums.GN_Fix_PersonOrCompany.شخص, Name, Name & " clerk", Name, "clerk", 1, 0, "", -1, Guid.NewGuid().ToString()))
                        End Sub)
        ' The lookups run through F.Scalar between transactions, so each insert that needs an
        ' earlier row's id comes in its own step after that row was written.
        Dim type = Id("WH_WarehouseType", "RowName = N'" & Name & " type'")
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Warehouse.WH_Warehouse(tr, cn).Insert_(type, Name, "", Guid.NewGuid().ToString())))
        Dim house = Id("WH_Warehouse", "RowName = N'" & Name & "'")
        Dim person = Id("GN_Person", "RowCode = N'" & Name & "'")
        ' Exactly one clerk is attached. ReceiptHeader and IssueHeader rely on this when they pick
        ' the first entry of the clerk box.
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Warehouse.WH_StockClerk(tr, cn).Insert_(house, person, "", Guid.NewGuid().ToString())))
        Return house
    End Function

    Private Shared Function NewUnit(ByVal Name As String) As Long
        ' A unit always sits in a measure group, so a group named after the unit is created first
        ' and its id is looked up before the unit itself is inserted.
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.CommodityManagement.CM_MeasureGroup(tr, cn).Insert_(Name & " group", "", Guid.NewGuid().ToString())))
        Dim group = Id("CM_MeasureGroup", "RowName = N'" & Name & " group'")
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.CommodityManagement.CM_MeasureUnit(tr, cn).Insert_(group, Name, "", Guid.NewGuid().ToString())))
        Return Id("CM_MeasureUnit", "RowName = N'" & Name & "'")
    End Function

    ''' <summary>A good counted in MainUnit, typed in DefaultUnit, put in through the layer's own insert.</summary>
    Private Shared Function NewGood(ByVal Name As String, ByVal MainUnit As Long, Optional ByVal DefaultUnit As Long = -1) As Long
        ' When no typing unit is given, the good is typed and counted in the same unit. The Lines
        ' test passes a separate crate unit to exercise conversion.
        If DefaultUnit = -1 Then DefaultUnit = MainUnit
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.CommodityManagement.CM_Good(tr, cn).Insert_(Name, "", "", -1, MainUnit, DefaultUnit, 1, True, True, "", Guid.NewGuid().ToString())))
        Return Id("CM_Good", "RowName = N'" & Name & "'")
    End Function

    Private Shared Function NewOrganisationUnit(ByVal Code As String, ByVal Name As String) As Long
        ' The unit is created under parent -1 with the given code. It is found again by its name,
        ' so names must differ between tests.
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart(tr, cn).Insert_(-1, Code, Name, "", Guid.NewGuid().ToString())))
        Return Id("HO_OrganizationChart", "RowName = N'" & Name & "'")
    End Function

    ''' <summary>Picks a good in the good selector (CM_FrmReturnGood, a dialog) that Button opens.</summary>
    Private Shared Sub PickGood(ByVal Dlg As Dialogs, ByVal Button As DevComponents.DotNetBar.ButtonX, ByVal Good As Long)
        ' The handler is registered before the click that opens the selector. It runs the
        ' selector's search with no filters, selects the row whose RowID is Good, and confirms the
        ' choice.
        Dlg.Screens(GetType(CM_FrmReturnGood)) = Sub(f)
                                                     Dim sel = CType(f, CM_FrmReturnGood)
                                                     sel.ucWhere1.btnSearch.Press()
                                                     Application.DoEvents()
                                                     SelectRow(sel.GridEX1, "RowID", Good)
                                                     sel.btnSelect.Press()
                                                 End Sub
        ' The handler stays registered after this click, so a later selector opened through the
        ' same Dialogs scope is answered the same way until it is replaced.
        Click(Button)
    End Sub

    ''' <summary>
    ''' Clicks the document screen's Add (or Edit), and on the line screen that it shows as a dialog
    ''' picks the good in its selector (unless Good is -1), types the quantity and unit price and
    ''' saves; a line screen that its checks keep open is closed.
    ''' </summary>
    Private Shared Sub TypeLine(ByVal Dlg As Dialogs, ByVal Button As DevComponents.DotNetBar.ButtonX, ByVal Good As Long, ByVal Quantity As String, Optional ByVal Price As Decimal = 0)
        ' Set inside the handler, so the final assertion can tell a line screen that never
        ' appeared apart from one that opened and then saved nothing.
        Dim shown = False
        Dim fill = Sub(f As Form)
                       shown = True
                       ' Controls are found by name, searching child controls too. The same
                       ' handler therefore serves receipt, issue and request lines, which share
                       ' these control names. With Good set to -1, the good already on the line is
                       ' kept, as TypeLine does when editing.
                       If Good <> -1 Then PickGood(Dlg, CType(f.Controls.Find("btnSelect_CM_Good", True)(0), DevComponents.DotNetBar.ButtonX), Good)
                       f.Controls.Find("txtQuantity", True)(0).Text = Quantity
                       ' Only receipt lines carry a unit price box. For issue and request lines
                       ' the search finds nothing and Price is ignored.
                       Dim money = f.Controls.Find("ucmUnitPrice", True)
                       If money.Length > 0 Then CType(money(0), MelriRia.ucMoney).Value = Price
                       Click(CType(f.Controls.Find("btnSaveAndClose", True)(0), DevComponents.DotNetBar.ButtonX))
                       ' When the screen's checks refuse the save, a message box is recorded and
                       ' the screen stays open. Closing it here lets the modal call return, so the
                       ' test is not left waiting.
                       If Not f.IsDisposed AndAlso f.Visible Then f.Close()
                   End Sub
        Dim lines = {GetType(WH_FrmNewInputDocD), GetType(WH_FrmNewOutputDocD), GetType(WH_FrmNewRequestFromWarehouseD)}
        For Each t In lines
            ' The same handler answers whichever of the three line screens the button opens.
            Dlg.Screens(t) = fill
        Next
        Click(Button)
        For Each t In lines
            ' Removed after the click, so later clicks in the same test open their screens without
            ' this handler answering them.
            Dlg.Screens.Remove(t)
        Next
        Assert.True(shown, "the line screen did not show")
    End Sub

    ''' <summary>The receipt screen of menu 202101100 with its header typed for House (a purchase receipt).</summary>
    Private Shared Function ReceiptHeader(ByVal House As Long) As WH_FrmNewInputDocH
        ' A new document in a warehouse that has no receipts yet shows number 1. Later tests check
        ' that numbering starts again for each warehouse.
        Dim frm = OpenMenu(Of WH_FrmNewInputDocH)(202101100)
        frm.ucfWH_Warehouse.ID = House
        ' Index 0 is the one clerk that NewWarehouse attached.
        frm.cboWH_StockClerk.SelectedIndex = 0
        frm.ucfWH_Fix_InputDocHType.ID = 3
        frm.ucfWH_Fix_InputDocHType_2.ID = 1
        Return frm
    End Function

    ''' <summary>Types a receipt of Quantity of Good into House through menu 202101100.</summary>
    Private Shared Function Receipt(ByVal Dlg As Dialogs, ByVal House As Long, ByVal Good As Long, ByVal Quantity As String, ByVal Price As Decimal) As Long
        Dim frm = ReceiptHeader(House)
        ' Lines can be added only once the header is saved. The receipt test shows the detail
        ' panel becomes enabled only after this click.
        Click(frm.btnSaveHeader)
        TypeLine(Dlg, frm.btnAdd, Good, Quantity, Price)
        frm.Close()
        ' RowID_ is read after Close and still holds the id of the header this form saved.
        Return frm.RowID_
    End Function

    ''' <summary>The issue screen of menu 202101102 with its header typed for House (an issue without a reference).</summary>
    Private Shared Function IssueHeader(ByVal House As Long) As WH_FrmNewOutputDocH
        Dim frm = OpenMenu(Of WH_FrmNewOutputDocH)(202101102)
        frm.ucfWH_Warehouse.ID = House
        frm.cboWH_StockClerk.SelectedIndex = 0
        frm.ucfWH_Fix_OutputDocHType.ID = 1
        Return frm
    End Function

    ''' <summary>Types an issue of Quantity of Good from House through menu 202101102.</summary>
    Private Shared Function Issue(ByVal Dlg As Dialogs, ByVal House As Long, ByVal Good As Long, ByVal Quantity As String) As Long
        Dim frm = IssueHeader(House)
        Click(frm.btnSaveHeader)
        TypeLine(Dlg, frm.btnAdd, Good, Quantity)
        frm.Close()
        Return frm.RowID_
    End Function

    ''' <summary>Types a request of Office to House for Quantity of Good through menu 202101104.</summary>
    Private Shared Function Request(ByVal Dlg As Dialogs, ByVal House As Long, ByVal Office As Long, ByVal Good As Long, ByVal Quantity As String) As Long
        Dim frm = OpenMenu(Of WH_FrmNewRequestFromWarehouseH)(202101104)
        ' The request header needs both the warehouse and the requesting organisation unit.
        ' Without the unit the save is refused, as the Request test shows.
        frm.ucfWH_Warehouse.ID = House
        frm.ucfHO_OrganizationChart.ID = Office
        Click(frm.btnSaveHeader)
        TypeLine(Dlg, frm.btnAdd, Good, Quantity)
        frm.Close()
        Return frm.RowID_
    End Function

    ''' <summary>Runs the list's search with its filters as they are, as the search button does.</summary>
    Private Shared Sub Search(ByVal Where As MelriRia.ucWhereBuilder)
        ' The search uses the filters exactly as they stand. List and report screens show no rows
        ' until this runs, which is why several tests first assert a row count of zero.
        Where.btnSearch.Press()
        Application.DoEvents()
    End Sub
#End Region

#Region "Jobs"
    <Fact>
    Public Sub WarehouseTypes_202100100_NewEditDelete_AndAnEmptyNameRefused()
        ' The Dialogs scope records every message box in order in Shown, and answers screens that
        ' have a handler in Screens. Disposing it at the end of the Using block ends that.
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of WH_FrmSelectWarehouseType)(202100100)
            ' The third name is empty. Its save is refused, which is the only message expected
            ' after the loop.
            For Each name In {"Raw", "Goods", ""}
                Dim t = OpenedBy(Of WH_FrmNewWarehouseType)(list.UcGridToolBar1.btnNew)
                t.txtRowName.Text = name
                Click(t.btnSaveAndClose)
                ' A refused form is still open and is closed here. A saved form closes itself, so
                ' IsDisposed is then true.
                If Not t.IsDisposed Then t.Close()
            Next
            AssertNoErrors()
            Assert.Equal({"خطا: نوع انبار را وارد کنید"}, dlg.Shown)
            Assert.Contains("Raw", ListValues(list.GridEX1, "RowName"))

            SelectRow(list.GridEX1, "RowName", "Raw")
            Dim edit = OpenedBy(Of WH_FrmNewWarehouseType)(list.UcGridToolBar1.btnEdit)
            Assert.Equal("Raw", edit.txtRowName.Text)
            edit.txtRowName.Text = "Raw materials"
            Click(edit.btnSaveAndClose)
            Assert.Equal(1L, Count("WH_WarehouseType", "RowName = N'Raw materials'"))
            ' After an edit, the list's current row holds the new name without a new search.
            Assert.Equal("Raw materials", list.GridEX1.CurrentRow.Cells("RowName").Value)

            dlg.Shown.Clear()
            SelectRow(list.GridEX1, "RowName", "Goods")
            Click(list.UcGridToolBar1.btnDelete)
            ' The delete asks for confirmation first and then reports the count, so two messages
            ' are expected in that order.
            Assert.Equal({"تائید حذف: آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "توجه: تعداد 1 رکورد حذف گردید "}, dlg.Shown)
            Assert.Equal(0L, Count("WH_WarehouseType", "RowName = N'Goods'"))
            Assert.DoesNotContain("Goods", ListValues(list.GridEX1, "RowName"))
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Lists_ShowTheCaptionsTheirCodeGives_AmountsInWholeNumbers_NoRowID_AndATypesButtonListsItsWarehouses()
        Using dlg As New Dialogs(Main)
            ' The receipt here totals 3 × 250000 = 750000. The list cell should show it as
            ' "750,000": grouped thousands, with no decimal places.
            Dim house = NewWarehouse("Cellar")
            Dim good = NewGood("Pepper", NewUnit("jar"))
            Dim doc = Receipt(dlg, house, good, "3", 250000D)
            Dim list = OpenMenu(Of WH_FrmSelectInputDocH)(202101101)
            list.ucfWH_Warehouse.ID = house
            Search(list.ucWhere1)
            SelectRow(list.GridEX1, "RowID", doc)
            ' The grid in this list holds a DataGridView. Its column headers and formatted cell
            ' text are read from that inner control.
            Dim inner = list.GridEX1.Controls.OfType(Of DataGridView)().Single()
            Dim headers = UserSteps.Headers(list.GridEX1)
            Assert.Equal({"شماره", "تاریخ", "نوع رسید"}, headers.Take(3))
            ' RowID is used to select rows but must not appear among the visible column headers.
            Assert.DoesNotContain("RowID", headers)
            Dim total = inner.Columns.Cast(Of DataGridViewColumn)().Single(Function(c) c.HeaderText = "جمع مبلغ")
            Assert.Equal("750,000", inner.Rows(list.GridEX1.CurrentRow.RowIndex).Cells(total.Index).FormattedValue)
            list.Close()

            Dim types = OpenMenu(Of WH_FrmSelectWarehouseType)(202100100)
            SelectRow(types.GridEX1, "RowName", "Cellar type")
            Assert.Equal("نوع انبار", types.GridEX1.CurrentTable.Columns("RowName").Caption)
            ' The open warehouse lists are noted before the click, so the one the details button
            ' opens can be found as the only new form.
            Dim before = OpenForms(Of WH_FrmSelectWarehouse)()
            ClickCell(types.GridEX1, "btnViewDetails")
            Dim houses = Assert.Single(OpenForms(Of WH_FrmSelectWarehouse)().Except(before))
            ' The list opened from the Cellar type shows only Cellar, meaning it is filtered to
            ' warehouses of the selected type.
            Assert.Equal({"Cellar"}, ListValues(houses.GridEX1, "RowName").ToArray())
            Assert.Equal("نام انبار", houses.GridEX1.CurrentTable.Columns("RowName").Caption)
            AssertNoErrors()
            houses.Close()
            types.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Warehouses_202100101_NewEditDelete_AndOneWithoutATypeRefused()
        Using dlg As New Dialogs(Main)
            F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Warehouse.WH_WarehouseType(tr, cn).Insert_("Cold", "", Guid.NewGuid().ToString())))
            Dim cold = Id("WH_WarehouseType", "RowName = N'Cold'")
            Dim list = OpenMenu(Of WH_FrmSelectWarehouse)(202100101)
            For Each name In {"North", "South"}
                Dim w = OpenedBy(Of WH_FrmNewWarehouse)(list.UcGridToolBar1.btnNew)
                ' Only North is given a type. South's save is refused, and no South row is
                ' written.
                w.ucfWH_WarehouseType.ID = If(name = "North", cold, -1)
                w.txtRowName.Text = name
                Click(w.btnSaveAndClose)
                If Not w.IsDisposed Then w.Close()
            Next
            AssertNoErrors()
            Assert.Equal({"خطا: نوع انبار را انتخاب کنید"}, dlg.Shown)
            Assert.Equal(0L, Count("WH_Warehouse", "RowName = N'South'"))
            Assert.Equal(cold, CLng(F.Scalar("SELECT WH_WarehouseType_ID FROM WH_Warehouse WHERE RowName = N'North'")))

            SelectRow(list.GridEX1, "RowName", "North")
            ' The _N column holds the name of the referenced type, shown next to its id.
            Assert.Equal("Cold", list.GridEX1.CurrentRow.Cells("WH_WarehouseType_ID_N").Value)
            Dim edit = OpenedBy(Of WH_FrmNewWarehouse)(list.UcGridToolBar1.btnEdit)
            Assert.Equal(cold, CLng(edit.ucfWH_WarehouseType.ReturnId))
            edit.txtRowName.Text = "North store"
            Click(edit.btnSaveAndClose)
            Assert.Contains("North store", ListValues(list.GridEX1, "RowName"))

            dlg.Shown.Clear()
            SelectRow(list.GridEX1, "RowName", "North store")
            Click(list.UcGridToolBar1.btnDelete)
            AssertNoErrors()
            Assert.Equal("توجه: تعداد 1 رکورد حذف گردید ", dlg.Shown.Last())
            ' The LIKE pattern matches both the first and the edited name, so neither survives the
            ' delete.
            Assert.Equal(0L, Count("WH_Warehouse", "RowName LIKE N'North%'"))
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub StockClerks_202100102_NewAndDelete_AndTheSamePersonTwiceRefused()
        Using dlg As New Dialogs(Main)
            Dim house = NewWarehouse("Depot")
            F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.General.GN_Person(tr, cn).Insert_(Enums.GN_Fix_PersonOrCompany.شخص, "9100", "Ali Rahimi", "Ali", "Rahimi", 1, 0, "", -1, Guid.NewGuid().ToString())))
            Dim ali = Id("GN_Person", "RowCode = N'9100'")
            Dim list = OpenMenu(Of WH_FrmSelectStockClerk)(202100102)
            ' The same person is saved twice for the same warehouse. The second save is refused as
            ' a repeat.
            For i = 1 To 2
                Dim c = OpenedBy(Of WH_FrmNewStockClerk)(list.UcGridToolBar1.btnNew)
                c.ucfWH_Warehouse.ID = house
                c.ucfGN_Person.ID = ali
                Click(c.btnSaveAndClose)
                If Not c.IsDisposed Then c.Close()
            Next
            AssertNoErrors()
            Assert.Equal({"خطا: انباردار تکراری می باشد"}, dlg.Shown)
            Dim clerk = Id("WH_StockClerk", "WH_Warehouse_ID = " & house & " AND GN_Person_ID = " & ali)
            ' Two clerks are expected: the one NewWarehouse attached plus Ali. Ali's refused
            ' repeat adds nothing.
            Assert.Equal(2L, Count("WH_StockClerk", "WH_Warehouse_ID = " & house))
            Assert.Equal("Ali Rahimi", ListValues(list.GridEX1, "GN_Person_ID_N").Single(Function(n) n = "Ali Rahimi"))

            dlg.Shown.Clear()
            SelectRow(list.GridEX1, "RowID", clerk)
            Click(list.UcGridToolBar1.btnDelete)
            AssertNoErrors()
            Assert.Equal(0L, Count("WH_StockClerk", "RowID = " & clerk))
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Receipt_202101100_HeaderAndTwoLines_RaiseTheStock()
        Using dlg As New Dialogs(Main)
            Dim house = NewWarehouse("Store A")
            Dim kg = NewUnit("kg")
            Dim rice = NewGood("Rice", kg)
            Dim sugar = NewGood("Sugar", kg)
            Dim frm = ReceiptHeader(house)
            ' The warehouse is new, so its first receipt gets number 1.
            Assert.Equal("1", frm.txtDocNo.Text)
            frm.txtRowDesc.Text = "first receipt"
            Click(frm.btnSaveHeader)
            Assert.True(frm.PanelDetail.Enabled)
            TypeLine(dlg, frm.btnAdd, rice, "10", 5000)
            TypeLine(dlg, frm.btnAdd, sugar, "4", 2500)
            AssertNoErrors()
            Assert.Empty(dlg.Shown)
            ' Line totals are quantity times unit price: 10 × 5000 = 50000 for rice and 4 × 2500 =
            ' 10000 for sugar.
            Assert.Equal({"50000", "10000"}, ListValues(frm.GridEX1, "TotalPrice").Select(Function(v) CDec(v).ToString("0")).ToArray())
            Dim row = F.Rows("SELECT DocNo, WH_Fix_InputDocHType_ID, RowDesc FROM WH_InputDocH WHERE RowID = " & frm.RowID_).Rows(0)
            Assert.Equal({"1", "3", "first receipt"}, {row(0).ToString(), row(1).ToString(), row(2).ToString()})
            ' Each receipt line adds its quantity to the stock of that good in that warehouse.
            Assert.Equal(10D, Stock(house, rice))
            Assert.Equal(4D, Stock(house, sugar))
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ReceiptList_202101101_FindsByNumber_OpensOneToEdit_AndDeletesOneWithItsStock()
        Using dlg As New Dialogs(Main)
            Dim house = NewWarehouse("Store D")
            Dim litre = NewUnit("litre")
            Dim oil = NewGood("Oil", litre)
            Dim first = Receipt(dlg, house, oil, "6", 300)
            Dim second = Receipt(dlg, house, oil, "5", 200)
            ' The second receipt in the same warehouse gets the next number, 2.
            Assert.Equal(2L, CLng(F.Scalar("SELECT DocNo FROM WH_InputDocH WHERE RowID = " & second)))

            Dim list = OpenMenu(Of WH_FrmSelectInputDocH)(202101101)
            Assert.Equal(0, list.GridEX1.RowCount)
            list.ucfWH_Warehouse.ID = house
            ' With the number filter set to run from 2 to 2, only the second receipt is found.
            ' Unchecking the filter brings back both receipts.
            list.chkFilter_FDateOrDocNo.Checked = True
            list.optDocNo.Checked = True
            list.txtDocNo1.Text = "2"
            list.txtDocNo2.Text = "2"
            Search(list.ucWhere1)
            Assert.Equal({second.ToString()}, ListValues(list.GridEX1, "RowID").ToArray())
            list.chkFilter_FDateOrDocNo.Checked = False
            Search(list.ucWhere1)
            Assert.Equal(2, list.GridEX1.RowCount)
            SelectRow(list.GridEX1, "RowID", first)
            ' The first receipt's sum is 6 × 300 = 1800.
            Assert.Equal(1800D, CDec(list.GridEX1.CurrentRow.Cells("Sum_TotalPrice").Value))

            Dim edit = OpenedBy(Of WH_FrmNewInputDocH)(list.UcGridToolBar1.btnEdit)
            Assert.Equal({"1", "1"}, {edit.txtDocNo.Text, edit.GridEX1.RowCount.ToString()})
            ' The header of a saved document is locked until Edit Header is pressed. Only then can
            ' the description be changed and saved again.
            Click(edit.btnEditHeader)
            edit.txtRowDesc.Text = "checked"
            Click(edit.btnSaveHeader)
            Assert.Equal("checked", F.Scalar("SELECT RowDesc FROM WH_InputDocH WHERE RowID = " & first))
            edit.Close()

            SelectRow(list.GridEX1, "RowID", second)
            Click(list.UcGridToolBar1.btnDelete)
            AssertNoErrors()
            Assert.Equal("توجه: تعداد 1 رکورد حذف گردید ", dlg.Shown.Last())
            Assert.Equal(0L, Count("WH_InputDocD", "WH_InputDocH_ID = " & second))
            ' Deleting the second receipt removes its lines and takes its 5 off the stock: 6 + 5 −
            ' 5 = 6.
            Assert.Equal(6D, Stock(house, oil))
            Assert.Equal({first.ToString()}, ListValues(list.GridEX1, "RowID").ToArray())
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Issue_202101102_HeaderAndLine_LowerTheStock()
        Using dlg As New Dialogs(Main)
            Dim house = NewWarehouse("Store B")
            Dim box = NewUnit("box")
            Dim tea = NewGood("Tea", box)
            Receipt(dlg, house, tea, "20", 100)
            Dim frm = IssueHeader(house)
            Assert.Equal("1", frm.txtDocNo.Text)
            Click(frm.btnSaveHeader)
            AssertNoErrors()
            Assert.True(frm.PanelDetail.Enabled)
            ' The price passed here is ignored because an issue line has no unit price box.
            TypeLine(dlg, frm.btnAdd, tea, "8", 100)
            AssertNoErrors()
            Assert.Empty(dlg.Shown)
            Assert.Equal({"8"}, ListValues(frm.GridEX1, "Quantity").Select(Function(v) CDec(v).ToString("0")).ToArray())
            Assert.Equal(1L, CLng(F.Scalar("SELECT WH_Fix_OutputDocHType_ID FROM WH_OutputDocH WHERE RowID = " & frm.RowID_)))
            ' 20 received minus 8 issued leaves 12.
            Assert.Equal(12D, Stock(house, tea))
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub IssueList_202101103_OpensOneToEdit_AndDeletesItWithItsStock()
        Using dlg As New Dialogs(Main)
            Dim house = NewWarehouse("Store H")
            Dim bag = NewUnit("bag")
            Dim beans = NewGood("Beans", bag)
            Receipt(dlg, house, beans, "10", 50)
            Dim out = Issue(dlg, house, beans, "3")
            Issue(dlg, house, beans, "1")
            ' 10 received, minus issues of 3 and 1, leaves 6.
            Assert.Equal(6D, Stock(house, beans))

            Dim list = OpenMenu(Of WH_FrmSelectOutputDocH)(202101103)
            list.ucfWH_Warehouse.ID = house
            Search(list.ucWhere1)
            Assert.Equal(2, list.GridEX1.RowCount)
            SelectRow(list.GridEX1, "RowID", out)
            Dim edit = OpenedBy(Of WH_FrmNewOutputDocH)(list.UcGridToolBar1.btnEdit)
            Assert.Equal({"1", "1"}, {edit.txtDocNo.Text, edit.GridEX1.RowCount.ToString()})
            edit.Close()
            ' The list's current row is still the first issue, so the delete acts on it and its 3
            ' return to stock: 6 + 3 = 9.
            Click(list.UcGridToolBar1.btnDelete)
            AssertNoErrors()
            Assert.Equal("توجه: تعداد 1 رکورد حذف گردید ", dlg.Shown.Last())
            Assert.Equal(0L, Count("WH_OutputDocH", "RowID = " & out))
            Assert.Equal(9D, Stock(house, beans))
            Assert.Equal(1, list.GridEX1.RowCount)
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Request_202101104_HeaderAndLine_AndOneWithoutItsUnitRefused()
        Using dlg As New Dialogs(Main)
            Dim house = NewWarehouse("Store C")
            Dim pack = NewUnit("pack")
            Dim paper = NewGood("Paper", pack)
            Dim office = NewOrganisationUnit("1", "Office")
            Dim frm = OpenMenu(Of WH_FrmNewRequestFromWarehouseH)(202101104)
            frm.ucfWH_Warehouse.ID = house
            Click(frm.btnSaveHeader)
            ' The header is saved without an organisation unit. The save is refused with one
            ' message, and no header row is written.
            Assert.Equal({"خطا: واحد درخواست کننده را انتخاب کنید"}, dlg.Shown)
            Assert.Equal(0L, Count("WH_RequestFromWarehouseH", "WH_Warehouse_ID = " & house))

            dlg.Shown.Clear()
            frm.ucfHO_OrganizationChart.ID = office
            Click(frm.btnSaveHeader)
            TypeLine(dlg, frm.btnAdd, paper, "3")
            AssertNoErrors()
            Assert.Empty(dlg.Shown)
            Assert.Equal(1, frm.GridEX1.RowCount)
            Dim row = F.Rows("SELECT H.DocNo, H.HO_OrganizationChart_ID, D.CM_Good_ID, D.Quantity FROM WH_RequestFromWarehouseH H JOIN WH_RequestFromWarehouseD D ON D.WH_RequestFromWarehouseH_ID = H.RowID WHERE H.RowID = " & frm.RowID_).Rows(0)
            ' Header and line are read through the join, so a single row checks the number, the
            ' requesting unit, the good and the quantity together.
            Assert.Equal({"1", office.ToString(), paper.ToString(), "3"}, {row(0).ToString(), row(1).ToString(), row(2).ToString(), CDec(row(3)).ToString("0")})
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub RequestList_202101105_OpensOneToEdit_AndDeletesIt()
        Using dlg As New Dialogs(Main)
            Dim house = NewWarehouse("Store J")
            Dim roll = NewUnit("roll")
            Dim cable = NewGood("Cable", roll)
            Dim office = NewOrganisationUnit("2", "Workshop")
            ' Two requests in the same warehouse. The first one is edited below and the second one
            ' is deleted.
            Dim first = Request(dlg, house, office, cable, "2")
            Dim second = Request(dlg, house, office, cable, "4")
            Assert.Empty(dlg.Shown)

            Dim list = OpenMenu(Of WH_FrmSelectRequestFromWarehouseH)(202101105)
            list.ucfWH_Warehouse.ID = house
            Search(list.ucWhere1)
            Assert.Equal(2, list.GridEX1.RowCount)
            SelectRow(list.GridEX1, "RowID", first)
            Dim edit = OpenedBy(Of WH_FrmNewRequestFromWarehouseH)(list.UcGridToolBar1.btnEdit)
            Assert.Equal(office, CLng(edit.ucfHO_OrganizationChart.ReturnId))
            Assert.Equal(1, edit.GridEX1.RowCount)
            Click(edit.btnEditHeader)
            edit.txtRowDesc.Text = "urgent"
            Click(edit.btnSaveHeader)
            Assert.Equal("urgent", F.Scalar("SELECT RowDesc FROM WH_RequestFromWarehouseH WHERE RowID = " & first))
            edit.Close()

            SelectRow(list.GridEX1, "RowID", second)
            Click(list.UcGridToolBar1.btnDelete)
            AssertNoErrors()
            Assert.Equal("توجه: تعداد 1 رکورد حذف گردید ", dlg.Shown.Last())
            ' Deleting the header removes its lines too, and one request stays in the list.
            Assert.Equal(0L, Count("WH_RequestFromWarehouseD", "WH_RequestFromWarehouseH_ID = " & second))
            Assert.Equal(1, list.GridEX1.RowCount)
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Reports_202102100_And_202102101_StockAndKardex_FollowTheDocumentsTyped()
        Using dlg As New Dialogs(Main)
            Dim house = NewWarehouse("Store E")
            Dim other = NewWarehouse("Store F")
            Dim sack = NewUnit("sack")
            Dim flour = NewGood("Flour", sack)
            Dim salt = NewGood("Salt", sack)
            ' Store E gets 30 flour and 7 salt, then gives out 12 flour. Store F gets 2 flour,
            ' which the warehouse filter must keep out of Store E's report.
            Receipt(dlg, house, flour, "30", 1000)
            Receipt(dlg, house, salt, "7", 400)
            Receipt(dlg, other, flour, "2", 1000)
            Issue(dlg, house, flour, "12")
            Assert.Empty(dlg.Shown)

            Dim report = OpenMenu(Of WH_FrmReportStock)(202102100)
            Assert.Equal(0, report.GridEX1.RowCount)
            report.ucfWH_Warehouse.ID = house
            Search(report.ucWhere1)
            AssertNoErrors()
            Assert.Equal(2, report.GridEX1.RowCount)
            SelectRow(report.GridEX1, "RowID", flour)
            ' 30 received minus 12 issued leaves 18.
            Assert.Equal(18D, CDec(report.GridEX1.CurrentRow.Cells("Stock").Value))
            SelectRow(report.GridEX1, "RowID", salt)
            Assert.Equal(7D, CDec(report.GridEX1.CurrentRow.Cells("Stock").Value))
            ' Without a warehouse the stock of both adds up.
            report.ucfWH_Warehouse.ID = -1
            ' PickGood sets the report's good filter. With the warehouse cleared, flour shows as
            ' one row of 18 + 2 = 20.
            PickGood(dlg, report.btnSelect_CM_Good, flour)
            Search(report.ucWhere1)
            Assert.Equal({"20"}, ListValues(report.GridEX1, "Stock").Select(Function(v) CDec(v).ToString("0")).ToArray())
            report.Close()

            Dim kardex = OpenMenu(Of WH_FrmReportKardexKala)(202102101)
            PickGood(dlg, kardex.btnSelect_CM_Good, flour)
            Assert.Equal("Flour", kardex.txtCM_Good_ID_N.Text)
            kardex.ucfWH_Warehouse.ID = house
            Search(kardex.ucWhere1)
            AssertNoErrors()
            Dim rows = Enumerable.Range(0, kardex.GridEX1.RowCount).Select(Function(i) kardex.GridEX1.GetRow(i)).ToList()
            ' The kardex lists Store E's movements of flour only, one row per document in order:
            ' the receipt of 30 in, then the issue of 12 out.
            Assert.Equal({"30/0", "0/12"}, rows.Select(Function(r) CDec(r.Cells("Quantity_Input").Value).ToString("0") & "/" & CDec(r.Cells("Quantity_Output").Value).ToString("0")).ToArray())
            kardex.Close()
        End Using
    End Sub

    <Fact>
    Public Sub StockReport_202102100_ShowsThePickedGoodsBarcode_WhileAnotherCompanyHasItsOwnDefaultCodingSystem()
        Using dlg As New Dialogs(Main)
            F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.CommodityManagement.CM_CodingSystems(tr, cn).Insert_("Shelf code", "", Guid.NewGuid().ToString())))
            Dim coding = Id("CM_CodingSystems", "RowName = N'Shelf code'")
            ' The new coding system is made the default for the current company.
            F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.CommodityManagement.CM_CodingSystems(tr, cn).Update_IsDefault(coding)))
            Dim other = CLng(F.Scalar("SELECT MIN(RowID) FROM GN_Company WHERE RowID <> " & PublicVariables.CurrentCompanyInfo_.RowID))
            ' A second default coding system is written straight into the table for another
            ' company. The report must still use the current company's default.
            F.Scalar("INSERT INTO CM_CodingSystems (GN_Company_ID, RowName, IsDefault) VALUES (" & other & ", N'Other company code', 1)")
            Dim rivet = NewGood("Rivet", NewUnit("carton"))
            ' The code is stored under the current company's default system. Picking the good
            ' should bring it into the barcode box.
            F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.CommodityManagement.CM_GoodCodes(tr, cn).Insert_("6261234", rivet, coding, "", Guid.NewGuid().ToString())))

            Dim report = OpenMenu(Of WH_FrmReportStock)(202102100)
            ' Finally closes the report even when an assertion fails, so later tests that share
            ' the main window do not find it still open.
            Try
                PickGood(dlg, report.btnSelect_CM_Good, rivet)
                AssertNoErrors()
                Assert.Equal("6261234", report.txtBarcode.Text)
            Finally
                report.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Reports_202102102_To_202102104_ListTheLinesOfReceiptsIssuesAndRequests()
        Using dlg As New Dialogs(Main)
            Dim house = NewWarehouse("Store G")
            Dim can = NewUnit("can")
            Dim paint = NewGood("Paint", can)
            Dim office = NewOrganisationUnit("3", "Paint shop")
            Receipt(dlg, house, paint, "9", 700)
            Issue(dlg, house, paint, "4")
            Request(dlg, house, office, paint, "5")
            Assert.Empty(dlg.Shown)

            Dim inputs = OpenMenu(Of WH_FrmReportInputDocD)(202102102)
            inputs.ucfWH_Warehouse.ID = house
            Search(inputs.ucWhere1)
            ' One receipt line of 9 × 700 = 6300.
            Assert.Equal({"6300"}, ListValues(inputs.GridEX1, "TotalPrice").Select(Function(v) CDec(v).ToString("0")).ToArray())
            inputs.Close()

            Dim outputs = OpenMenu(Of WH_FrmReportOutputDocD)(202102103)
            outputs.ucfWH_Warehouse.ID = house
            Search(outputs.ucWhere1)
            Assert.Equal({"4"}, ListValues(outputs.GridEX1, "Quantity").Select(Function(v) CDec(v).ToString("0")).ToArray())
            outputs.Close()

            Dim requests = OpenMenu(Of WH_FrmReportRequestFromWarehouseD)(202102104)
            requests.ucfWH_Warehouse.ID = house
            Search(requests.ucWhere1)
            Assert.Equal({"5"}, ListValues(requests.GridEX1, "Quantity").Select(Function(v) CDec(v).ToString("0")).ToArray())
            requests.Close()
            AssertNoErrors()
        End Using
    End Sub
#End Region

#Region "Rules"
    <Fact>
    Public Sub ReceiptHeader_MissingFieldsAndARepeatedNumberRefused_NumbersRunPerWarehouse_AndItsWarehouseStaysOnceItHasLines()
        Using dlg As New Dialogs(Main)
            Dim house = NewWarehouse("Store K")
            Dim other = NewWarehouse("Store L")
            Dim unit = NewUnit("piece")
            Dim nail = NewGood("Nail", unit)
            Receipt(dlg, house, nail, "1", 1)

            Dim frm = OpenMenu(Of WH_FrmNewInputDocH)(202101100)
            ' This first save has no warehouse. The next has no receipt type. The one with type 8
            ' lacks a further field that type needs. The last uses number 1, which is already
            ' taken. Each save is refused with one message, four in order.
            Click(frm.btnSaveHeader)
            frm.ucfWH_Warehouse.ID = house
            ' The number proposed once the warehouse is set is one past that warehouse's existing
            ' receipt.
            Assert.Equal("2", frm.txtDocNo.Text)
            frm.cboWH_StockClerk.SelectedIndex = 0
            Click(frm.btnSaveHeader)
            frm.ucfWH_Fix_InputDocHType.ID = 8
            frm.ucfWH_Fix_InputDocHType_2.ID = 1
            Click(frm.btnSaveHeader)
            frm.ucfWH_Fix_InputDocHType.ID = 3
            frm.txtDocNo.Text = "1"
            Click(frm.btnSaveHeader)
            Assert.Equal({"خطا: انبار را انتخاب کنید", "خطا: نوع رسید را انتخاب کنید", "خطا: انبار مبدا را انتخاب کنید", "خطا: شماره برگه تکراری می باشد"}, dlg.Shown)
            ' Only the receipt made at the start exists, so none of the four refused saves wrote a
            ' header.
            Assert.Equal(1L, Count("WH_InputDocH", "WH_Warehouse_ID = " & house))

            ' The other warehouse numbers from 1; its own 1 is no repeat.
            dlg.Shown.Clear()
            frm.ucfWH_Warehouse.ID = other
            Assert.Equal("1", frm.txtDocNo.Text)
            frm.cboWH_StockClerk.SelectedIndex = 0
            Click(frm.btnSaveHeader)
            Assert.Empty(dlg.Shown)
            TypeLine(dlg, frm.btnAdd, nail, "2", 1)
            Click(frm.btnEditHeader)
            ' The header now has a line, so moving it to another warehouse is refused. The stored
            ' warehouse stays Store L.
            frm.ucfWH_Warehouse.ID = house
            frm.cboWH_StockClerk.SelectedIndex = 0
            Click(frm.btnSaveHeader)
            Assert.Equal({"خطا: این برگه دارای جزئیات می باشد امکان ویرایش انبار وجود ندارد"}, dlg.Shown)
            Assert.Equal(other, CLng(F.Scalar("SELECT WH_Warehouse_ID FROM WH_InputDocH WHERE RowID = " & frm.RowID_)))
            AssertNoErrors()
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Lines_CountInTheMainUnit_EditAndDeleteMoveTheStock_AndAnIssuePastTheStockLeavesItNegative()
        Using dlg As New Dialogs(Main)
            Dim house = NewWarehouse("Store M")
            Dim piece = NewUnit("bottle")
            Dim crate = Id("CM_MeasureUnit", "RowID = " & piece)
            ' Crate goes into the same measure group as bottle, so the two can be converted.
            F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.CommodityManagement.CM_MeasureUnit(tr, cn).Insert_(CLng(F.Scalar("SELECT CM_MeasureGroup_ID FROM CM_MeasureUnit WHERE RowID = " & piece)), "crate", "", Guid.NewGuid().ToString())))
            crate = Id("CM_MeasureUnit", "RowName = N'crate'")
            ' One crate converts to 12 bottles. Water is counted in bottles and typed in crates.
            F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.CommodityManagement.CM_MeasureConvert(tr, cn).Insert_(crate, piece, 12, "", Guid.NewGuid().ToString())))
            Dim water = NewGood("Water", piece, crate)

            Dim frm = ReceiptHeader(house)
            Click(frm.btnSaveHeader)
            ' An empty quantity is refused with one message. TypeLine closes the line screen that
            ' stays open, and no line is written.
            TypeLine(dlg, frm.btnAdd, water, "", 0)
            TypeLine(dlg, frm.btnAdd, water, "2", 24000)
            Assert.Equal({"خطا: مقدار صحیح نمی باشد"}, dlg.Shown)
            Dim line = F.Rows("SELECT CM_MeasureUnit_ID, Quantity_Claculated, UnitPrice_Claculated FROM WH_InputDocD WHERE WH_InputDocH_ID = " & frm.RowID_).Rows(0)
            ' The line keeps the typed unit, crate, with calculated values in bottles: 2 crates ×
            ' 12 = 24 bottles, and a price of 24000 per crate ÷ 12 = 2000 per bottle.
            Assert.Equal({crate.ToString(), "24", "2000"}, {line(0).ToString(), CDec(line(1)).ToString("0"), CDec(line(2)).ToString("0")})
            Assert.Equal(24D, Stock(house, water))

            ' Edit the line to 3 crates, then delete it.
            TypeLine(dlg, frm.btnEdit, -1, "3", 24000)
            Assert.Equal(36D, Stock(house, water))
            Click(frm.btnDelete)
            Assert.Equal("توجه: تعداد 1 رکورد حذف گردید ", dlg.Shown.Last())
            Assert.Equal(0D, Stock(house, water))
            Assert.Equal(0, frm.GridEX1.RowCount)
            frm.Close()

            ' Nothing refuses an issue larger than the stock: the stock goes below zero.
            dlg.Shown.Clear()
            ' The receipt of 1 crate adds 12 bottles. The issue of 2 crates takes 24, leaving 12 −
            ' 24 = −12.
            Receipt(dlg, house, water, "1", 0)
            Issue(dlg, house, water, "2")
            Assert.Empty(dlg.Shown)
            Assert.Equal(-12D, Stock(house, water))
            AssertNoErrors()
        End Using
    End Sub

    <Fact>
    Public Sub ReceiptLine_EditedToAnotherGood_MovesItsStockFromTheOldGoodToTheNewOne()
        Using dlg As New Dialogs(Main)
            Dim house = NewWarehouse("Store R")
            Dim tin = NewUnit("tin")
            Dim lentils = NewGood("Lentils", tin)
            Dim barley = NewGood("Barley", tin)

            Dim frm = ReceiptHeader(house)
            Click(frm.btnSaveHeader)
            TypeLine(dlg, frm.btnAdd, lentils, "5", 1000)
            Assert.Equal(5D, Stock(house, lentils))

            ' The edit screen clears the unit when another good is picked; the unit is picked again.
            dlg.Screens(GetType(WH_FrmNewInputDocD)) = Sub(f)
                                                          Dim line = CType(f, WH_FrmNewInputDocD)
                                                          PickGood(dlg, line.btnSelect_CM_Good, barley)
                                                          line.ucfCM_MeasureUnit.ID = tin
                                                          Click(line.btnSaveAndClose)
                                                      End Sub
            Click(frm.btnEdit)
            dlg.Screens.Remove(GetType(WH_FrmNewInputDocD))
            frm.Close()
            Assert.Empty(dlg.Shown)
            ' RowID_ still holds the header's id after Close, which lets the line's good be
            ' checked.
            Assert.Equal(barley, CLng(F.Scalar("SELECT CM_Good_ID FROM WH_InputDocD WHERE WH_InputDocH_ID = " & frm.RowID_)))
            ' The edit takes the 5 off lentils and puts them on barley.
            Assert.Equal(0D, Stock(house, lentils))
            Assert.Equal(5D, Stock(house, barley))
            AssertNoErrors()
        End Using
    End Sub

    <Fact>
    Public Sub Transfer_AnIssueToAnotherWarehouseIsPickedByItsReceiptThere_WhichCopiesItsLines()
        Using dlg As New Dialogs(Main)
            Dim source = NewWarehouse("Store N")
            Dim target = NewWarehouse("Store P")
            Dim unit = NewUnit("sheet")
            Dim glass = NewGood("Glass", unit)
            Receipt(dlg, source, glass, "10", 80)

            Dim outward = IssueHeader(source)
            ' With output type 12 the header needs a destination warehouse. The save without one
            ' is refused, the save with the source as destination is refused, and the third save
            ' with the target goes through: two messages.
            outward.ucfWH_Fix_OutputDocHType.ID = 12
            Click(outward.btnSaveHeader)
            outward.ucfWH_Warehouse_ID_To.ID = source
            Click(outward.btnSaveHeader)
            outward.ucfWH_Warehouse_ID_To.ID = target
            Click(outward.btnSaveHeader)
            Assert.Equal({"خطا: انبار مقصد را انتخاب کنید", "خطا: انبار مقصد و انبار مبدا نمیتوانند یکی باشند"}, dlg.Shown)
            TypeLine(dlg, outward.btnAdd, glass, "4", 80)
            outward.Close()
            Assert.Equal(6D, Stock(source, glass))

            dlg.Shown.Clear()
            Dim inward = ReceiptHeader(target)
            ' Receipt type 8 with a source warehouse is what the auto-document button needs to
            ' offer issues from that warehouse.
            inward.ucfWH_Fix_InputDocHType.ID = 8
            inward.ucfWH_Warehouse_ID_From.ID = source
            Click(inward.btnSaveHeader)
            Dim listed = 0
            ' The selector's handler counts the issues it offers, selects the issue made above by
            ' its RowID, and confirms.
            dlg.Screens(GetType(WH_FrmReturnOutputDocH_ForWH_InputDocH)) = Sub(f)
                                                                               Dim sel = CType(f, WH_FrmReturnOutputDocH_ForWH_InputDocH)
                                                                               listed = sel.GridEX1.RowCount
                                                                               SelectRow(sel.GridEX1, "RowID", outward.RowID_)
                                                                               sel.btnSelect.Press()
                                                                           End Sub
            Click(inward.btnSelectAutoDocID)
            AssertNoErrors()
            Assert.Empty(dlg.Shown)
            Assert.Equal(1, listed)
            ' The info box describes the picked issue, which is number 1 in Store N.
            Assert.StartsWith("حواله شماره 1 بتاریخ", inward.txtAutoDocID_Info.Text)
            Assert.Equal(1, inward.GridEX1.RowCount)
            ' Picking the issue copies its line into the receipt, which puts 4 into the target's
            ' stock.
            Assert.Equal(4D, Stock(target, glass))

            ' Once received, the issue is not offered again.
            dlg.Screens(GetType(WH_FrmReturnOutputDocH_ForWH_InputDocH)) = Sub(f)
                                                                               ' The second handler only counts the offers and
                                                                               ' closes the selector. The issue already received is
                                                                               ' no longer listed.
                                                                               listed = CType(f, WH_FrmReturnOutputDocH_ForWH_InputDocH).GridEX1.RowCount
                                                                               f.Close()
                                                                           End Sub
            Click(inward.btnSelectAutoDocID)
            Assert.Equal(0, listed)
            inward.Close()
        End Using
    End Sub

    <Fact>
    Public Sub RequestAnsweredByAnIssueOfItsUnit_IssuesWhatIsLeft_AndIsOfferedNoMore()
        Using dlg As New Dialogs(Main)
            Dim house = NewWarehouse("Store Q")
            Dim unit = NewUnit("ream")
            Dim paper = NewGood("A4", unit)
            Dim office = NewOrganisationUnit("4", "Accounts")
            Receipt(dlg, house, paper, "50", 10)
            Request(dlg, house, office, paper, "7")

            Dim outward = IssueHeader(house)
            ' The destination is set to an organisation unit, so the batch screen offers that
            ' unit's requests to this warehouse.
            outward.cboWH_Fix_OutputDocHDestination.SelectedValue = CLng(Enums.WH_Fix_OutputDocHDestination.HO_OrganizationChart)
            outward.ucfHO_OrganizationChart.ID = office
            Click(outward.btnSaveHeader)
            Assert.Empty(dlg.Shown)
            Dim offered As New List(Of String)
            dlg.Screens(GetType(WH_FrmNewOutputDocD_Batch)) = Sub(f)
                                                                  Dim batch = CType(f, WH_FrmNewOutputDocD_Batch)
                                                                  ' Sum_NotDelivered is the part of each request line
                                                                  ' not yet issued. Here it is the whole 7.
                                                                  offered = ListValues(batch.GridEX1, "Sum_NotDelivered")
                                                                  batch.GridEX1.SelectedItems.Add(0)
                                                                  ' Selecting the first row and confirming adds it as
                                                                  ' an issue line. This brings a confirmation message
                                                                  ' and then the count of lines added.
                                                                  batch.btnSelect.Press()
                                                                  Application.DoEvents()
                                                                  batch.Close()
                                                              End Sub
            Click(outward.btnAdd_Batch)
            AssertNoErrors()
            Assert.Equal({"7"}, offered.Select(Function(v) CDec(v).ToString("0")).ToArray())
            Assert.Equal({"تایید عملیات: آیا از افزودن رکوردهای انتخاب شده مطمئن هستید", "توجه: تعداد 1 رکورد اضافه گردید "}, dlg.Shown)
            Assert.Equal(1, outward.GridEX1.RowCount)
            ' Issuing the 7 requested leaves 50 − 7 = 43.
            Assert.Equal(43D, Stock(house, paper))

            dlg.Screens(GetType(WH_FrmNewOutputDocD_Batch)) = Sub(f)
                                                                  ' With the request fully issued, the batch screen
                                                                  ' offers no rows.
                                                                  offered = ListValues(CType(f, WH_FrmNewOutputDocD_Batch).GridEX1, "RowID")
                                                                  f.Close()
                                                              End Sub
            Click(outward.btnAdd_Batch)
            Assert.Empty(offered)
            outward.Close()
        End Using
    End Sub
#End Region
End Class
