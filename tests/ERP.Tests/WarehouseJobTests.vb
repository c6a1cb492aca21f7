Imports ERP_Common
Imports ERP_WinFormApp
Imports F = ERP.Tests.DatabaseFixture

''' <summary>
''' The warehouse jobs (menu 2021xxxxx), behind the module's licence check: each screen opened with
''' Do_Functions with the main window up, its toolbar, entry screens, Save and message boxes; the
''' rows in the database and on screen.
''' </summary>
Public Class WarehouseJobTests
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

    Private Shared Function ListValues(ByVal Grid As Janus.Windows.GridEX.GridEX, ByVal Column As String) As List(Of String)
        Return Enumerable.Range(0, Grid.RowCount).Select(Function(i) CStr(Grid.GetRow(i).Cells(Column).Value)).ToList()
    End Function

    Private Shared Function Count(ByVal Table As String, ByVal Where As String) As Long
        Return CLng(F.Scalar("SELECT COUNT(*) FROM " & Table & " WHERE " & Where))
    End Function

    Private Shared Sub Click(ByVal Button As DevComponents.DotNetBar.ButtonX)
        Button.PerformClick()
        Application.DoEvents()
    End Sub

    Private Shared Function Id(ByVal Table As String, ByVal Where As String) As Long
        Return CLng(F.Scalar("SELECT MAX(RowID) FROM " & Table & " WHERE " & Where))
    End Function

    ''' <summary>A warehouse with one stock clerk, put in through the layer's own inserts.</summary>
    Private Shared Function NewWarehouse(ByVal Name As String) As Long
        F.InTransaction(Sub(tr, cn)
                            Assert.True(New ERP_DatabaseLayer.Warehouse.WH_WarehouseType(tr, cn).Insert_(Name & " type", "", Guid.NewGuid().ToString()))
                            Assert.True(New ERP_DatabaseLayer.General.GN_Person(tr, cn).Insert_(Enums.GN_Fix_PersonOrCompany.شخص, Name, Name & " clerk", Name, "clerk", 1, 0, "", -1, Guid.NewGuid().ToString()))
                        End Sub)
        Dim type = Id("WH_WarehouseType", "RowName = N'" & Name & " type'")
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Warehouse.WH_Warehouse(tr, cn).Insert_(type, Name, "", Guid.NewGuid().ToString())))
        Dim house = Id("WH_Warehouse", "RowName = N'" & Name & "'")
        Dim person = Id("GN_Person", "RowCode = N'" & Name & "'")
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Warehouse.WH_StockClerk(tr, cn).Insert_(house, person, "", Guid.NewGuid().ToString())))
        Return house
    End Function

    ''' <summary>A good whose main and default unit is Unit, put in through the layer's own insert.</summary>
    Private Shared Function NewGood(ByVal Name As String, ByVal Unit As Long) As Long
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.CommodityManagement.CM_Good(tr, cn).Insert_(Name, "", "", -1, Unit, Unit, 1, True, True, "", Guid.NewGuid().ToString())))
        Return Id("CM_Good", "RowName = N'" & Name & "'")
    End Function

    Private Shared Function NewUnit(ByVal Name As String) As Long
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.CommodityManagement.CM_MeasureGroup(tr, cn).Insert_(Name & " group", "", Guid.NewGuid().ToString())))
        Dim group = Id("CM_MeasureGroup", "RowName = N'" & Name & " group'")
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.CommodityManagement.CM_MeasureUnit(tr, cn).Insert_(group, Name, "", Guid.NewGuid().ToString())))
        Return Id("CM_MeasureUnit", "RowName = N'" & Name & "'")
    End Function

    ''' <summary>
    ''' Clicks the document screen's Add, and on the line screen (a dialog) picks the good in its
    ''' selector, types the quantity and unit price, and saves.
    ''' </summary>
    Private Shared Sub AddLine(ByVal Dlg As Dialogs, ByVal Add As DevComponents.DotNetBar.ButtonX, ByVal Good As Long, ByVal Quantity As String, ByVal Price As Decimal)
        Dim shown = False
        Dlg.Screens(GetType(CM_FrmReturnGood)) = Sub(f)
                                                     Dim sel = CType(f, CM_FrmReturnGood)
                                                     sel.ucWhere1.btnSearch.PerformClick()
                                                     Application.DoEvents()
                                                     SelectRow(sel.GridEX1, "RowID", Good)
                                                     sel.btnSelect.PerformClick()
                                                 End Sub
        Dim fill = Sub(f As Form)
                       shown = True
                       CType(f.Controls.Find("btnSelect_CM_Good", True)(0), DevComponents.DotNetBar.ButtonX).PerformClick()
                       Application.DoEvents()
                       f.Controls.Find("txtQuantity", True)(0).Text = Quantity
                       Dim money = f.Controls.Find("ucmUnitPrice", True)
                       If money.Length > 0 Then CType(money(0), MelriRia.ucMoney).Value = Price
                       CType(f.Controls.Find("btnSaveAndClose", True)(0), DevComponents.DotNetBar.ButtonX).PerformClick()
                       Application.DoEvents()
                       If Not f.IsDisposed AndAlso f.Visible Then f.Close()
                   End Sub
        Dim lines = {GetType(WH_FrmNewInputDocD), GetType(WH_FrmNewOutputDocD), GetType(WH_FrmNewRequestFromWarehouseD)}
        For Each t In lines
            Dlg.Screens(t) = fill
        Next
        Click(Add)
        For Each t In lines
            Dlg.Screens.Remove(t)
        Next
        Assert.True(shown, "the line screen did not show")
    End Sub

    <Fact>
    Public Sub InputDoc_HeaderAndLines_RaiseTheStock()
        Using dlg As New Dialogs(Main)
            Dim house = NewWarehouse("Store A")
            Dim kg = NewUnit("kg")
            Dim rice = NewGood("Rice", kg)
            Dim sugar = NewGood("Sugar", kg)
            Dim frm = OpenMenu(Of WH_FrmNewInputDocH)(202101100)
            frm.ucfWH_Warehouse.ID = house
            Application.DoEvents()
            Assert.Equal("1", frm.txtDocNo.Text)
            frm.cboWH_StockClerk.SelectedIndex = 0
            frm.ucfWH_Fix_InputDocHType.ID = 3
            frm.ucfWH_Fix_InputDocHType_2.ID = 1
            frm.txtRowDesc.Text = "first receipt"
            Click(frm.btnSaveHeader)
            AssertNoErrors()
            Assert.Empty(dlg.Shown)
            Dim doc = Id("WH_InputDocH", "WH_Warehouse_ID = " & house)
            Assert.True(frm.PanelDetail.Enabled)
            AddLine(dlg, frm.btnAdd, rice, "10", 5000)
            AddLine(dlg, frm.btnAdd, sugar, "4", 2500)
            AssertNoErrors()
            Assert.Empty(dlg.Shown)
            Assert.Equal(2, frm.GridEX1.RowCount)
            Assert.Equal(10D, CDec(F.Scalar("SELECT Stock FROM WH_Stock WHERE CM_Good_ID = " & rice & " AND WH_Warehouse_ID = " & house)))
            Assert.Equal(60000D, CDec(F.Scalar("SELECT SUM(TotalPrice) FROM WH_InputDocD WHERE WH_InputDocH_ID = " & doc)))
            frm.Close()
        End Using
    End Sub

    ''' <summary>Types a receipt of Quantity of Good into House through the receipt screen (menu 202101100).</summary>
    Private Function Receipt(ByVal Dlg As Dialogs, ByVal House As Long, ByVal Good As Long, ByVal Quantity As String, ByVal Price As Decimal) As Long
        Dim frm = OpenMenu(Of WH_FrmNewInputDocH)(202101100)
        frm.ucfWH_Warehouse.ID = House
        frm.cboWH_StockClerk.SelectedIndex = 0
        frm.ucfWH_Fix_InputDocHType.ID = 3
        frm.ucfWH_Fix_InputDocHType_2.ID = 1
        Click(frm.btnSaveHeader)
        AddLine(Dlg, frm.btnAdd, Good, Quantity, Price)
        frm.Close()
        Return Id("WH_InputDocH", "WH_Warehouse_ID = " & House)
    End Function

    Private Shared Function Stock(ByVal House As Long, ByVal Good As Long) As Decimal
        Return CDec(F.Scalar("SELECT Stock FROM WH_Stock WHERE CM_Good_ID = " & Good & " AND WH_Warehouse_ID = " & House))
    End Function

    <Fact>
    Public Sub OutputDoc_HeaderAndLines_LowerTheStock()
        Using dlg As New Dialogs(Main)
            Dim house = NewWarehouse("Store B")
            Dim box = NewUnit("box")
            Dim tea = NewGood("Tea", box)
            Receipt(dlg, house, tea, "20", 100)
            Dim frm = OpenMenu(Of WH_FrmNewOutputDocH)(202101102)
            Assert.True(frm.btnSaveHeader.Enabled)
            frm.ucfWH_Warehouse.ID = house
            Application.DoEvents()
            Assert.Equal("1", frm.txtDocNo.Text)
            frm.cboWH_StockClerk.SelectedIndex = 0
            frm.ucfWH_Fix_OutputDocHType.ID = 1
            Click(frm.btnSaveHeader)
            AssertNoErrors()
            Assert.Empty(dlg.Shown)
            AddLine(dlg, frm.btnAdd, tea, "8", 100)
            AssertNoErrors()
            Assert.Empty(dlg.Shown)
            Assert.Equal(1, frm.GridEX1.RowCount)
            Assert.Equal(12D, Stock(house, tea))
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Request_HeaderAndLines_AreSaved()
        Using dlg As New Dialogs(Main)
            Dim house = NewWarehouse("Store C")
            Dim pack = NewUnit("pack")
            Dim paper = NewGood("Paper", pack)
            F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart(tr, cn).Insert_(-1, "1", "Office", "", Guid.NewGuid().ToString())))
            Dim office = Id("HO_OrganizationChart", "RowName = N'Office'")
            Dim frm = OpenMenu(Of WH_FrmNewRequestFromWarehouseH)(202101104)
            frm.ucfWH_Warehouse.ID = house
            frm.ucfHO_OrganizationChart.ID = office
            Application.DoEvents()
            Click(frm.btnSaveHeader)
            AssertNoErrors()
            Assert.Empty(dlg.Shown)
            AddLine(dlg, frm.btnAdd, paper, "3", 0)
            AssertNoErrors()
            Assert.Empty(dlg.Shown)
            Assert.Equal(1, frm.GridEX1.RowCount)
            frm.Close()
        End Using
    End Sub

    ''' <summary>Types an issue of Quantity of Good from House through the issue screen (menu 202101102).</summary>
    Private Function Issue(ByVal Dlg As Dialogs, ByVal House As Long, ByVal Good As Long, ByVal Quantity As String) As Long
        Dim frm = OpenMenu(Of WH_FrmNewOutputDocH)(202101102)
        frm.ucfWH_Warehouse.ID = House
        frm.cboWH_StockClerk.SelectedIndex = 0
        frm.ucfWH_Fix_OutputDocHType.ID = 1
        Click(frm.btnSaveHeader)
        AddLine(Dlg, frm.btnAdd, Good, Quantity, 0)
        frm.Close()
        Return Id("WH_OutputDocH", "WH_Warehouse_ID = " & House)
    End Function

    <Fact>
    Public Sub DocumentLists_ShowTheDocumentsTyped_OpenOneToEdit_AndDeleteOne()
        Using dlg As New Dialogs(Main)
            Dim house = NewWarehouse("Store D")
            Dim kg = NewUnit("litre")
            Dim oil = NewGood("Oil", kg)
            Dim first = Receipt(dlg, house, oil, "6", 300)
            Dim second = Receipt(dlg, house, oil, "5", 200)
            Dim out = Issue(dlg, house, oil, "2")
            Assert.Empty(dlg.Shown)
            AssertNoErrors()

            Dim inputs = OpenMenu(Of WH_FrmSelectInputDocH)(202101101)
            Assert.Equal(0, inputs.GridEX1.RowCount)
            inputs.ucWhere1.btnSearch.PerformClick()
            Application.DoEvents()
            SelectRow(inputs.GridEX1, "RowID", first)
            Assert.Equal(1800D, CDec(inputs.GridEX1.CurrentRow.Cells("Sum_TotalPrice").Value))
            Dim edit = OpenedBy(Of WH_FrmNewInputDocH)(inputs.UcGridToolBar1.btnEdit)
            Assert.Equal("1", edit.txtDocNo.Text)
            Assert.Equal(1, edit.GridEX1.RowCount)
            edit.Close()
            SelectRow(inputs.GridEX1, "RowID", second)
            inputs.UcGridToolBar1.btnDelete.RaiseClick()
            Application.DoEvents()
            AssertNoErrors()
            Assert.Equal(0L, Count("WH_InputDocD", "WH_InputDocH_ID = " & second))
            Assert.Equal(4D, Stock(house, oil))
            inputs.Close()

            Dim outputs = OpenMenu(Of WH_FrmSelectOutputDocH)(202101103)
            outputs.ucWhere1.btnSearch.PerformClick()
            Application.DoEvents()
            SelectRow(outputs.GridEX1, "RowID", out)
            Dim editOut = OpenedBy(Of WH_FrmNewOutputDocH)(outputs.UcGridToolBar1.btnEdit)
            Assert.Equal(1, editOut.GridEX1.RowCount)
            editOut.Close()
            outputs.UcGridToolBar1.btnDelete.RaiseClick()
            Application.DoEvents()
            AssertNoErrors()
            Assert.Equal(6D, Stock(house, oil))
            outputs.Close()
        End Using
    End Sub

    ''' <summary>Picks a good in the report screen's good selector (CM_FrmReturnGood, a dialog).</summary>
    Private Shared Sub PickGood(ByVal Dlg As Dialogs, ByVal Button As DevComponents.DotNetBar.ButtonX, ByVal Good As Long)
        Dlg.Screens(GetType(CM_FrmReturnGood)) = Sub(f)
                                                     Dim sel = CType(f, CM_FrmReturnGood)
                                                     sel.ucWhere1.btnSearch.PerformClick()
                                                     Application.DoEvents()
                                                     SelectRow(sel.GridEX1, "RowID", Good)
                                                     sel.btnSelect.PerformClick()
                                                 End Sub
        Click(Button)
    End Sub

    <Fact>
    Public Sub Reports_StockAndKardex_FollowTheDocumentsTyped()
        Using dlg As New Dialogs(Main)
            Dim house = NewWarehouse("Store E")
            Dim other = NewWarehouse("Store F")
            Dim sack = NewUnit("sack")
            Dim flour = NewGood("Flour", sack)
            Dim salt = NewGood("Salt", sack)
            Receipt(dlg, house, flour, "30", 1000)
            Receipt(dlg, house, salt, "7", 400)
            Receipt(dlg, other, flour, "2", 1000)
            Issue(dlg, house, flour, "12")
            Assert.Empty(dlg.Shown)

            Dim stock = OpenMenu(Of WH_FrmReportStock)(202102100)
            stock.ucfWH_Warehouse.ID = house
            stock.ucWhere1.btnSearch.PerformClick()
            Application.DoEvents()
            AssertNoErrors()
            Assert.Equal(2, stock.GridEX1.RowCount)
            SelectRow(stock.GridEX1, "RowID", flour)
            Assert.Equal(18D, CDec(stock.GridEX1.CurrentRow.Cells("Stock").Value))
            SelectRow(stock.GridEX1, "RowID", salt)
            Assert.Equal(7D, CDec(stock.GridEX1.CurrentRow.Cells("Stock").Value))
            stock.Close()

            Dim kardex = OpenMenu(Of WH_FrmReportKardexKala)(202102101)
            PickGood(dlg, kardex.btnSelect_CM_Good, flour)
            Assert.Equal("Flour", kardex.txtCM_Good_ID_N.Text)
            kardex.ucfWH_Warehouse.ID = house
            kardex.ucWhere1.btnSearch.PerformClick()
            Application.DoEvents()
            AssertNoErrors()
            Assert.Equal(2, kardex.GridEX1.RowCount)
            Dim rows = Enumerable.Range(0, kardex.GridEX1.RowCount).Select(Function(i) kardex.GridEX1.GetRow(i)).ToList()
            Assert.Equal(30D, rows.Sum(Function(r) CDec(r.Cells("Quantity_Input").Value)))
            Assert.Equal(12D, rows.Sum(Function(r) CDec(r.Cells("Quantity_Output").Value)))
            kardex.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Reports_LinesOfInputsOutputsAndRequests_ListTheLinesTyped()
        Using dlg As New Dialogs(Main)
            Dim house = NewWarehouse("Store G")
            Dim can = NewUnit("can")
            Dim paint = NewGood("Paint", can)
            Receipt(dlg, house, paint, "9", 700)
            Issue(dlg, house, paint, "4")
            Assert.Empty(dlg.Shown)

            Dim inputs = OpenMenu(Of WH_FrmReportInputDocD)(202102102)
            inputs.ucfWH_Warehouse.ID = house
            inputs.ucWhere1.btnSearch.PerformClick()
            Application.DoEvents()
            AssertNoErrors()
            Assert.Equal(1, inputs.GridEX1.RowCount)
            Assert.Equal(6300D, CDec(inputs.GridEX1.GetRow(0).Cells("TotalPrice").Value))
            inputs.Close()

            Dim outputs = OpenMenu(Of WH_FrmReportOutputDocD)(202102103)
            outputs.ucfWH_Warehouse.ID = house
            outputs.ucWhere1.btnSearch.PerformClick()
            Application.DoEvents()
            AssertNoErrors()
            Assert.Equal(1, outputs.GridEX1.RowCount)
            Assert.Equal(4D, CDec(outputs.GridEX1.GetRow(0).Cells("Quantity").Value))
            outputs.Close()

            Dim requests = OpenMenu(Of WH_FrmReportRequestFromWarehouseD)(202102104)
            requests.ucWhere1.btnSearch.PerformClick()
            Application.DoEvents()
            AssertNoErrors()
            requests.Close()
        End Using
    End Sub

    <Fact>
    Public Sub BaseData_WarehouseTypeWarehouseAndStockClerk_NewEditDelete()
        Using dlg As New Dialogs(Main)
            Dim types = OpenMenu(Of WH_FrmSelectWarehouseType)(202100100)
            For Each name In {"Raw", "Goods"}
                Dim t = OpenedBy(Of WH_FrmNewWarehouseType)(types.UcGridToolBar1.btnNew)
                t.txtRowName.Text = name
                Click(t.btnSaveAndClose)
            Next
            AssertNoErrors()
            Assert.Empty(dlg.Shown)
            Assert.Contains("Goods", ListValues(types.GridEX1, "RowName"))
            Dim raw = CLng(F.Scalar("SELECT RowID FROM WH_WarehouseType WHERE RowName = N'Raw'"))

            Dim houses = OpenMenu(Of WH_FrmSelectWarehouse)(202100101)
            For Each name In {"Central", "Branch"}
                Dim w = OpenedBy(Of WH_FrmNewWarehouse)(houses.UcGridToolBar1.btnNew)
                w.ucfWH_WarehouseType.ID = raw
                w.txtRowName.Text = name
                Click(w.btnSaveAndClose)
            Next
            AssertNoErrors()
            Assert.Empty(dlg.Shown)
            Assert.Equal({"Branch", "Central"}, ListValues(houses.GridEX1, "RowName").OrderBy(Function(n) n).ToArray())
            Dim central = CLng(F.Scalar("SELECT RowID FROM WH_Warehouse WHERE RowName = N'Central'"))

            Dim persons = OpenMenu(Of GN_FrmSelectPerson)(900)
            NewPerson(persons, "9100", "Ali", "Rahimi")
            persons.Close()
            Dim ali = CLng(F.Scalar("SELECT RowID FROM GN_Person WHERE RowCode = '9100'"))
            Dim clerks = OpenMenu(Of WH_FrmSelectStockClerk)(202100102)
            Dim c = OpenedBy(Of WH_FrmNewStockClerk)(clerks.UcGridToolBar1.btnNew)
            c.ucfWH_Warehouse.ID = central
            c.ucfGN_Person.ID = ali
            Click(c.btnSaveAndClose)
            AssertNoErrors()
            Assert.Empty(dlg.Shown)
            Assert.Equal(1L, Count("WH_StockClerk", "WH_Warehouse_ID = " & central & " AND GN_Person_ID = " & ali))
            Assert.Equal(1, clerks.GridEX1.RowCount)
            clerks.Close()
            houses.Close()
            types.Close()
        End Using
    End Sub
End Class
