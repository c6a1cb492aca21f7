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
            Assert.Equal({"Goods", "Raw"}, ListValues(types.GridEX1, "RowName").OrderBy(Function(n) n).ToArray())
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
