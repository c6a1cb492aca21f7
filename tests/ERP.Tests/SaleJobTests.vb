Imports ERP_Common
Imports ERP_WinFormApp
Imports Janus.Windows.GridEX
Imports F = ERP.Tests.DatabaseFixture

''' <summary>
''' The sale jobs (menu 2041xx), behind the module's licence check: Do_Functions with the main
''' window up opens each screen, and the test types and clicks as a user would.
''' </summary>
Public Class SaleJobTests
    Implements IClassFixture(Of MainWindowFixture)

    Private ReadOnly Main As GN_FrmMainERP
    Private ReadOnly Errors As List(Of Exception)

    Public Sub New(ByVal Fixture As MainWindowFixture)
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
        Return CLng(F.Scalar("SELECT RowID FROM " & Table & " WHERE " & Where))
    End Function

    Private Shared Function Count(ByVal Table As String, ByVal Where As String) As Long
        Return CLng(F.Scalar("SELECT COUNT(*) FROM " & Table & " WHERE " & Where))
    End Function

    Private Shared Function ListValues(ByVal Grid As GridEX, ByVal Column As String) As List(Of String)
        Return Enumerable.Range(0, Grid.RowCount).Select(Function(i) CStr(Grid.GetRow(i).Cells(Column).Value)).ToList()
    End Function

    ''' <summary>A control of a screen, by its name in the designer.</summary>
    Private Shared Function Part(Of T)(ByVal Screen As Form, ByVal Name As String) As T
        Return CType(Screen.GetType().GetProperty(Name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).GetValue(Screen), T)
    End Function

    ''' <summary>
    ''' Drives the next modal screen of type T that a click opens (Dialogs hands it over), and closes
    ''' it if Act leaves it open (its checks refused the input) or fails.
    ''' </summary>
    Private Shared Sub OnScreen(Of T As Form)(ByVal Dlg As Dialogs, ByVal Act As Action(Of T))
        Dlg.Screens(GetType(T)) = Sub(f)
                                      Try
                                          Act(CType(f, T))
                                      Finally
                                          If Not f.IsDisposed AndAlso f.Visible Then f.Close()
                                      End Try
                                  End Sub
    End Sub

    ''' <summary>Inserts a row through the layer (rows that the accounting or commodity screens make) and returns its RowID.</summary>
    Private Shared Function Inserted(ByVal Table As String, ByVal Insert As Func(Of SqlClient.SqlTransaction, SqlClient.SqlConnection, String, Boolean)) As Long
        Dim uid = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()
        F.InTransaction(Sub(tr, cn) Assert.True(Insert(tr, cn, uid)))
        Return CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier(Table, uid))
    End Function

    ''' <summary>An account of the chart.</summary>
    Private Shared Function NewAccount(ByVal Code As String, ByVal Name As String) As Long
        Return Inserted("AC_AccountTree", Function(tr, cn, u) New ERP_DatabaseLayer.Accounting.AC_AccountTree(tr, cn).Insert_(-1, -1, Code, Name, "", u))
    End Function

    Private Shared Unit As Long = -1

    ''' <summary>A good that can be sold, counted in the unit "Piece".</summary>
    Private Shared Function NewGood(ByVal Name As String) As Long
        If Unit = -1 OrElse Count("CM_MeasureUnit", "RowID = " & Unit) = 0 Then
            Dim group = Inserted("CM_MeasureGroup", Function(tr, cn, u) New ERP_DatabaseLayer.CommodityManagement.CM_MeasureGroup(tr, cn).Insert_("Count", "", u))
            Unit = Inserted("CM_MeasureUnit", Function(tr, cn, u) New ERP_DatabaseLayer.CommodityManagement.CM_MeasureUnit(tr, cn).Insert_(group, "Piece", "", u))
        End If
        Return Inserted("CM_Good", Function(tr, cn, u) New ERP_DatabaseLayer.CommodityManagement.CM_Good(tr, cn).Insert_(Name, "", "", -1, Unit, Unit, 1, True, True, "", u))
    End Function

    ''' <summary>Registers the good selector (CM_FrmReturnGood) that a button opens next: the user picks the good.</summary>
    Private Shared Sub PickGood(ByVal Dlg As Dialogs, ByVal Good As Long)
        OnScreen(Of CM_FrmReturnGood)(Dlg, Sub(sel)
            SelectRow(sel.GridEX1, "RowID", Good)
            sel.btnSelect.PerformClick()
        End Sub)
    End Sub

    ''' <summary>A sale centre, typed on 204100104.</summary>
    Private Function NewSaleCenter(ByVal Code As String) As Long
        Dim list = OpenMenu(Of SL_FrmSelectSaleCenter)(204100104)
        Dim frm = OpenedBy(Of SL_FrmNewSaleCenter)(list.UcGridToolBar1.btnNew)
        frm.txtRowCode.Text = Code
        frm.txtRowName.Text = "Centre " & Code
        Click(frm.btnSaveAndClose)
        list.Close()
        Return IdOf("SL_SaleCenter", "RowCode = '" & Code & "'")
    End Function

    ''' <summary>
    ''' A person (typed on 900's list, with Account picked for each of its posting types when given)
    ''' taken onto the customer list (204100101) with a code; returns the customer's RowID.
    ''' </summary>
    Private Function NewCustomer(ByVal Dlg As Dialogs, ByVal Code As String, ByVal Last As String, Optional ByVal Account As Long = -1) As Long
        Dim persons = OpenMenu(Of GN_FrmSelectPerson)(900)
        Dim person = OpenedBy(Of GN_FrmNewPerson)(persons.UcGridToolBar1.btnNew)
        person.txtRowCode.Text = Code
        person.txtFirstName.Text = "Sara"
        person.txtLastName.Text = Last
        If Account <> -1 Then PickAccounts(Dlg, person.AC_ucAccountTreeForOtherParts1, CStr(F.Scalar("SELECT RowCode FROM AC_AccountTree WHERE RowID = " & Account)), Account)
        Click(person.btnSaveAndClose)
        persons.Close()
        Dim list = OpenMenu(Of GN_FrmSelectPerson_PersonType)(204100101)
        Dim frm = OpenedBy(Of GN_FrmNewPerson_PersonType)(list.UcGridToolBar1.btnNew)
        frm.ucfGN_Person.ID = IdOf("GN_Person", "RowCode = '" & Code & "'")
        frm.txtRowCode.Text = Code
        Click(frm.btnSaveAndClose)
        list.Close()
        Return IdOf("GN_Person_GN_Fix_PersonType", "RowCode = '" & Code & "'")
    End Function

    ''' <summary>Registers the person-of-a-type selector that a button opens next: the user lists the active ones and picks the row.</summary>
    Private Shared Sub PickPerson(ByVal Dlg As Dialogs, ByVal ID As Long)
        OnScreen(Of GN_FrmReturnPerson_PersonType)(Dlg, Sub(sel)
            sel.cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndex = 0
            SelectRow(sel.GridEX1, "RowID", ID)
            sel.btnSelect.PerformClick()
        End Sub)
    End Sub

    ''' <summary>Registers the percent-or-amount screen (discount, tax) that a button opens next: the user types a percent.</summary>
    Private Shared Sub TypePercent(ByVal Dlg As Dialogs, ByVal Percent As String)
        OnScreen(Of GN_FrmReturnPercentOrTot)(Dlg, Sub(p)
            p.optPercent.Checked = True
            p.txtPercent.Text = Percent
            p.btnSaveAndClose.PerformClick()
        End Sub)
    End Sub

    ''' <summary>Picks the account for every posting type row of an account-tree control, through its chooser button.</summary>
    Private Shared Sub PickAccounts(ByVal Dlg As Dialogs, ByVal Tree As AC_ucAccountTreeForOtherParts, ByVal Code As String, ByVal Account As Long)
        Dim grid = Tree.GridEX1
        For r = 0 To grid.RowCount - 1
            grid.MoveTo(r)
            OnScreen(Of AC_FrmReturnAccountLastLevel)(Dlg, Sub(sel)
                sel.txtSearch.Text = Code
                SelectRow(sel.GridEX1, "RowID", Account)
                sel.btnSelect.PerformClick()
            End Sub)
            ClickCell(grid, "btnAC_AccountTree_ID")
            Assert.Equal(Code, grid.GetRow(r).Cells("AC_AccountTree_ID_C").Value)
        Next
    End Sub
#End Region

#Region "Base data"
    ''' <summary>
    ''' Customers or marketers: a category type on the TypesCode list with a category under it, a
    ''' person taken onto the ListCode list with a code and that category; the same person is refused
    ''' a second time.
    ''' </summary>
    Private Sub PersonsOfType(ByVal TypesCode As Long, ByVal ListCode As Long, ByVal Type As Enums.GN_Fix_PersonType, ByVal Code As String, ByVal Last As String)
        Using dlg As New Dialogs(Main)
            Dim persons = OpenMenu(Of GN_FrmSelectPerson)(900)
            NewPerson(persons, Code, "Reza", Last)
            persons.Close()
            Dim personID = IdOf("GN_Person", "RowCode = '" & Code & "'")

            Dim types = OpenMenu(Of GN_FrmSelectPersonCategoryType)(TypesCode)
            Dim frmType = OpenedBy(Of GN_FrmNewPersonCategoryType)(types.UcGridToolBar1.btnNew)
            frmType.txtRowName.Text = "Region " & Code
            Click(frmType.btnSaveAndClose)
            Dim typeID = IdOf("GN_PersonCategoryType", "RowName = N'Region " & Code & "'")
            Assert.Equal(CLng(Type), CLng(F.Scalar("SELECT GN_Fix_PersonType_ID FROM GN_PersonCategoryType WHERE RowID = " & typeID)))
            SelectRow(types.GridEX1, "RowID", typeID)
            ClickCell(types.GridEX1, "btnViewDetails")
            Dim categories = Assert.Single(OpenForms(Of GN_FrmSelectPersonCategory)())
            OnScreen(Of GN_FrmNewPersonCategory)(dlg, Sub(frm)
                frm.txtRowCode.Text = "1"
                frm.txtRowName.Text = "West " & Code
                frm.btnSaveAndClose.PerformClick()
            End Sub)
            categories.UcGridToolBar1.btnNew.RaiseClick()
            Application.DoEvents()
            categories.Close()
            types.Close()
            Dim categoryID = IdOf("GN_PersonCategory", "RowName = N'West " & Code & "'")

            Dim list = OpenMenu(Of GN_FrmSelectPerson_PersonType)(ListCode)
            For Each attempt In {1, 2}
                Dim frm = OpenedBy(Of GN_FrmNewPerson_PersonType)(list.UcGridToolBar1.btnNew)
                frm.ucfGN_Person.ID = personID
                frm.txtRowCode.Text = Code & attempt
                SelectRow(frm.GridEX1, "RowID", typeID)
                OnScreen(Of MelriRia.FrmForienKeySelector)(dlg, Sub(sel)
                    SelectRow(sel.GridEX1, "RowID", categoryID)
                    sel.btnReturn.PerformClick()
                End Sub)
                ClickCell(frm.GridEX1, "GN_PersonCategory_ID_N")
                Click(frm.btnSaveAndClose)
                If Not frm.IsDisposed Then frm.Close()
            Next
            Assert.Equal({"خطا: شخص تکراری می باشد"}, dlg.Shown)
            AssertNoErrors()
            Dim id = IdOf("GN_Person_GN_Fix_PersonType", "GN_Person_ID = " & personID)
            Assert.Equal(CLng(Type), CLng(F.Scalar("SELECT GN_Fix_PersonType_ID FROM GN_Person_GN_Fix_PersonType WHERE RowID = " & id)))
            Assert.Equal(categoryID, CLng(F.Scalar("SELECT GN_PersonCategory_ID FROM GN_PFPT_PC WHERE GN_Person_GN_Fix_PersonType_ID = " & id)))
            SelectRow(list.GridEX1, "RowID", id)
            Assert.Equal(Code & "1", list.GridEX1.CurrentRow.Cells("RowCode").Value)
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Customer_WithACategoryOfItsType_204100100_204100101()
        PersonsOfType(204100100, 204100101, Enums.GN_Fix_PersonType.Customer, "71", "Karimi")
    End Sub

    <Fact>
    Public Sub Marketer_WithACategoryOfItsType_204100102_204100103()
        PersonsOfType(204100102, 204100103, Enums.GN_Fix_PersonType.Marketer, "72", "Sadeghi")
    End Sub

    <Fact>
    Public Sub SaleCenter_NewEditDelete_AndAnEmptyCodeRefused_204100104()
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of SL_FrmSelectSaleCenter)(204100104)
            Dim frm = OpenedBy(Of SL_FrmNewSaleCenter)(list.UcGridToolBar1.btnNew)
            frm.txtRowName.Text = "Central"
            Click(Part(Of Button)(frm, "btnSaveAndClose"))
            Assert.Equal({"خطا: کد را وارد کنید"}, dlg.Shown)
            frm.txtRowCode.Text = "1"
            Click(Part(Of Button)(frm, "btnSaveAndClose"))
            frm = OpenedBy(Of SL_FrmNewSaleCenter)(list.UcGridToolBar1.btnNew)
            frm.txtRowCode.Text = "2"
            frm.txtRowName.Text = "North"
            Click(Part(Of Button)(frm, "btnSaveAndClose"))
            Assert.Single(dlg.Shown)
            AssertNoErrors()
            Assert.Equal({"Central", "North"}, ListValues(list.GridEX1, "RowName").Where(Function(n) n = "Central" OrElse n = "North").OrderBy(Function(n) n).ToArray())

            SelectRow(list.GridEX1, "RowName", "North")
            frm = OpenedBy(Of SL_FrmNewSaleCenter)(list.UcGridToolBar1.btnEdit)
            Assert.Equal("2", frm.txtRowCode.Text)
            frm.txtRowName.Text = "North east"
            Click(Part(Of Button)(frm, "btnSaveAndClose"))
            Assert.Equal(1L, Count("SL_SaleCenter", "RowCode = '2' AND RowName = N'North east'"))

            SelectRow(list.GridEX1, "RowName", "North east")
            list.UcGridToolBar1.btnDelete.RaiseClick()
            Application.DoEvents()
            AssertNoErrors()
            Assert.Equal(0L, Count("SL_SaleCenter", "RowCode = '2'"))
            Assert.Equal(1L, Count("SL_SaleCenter", "RowName = N'Central'"))
            Assert.DoesNotContain("North east", ListValues(list.GridEX1, "RowName"))
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub DeliveryPlace_NewEditDelete_AndANameRefusedTwice_204100105()
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of SL_FrmSelectDeliveryPlace)(204100105)
            For Each name In {"Dock A", "Dock B", "Dock A"}
                Dim frm = OpenedBy(Of SL_FrmNewDeliveryPlace)(list.UcGridToolBar1.btnNew)
                frm.txtRowName.Text = name
                Click(Part(Of Button)(frm, "btnSaveAndClose"))
                If Not frm.IsDisposed Then frm.Close()
            Next
            Assert.Equal({"خطا: نام تکراری می باشد"}, dlg.Shown)
            Assert.Equal(2L, Count("SL_DeliveryPlace", "RowName LIKE N'Dock %'"))

            SelectRow(list.GridEX1, "RowName", "Dock B")
            Dim edit = OpenedBy(Of SL_FrmNewDeliveryPlace)(list.UcGridToolBar1.btnEdit)
            edit.txtRowDesc.Text = "behind the store"
            Click(edit.btnSaveAndClose)
            Assert.Equal("behind the store", F.Scalar("SELECT RowDesc FROM SL_DeliveryPlace WHERE RowName = N'Dock B'"))

            SelectRow(list.GridEX1, "RowName", "Dock B")
            list.UcGridToolBar1.btnDelete.RaiseClick()
            Application.DoEvents()
            AssertNoErrors()
            Assert.Equal({"Dock A"}, ListValues(list.GridEX1, "RowName").Where(Function(n) n.StartsWith("Dock")).ToArray())
            list.Close()
        End Using
    End Sub

    ''' <summary>
    ''' A type list with posting accounts (increase, decrease and pattern types): an empty name is
    ''' refused with Refusal; a type is added with an account picked for each of its posting types
    ''' (Types); the edit screen shows them; delete takes the type and its accounts.
    ''' </summary>
    Private Sub TypeWithAccounts(Of TList As Form, TEntry As Form)(ByVal Code As Long, ByVal Table As String, ByVal Name As String, ByVal Refusal As String, ByVal Types As Long())
        Dim account = NewAccount(Code.ToString().Substring(7), "Account " & Name)
        Dim accountCode = Code.ToString().Substring(7)
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of TList)(Code)
            Dim toolbar = Part(Of MelriRia.ucGridToolBar)(list, "UcGridToolBar1")
            Dim grid = Part(Of GridEX)(list, "GridEX1")
            Dim frm = OpenedBy(Of TEntry)(toolbar.btnNew)
            Dim tree = Part(Of AC_ucAccountTreeForOtherParts)(frm, "AC_ucAccountTreeForOtherParts1")
            Assert.Equal(Types, ListValues(tree.GridEX1, "RowID").Select(Function(v) CLng(v)).ToArray())
            PickAccounts(dlg, tree, accountCode, account)
            Click(Part(Of Button)(frm, "btnSaveAndClose"))
            Assert.Equal({Refusal}, dlg.Shown)
            Part(Of TextBox)(frm, "txtRowName").Text = Name
            Click(Part(Of Button)(frm, "btnSaveAndClose"))
            Assert.Single(dlg.Shown)
            AssertNoErrors()
            Dim id = IdOf(Table, "RowName = N'" & Name & "'")
            Assert.Equal(Types, F.Rows("SELECT AC_Fix_AutoDocAccountType_ID FROM AC_AccountTree_ForOtherParts WHERE AC_AccountTree_ID = " & account &
                                       " AND OtherParts_RowID = " & id & " ORDER BY 1").Rows.Cast(Of DataRow)().Select(Function(r) CLng(r(0))).ToArray())

            SelectRow(grid, "RowID", id)
            Dim edit = OpenedBy(Of TEntry)(toolbar.btnEdit)
            tree = Part(Of AC_ucAccountTreeForOtherParts)(edit, "AC_ucAccountTreeForOtherParts1")
            Assert.All(ListValues(tree.GridEX1, "AC_AccountTree_ID_C"), Sub(c) Assert.Equal(accountCode, c))
            edit.Close()

            SelectRow(grid, "RowID", id)
            toolbar.btnDelete.RaiseClick()
            Application.DoEvents()
            AssertNoErrors()
            Assert.Equal(0L, Count(Table, "RowID = " & id))
            Assert.Equal(0L, Count("AC_AccountTree_ForOtherParts", "AC_AccountTree_ID = " & account))
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub InvoiceIncreaseType_KeepsItsPostingAccounts_204100106()
        TypeWithAccounts(Of SL_FrmSelectInvoiceIncreaseType, SL_FrmNewInvoiceIncreaseType)(204100106, "SL_InvoiceIncreaseType", "Transport", "خطا: نوع اضافات فاکتور فروش را وارد کنید", {25, 30})
    End Sub

    <Fact>
    Public Sub InvoiceDecreaseType_KeepsItsPostingAccounts_204100107()
        TypeWithAccounts(Of SL_FrmSelectInvoiceDecreaseType, SL_FrmNewInvoiceDecreaseType)(204100107, "SL_InvoiceDecreaseType", "Damage", "خطا: نوع کسورات فاکتور فروش را وارد کنید", {26, 31})
    End Sub

    <Fact>
    Public Sub InvoicePatternType_KeepsItsPostingAccounts_204100108()
        TypeWithAccounts(Of SL_FrmSelectAccDocPatternType_InvoiceH, SL_FrmNewAccDocPatternType_InvoiceH)(204100108, "SL_AccDocPatternType_InvoiceH", "Retail", "خطا: نوع فاکتور فروش را وارد کنید", {22, 23, 24})
    End Sub

    <Fact>
    Public Sub ReturnPatternType_KeepsItsPostingAccounts_204100109()
        TypeWithAccounts(Of SL_FrmSelectAccDocPatternType_InvoiceReturnH, SL_FrmNewAccDocPatternType_InvoiceReturnH)(204100109, "SL_AccDocPatternType_InvoiceReturnH", "Retail returns", "خطا: نوع فاکتور برگشت از فروش را وارد کنید", {27, 28, 29})
    End Sub
#End Region

#Region "Documents"
    ''' <summary>Adds a line to a price list through its Add button: the good from the selector, the quantity range, the unit and the unit price.</summary>
    Private Shared Sub AddPriceLine(ByVal Dlg As Dialogs, ByVal Frm As SL_FrmNewPriceListH, ByVal Good As Long, ByVal QuantityFrom As String, ByVal QuantityTo As String, ByVal Price As Decimal)
        OnScreen(Of SL_FrmNewPriceListD)(Dlg, Sub(line)
            PickGood(Dlg, Good)
            line.btnSelect_CM_Good.PerformClick()
            line.txtQuantityFrom.Text = QuantityFrom
            line.txtQuantityTo.Text = QuantityTo
            line.ucfCM_MeasureUnit.ID = Unit
            line.ucmUnitPrice.Value = Price
            line.btnSaveAndClose.PerformClick()
        End Sub)
        Click(Frm.btnAdd)
        Assert.Empty(Dlg.Screens)
    End Sub

    <Fact>
    Public Sub PriceList_WithLinesByQuantity_ListedEditedAndDeleted_204101100_204101101()
        Dim center = NewSaleCenter("11")
        Dim tea = NewGood("Tea")
        Using dlg As New Dialogs(Main)
            Dim frm = OpenMenu(Of SL_FrmNewPriceListH)(204101100)
            ' The next number after the last list's.
            Dim docNo = CLng(F.Scalar("SELECT COALESCE(MAX(DocNo), 0) + 1 FROM SL_PriceListH"))
            Assert.Equal(docNo.ToString(), frm.txtDocNo.Text)
            frm.ucfSL_SaleCenter.ID = center
            frm.txtRowDesc.Text = "Spring prices"
            Click(frm.btnSaveHeader)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Dim header = IdOf("SL_PriceListH", "DocNo = " & docNo)
            Assert.Equal(center, CLng(F.Scalar("SELECT SL_SaleCenter_ID FROM SL_PriceListH WHERE RowID = " & header)))

            AddPriceLine(dlg, frm, tea, "1", "10", 1500D)
            AddPriceLine(dlg, frm, tea, "11", "100", 1400D)
            AddPriceLine(dlg, frm, tea, "50", "200", 1300D)
            Assert.Equal({"خطا: محدوده مقداری تکراری می باشد"}, dlg.Shown)
            AssertNoErrors()
            Assert.Equal(2, frm.GridEX1.RowCount)
            Assert.Equal(2900D, CDec(F.Scalar("SELECT SUM(UnitPrice) FROM SL_PriceListD WHERE SL_PriceListH_ID = " & header & " AND CM_Good_ID = " & tea)))
            frm.Close()

            Dim list = OpenMenu(Of SL_FrmSelectPriceListH)(204101101)
            SelectRow(list.GridEX1, "RowID", header)
            Dim edit = OpenedBy(Of SL_FrmNewPriceListH)(list.UcGridToolBar1.btnEdit)
            Assert.Equal("Spring prices", edit.txtRowDesc.Text)
            Assert.Equal(2, edit.GridEX1.RowCount)
            Click(edit.btnEditHeader)
            edit.txtRowDesc.Text = "Summer prices"
            Click(edit.btnSaveHeader)
            edit.Close()
            Assert.Equal("Summer prices", F.Scalar("SELECT RowDesc FROM SL_PriceListH WHERE RowID = " & header))

            SelectRow(list.GridEX1, "RowID", header)
            list.UcGridToolBar1.btnDelete.RaiseClick()
            Application.DoEvents()
            AssertNoErrors()
            Assert.Equal(0L, Count("SL_PriceListH", "RowID = " & header))
            Assert.Equal(0L, Count("SL_PriceListD", "SL_PriceListH_ID = " & header))
            list.Close()
        End Using
    End Sub
    ''' <summary>Adds a line to a pre-invoice through its Add button: the good, the quantity, the unit price and a discount percent.</summary>
    Private Shared Sub AddPreInvoiceLine(ByVal Dlg As Dialogs, ByVal Frm As SL_FrmNewBeforeInvoiceH, ByVal Good As Long, ByVal Quantity As String, ByVal Price As Decimal, ByVal Discount As String)
        OnScreen(Of SL_FrmNewBeforeInvoiceD)(Dlg, Sub(line)
            PickGood(Dlg, Good)
            line.btnSelect_CM_Good.PerformClick()
            line.txtQuantity.Text = Quantity
            line.ucmUnitPrice.Value = Price
            If Discount <> "" Then
                TypePercent(Dlg, Discount)
                line.btnDiscount.PerformClick()
            End If
            line.btnSaveAndClose.PerformClick()
        End Sub)
        Click(Frm.btnAdd)
        Assert.Empty(Dlg.Screens)
    End Sub

    <Fact>
    Public Sub PreInvoice_LinesDiscountTaxAndIncrease_MakeItsTotals_204101102_204101103()
        Dim center = NewSaleCenter("21")
        Dim customer = NewCustomer(Nothing, "7301", "Amini")
        Dim sugar = NewGood("Sugar")
        Dim rice = NewGood("Rice")
        Dim freight = Inserted("SL_InvoiceIncreaseType", Function(tr, cn, u) New ERP_DatabaseLayer.Sale.SL_InvoiceIncreaseType(tr, cn).Insert_("Freight", "", u))
        Using dlg As New Dialogs(Main)
            Dim frm = OpenMenu(Of SL_FrmNewBeforeInvoiceH)(204101102)
            Dim docNo = frm.txtDocNo.Text
            frm.txtExpirationDays.Text = "10"
            frm.ucfSL_SaleCenter.ID = center
            Click(frm.btnSaveHeader)
            Assert.Equal({"خطا: مشتری را انتخاب کنید"}, dlg.Shown)
            PickPerson(dlg, customer)
            Click(frm.btnSelect_GN_Person_GN_Fix_PersonType_Customer)
            Assert.Equal("7301", frm.txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text)
            Click(frm.btnSaveHeader)
            Assert.Single(dlg.Shown)
            AssertNoErrors()
            Dim header = IdOf("SL_BeforeInvoiceH", "DocNo = " & docNo)
            Assert.True(frm.PanelDetail.Enabled)

            ' Sugar 10 x 2,000 less 10%; rice 4 x 5,000.
            AddPreInvoiceLine(dlg, frm, sugar, "10", 2000D, "10")
            AddPreInvoiceLine(dlg, frm, rice, "4", 5000D, "")
            Assert.Equal(2, frm.GridEX1.RowCount)
            Assert.Equal("40,000", frm.txtSumItemTot.Text)
            Assert.Equal("2,000", frm.txtSumDiscountItemTot.Text)

            ' Tax of 9% on the whole, and a freight of 1,000.
            TypePercent(dlg, "9")
            Click(frm.btnTax)
            OnScreen(Of SL_FrmNewBeforeInvoiceIncrease)(dlg, Sub(inc)
                inc.ucfSL_InvoiceIncreaseType.ID = freight
                inc.optTot.Checked = True
                inc.ucmIncreaseTot.Value = 1000D
                inc.btnSaveHeader.PerformClick()
            End Sub)
            Click(frm.btnSumInvoiceIncrease)
            Assert.Single(dlg.Shown)
            AssertNoErrors()
            Assert.Equal("3,600", frm.txtTaxTot.Text)
            Assert.Equal("1,000", frm.txtSumInvoiceIncreaseTot.Text)
            Assert.Equal("42,600", frm.txtPayableTot.Text)
            Dim row = F.Rows("SELECT SumItemTot, SumDiscountItemTot, TaxTot, SumInvoiceIncreaseTot, PayableTot FROM SL_BeforeInvoiceH WHERE RowID = " & header).Rows(0)
            Assert.Equal({40000D, 2000D, 3600D, 1000D, 42600D}, row.ItemArray.Select(Function(v) CDec(v)).ToArray())
            frm.Close()

            ' The list finds it by its number; its edit screen shows the lines; delete takes it with its lines.
            Dim list = OpenMenu(Of SL_FrmSelectBeforeInvoiceH)(204101103)
            SelectRow(list.GridEX1, "RowID", header)
            Dim edit = OpenedBy(Of SL_FrmNewBeforeInvoiceH)(list.UcGridToolBar1.btnEdit)
            Assert.Equal(2, edit.GridEX1.RowCount)
            Assert.Equal("42,600", edit.txtPayableTot.Text)
            edit.Close()
            SelectRow(list.GridEX1, "RowID", header)
            list.UcGridToolBar1.btnDelete.RaiseClick()
            Application.DoEvents()
            AssertNoErrors()
            Assert.Equal(0L, Count("SL_BeforeInvoiceH", "RowID = " & header))
            Assert.Equal(0L, Count("SL_BeforeInvoiceD", "SL_BeforeInvoiceH_ID = " & header))
            Assert.Equal(0L, Count("SL_BeforeInvoiceIncrease", "SL_BeforeInvoiceH_ID = " & header))
            list.Close()
        End Using
    End Sub
    ''' <summary>Adds a line to an invoice through its Add button: the good and the quantity; the price is the one the screen shows. Returns that price.</summary>
    Private Shared Function AddInvoiceLine(ByVal Dlg As Dialogs, ByVal Frm As SL_FrmNewInvoiceH, ByVal Good As Long, ByVal Quantity As String) As Decimal
        Dim price As Decimal = -1
        OnScreen(Of SL_FrmNewInvoiceD)(Dlg, Sub(line)
            PickGood(Dlg, Good)
            line.btnSelect_CM_Good.PerformClick()
            line.txtQuantity.Text = Quantity
            price = line.ucmUnitPrice.Value
            line.btnSaveAndClose.PerformClick()
        End Sub)
        Click(Frm.btnAdd)
        Assert.Empty(Dlg.Screens)
        Return price
    End Function

    ''' <summary>
    ''' The sale of a pattern type whose sale, tax and discount accounts are 4101, 2301 and 4102, to
    ''' a customer whose receivable account is 1301 (rows of the accounting screens, inserted here).
    ''' </summary>
    Private Class Posting
        Public Pattern, Customer, Damage, Sale, Tax, Receivable, Decrease As Long
    End Class

    Private Function NewPosting(ByVal Dlg As Dialogs, ByVal Code As String) As Posting
        Dim p As New Posting
        p.Sale = NewAccount("41" & Code, "Sales " & Code)
        p.Tax = NewAccount("23" & Code, "Tax " & Code)
        p.Receivable = NewAccount("13" & Code, "Debtors " & Code)
        p.Decrease = NewAccount("42" & Code, "Damages " & Code)
        p.Pattern = Inserted("SL_AccDocPatternType_InvoiceH", Function(tr, cn, u) New ERP_DatabaseLayer.Sale.SL_AccDocPatternType_InvoiceH(tr, cn).Insert_("Retail " & Code, "", u))
        p.Damage = Inserted("SL_InvoiceDecreaseType", Function(tr, cn, u) New ERP_DatabaseLayer.Sale.SL_InvoiceDecreaseType(tr, cn).Insert_("Damage " & Code, "", u))
        p.Customer = NewCustomer(Dlg, "74" & Code, "Rahmani", p.Receivable)
        F.InTransaction(Sub(tr, cn)
                            Dim o As New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts(tr, cn)
                            Assert.True(o.Insert_(p.Pattern, 22, p.Sale) AndAlso o.Insert_(p.Pattern, 23, p.Tax) AndAlso o.Insert_(p.Pattern, 24, p.Sale))
                            Assert.True(o.Insert_(p.Damage, 26, p.Decrease))
                        End Sub)
        Return p
    End Function

    ''' <summary>A price list of the sale centre dated Date, typed on 204101100: each line (good, from, to, price).</summary>
    Private Sub NewPriceList(ByVal Dlg As Dialogs, ByVal Center As Long, ByVal FDate As String, ByVal ParamArray Lines As Object()())
        Dim frm = OpenMenu(Of SL_FrmNewPriceListH)(204101100)
        frm.ucfSL_SaleCenter.ID = Center
        frm.ucFDate.Value = FDate
        Click(frm.btnSaveHeader)
        For Each l In Lines
            AddPriceLine(Dlg, frm, CLng(l(0)), CStr(l(1)), CStr(l(2)), CDec(l(3)))
        Next
        frm.Close()
    End Sub

    ''' <summary>The rows of the automatic accounting document posted for a document: account, debit, credit.</summary>
    Private Shared Function Posted(ByVal AutoDoc As Enums.AC_Fix_AutoDoc, ByVal ID As Long) As DataTable
        Return F.Rows("SELECT AC_AccountTree_ID, BedTot, BesTot FROM AC_DocD WHERE AC_Fix_AutoDoc_ID = " & CLng(AutoDoc) & " AND AutoDocID = " & ID & " ORDER BY SortInDocH")
    End Function

    <Fact>
    Public Sub Invoice_PricesFromThePriceList_TaxAndDecrease_PostsItsDocument_204101104_204101105()
        Dim center = NewSaleCenter("31")
        Dim tea = NewGood("Green tea")
        Dim rice = NewGood("Brown rice")
        Using dlg As New Dialogs(Main)
            Dim p = NewPosting(dlg, "31")
            NewPriceList(dlg, center, "1404/01/10", {tea, "1", "10", 1500D}, {tea, "11", "100", 1400D}, {rice, "1", "100", 5000D})
            Dim frm = OpenMenu(Of SL_FrmNewInvoiceH)(204101104)
            Dim docNo = frm.txtDocNo.Text
            PickPerson(dlg, p.Customer)
            Click(frm.btnSelect_GN_Person_GN_Fix_PersonType_Customer)
            frm.ucfSL_SaleCenter.ID = center
            frm.ucFDate.Value = "1404/06/15"
            Click(frm.btnSaveHeader)
            Assert.Equal({"خطا: نوع فاکتور را انتخاب کنید"}, dlg.Shown)
            frm.ucfSL_AccDocPatternType_InvoiceH.ID = p.Pattern
            Click(frm.btnSaveHeader)
            Assert.Single(dlg.Shown)
            AssertNoErrors()
            Dim header = IdOf("SL_InvoiceH", "DocNo = " & docNo)

            ' 12 tea at the 11-100 band's 1,400 and 3 rice at 5,000; tax of 10%; a damage of 800.
            Assert.Equal(1400D, AddInvoiceLine(dlg, frm, tea, "12"))
            Assert.Equal(5000D, AddInvoiceLine(dlg, frm, rice, "3"))
            TypePercent(dlg, "10")
            Click(frm.btnTax)
            OnScreen(Of SL_FrmNewInvoiceDecrease)(dlg, Sub(d)
                d.ucfSL_InvoiceDecreaseType.ID = p.Damage
                d.optTot.Checked = True
                d.ucmDecreaseTot.Value = 800D
                d.btnSaveHeader.PerformClick()
            End Sub)
            Click(frm.btnSumInvoiceDecrease)
            Assert.Single(dlg.Shown)
            AssertNoErrors()
            Assert.Equal(2, frm.GridEX1.RowCount)
            Assert.Equal("31,800", frm.txtSumItemTot.Text)
            Assert.Equal("3,180", frm.txtTaxTot.Text)
            Assert.Equal("800", frm.txtSumInvoiceDecreaseTot.Text)
            Assert.Equal("34,180", frm.txtPayableTot.Text)
            Assert.Equal(34180D, CDec(F.Scalar("SELECT PayableTot FROM SL_InvoiceH WHERE RowID = " & header)))

            ' Its document: the customer owes the payable, the damage is a debit; tax and sale are credits.
            Dim doc = Posted(Enums.AC_Fix_AutoDoc.SL_InvoiceH, header)
            Assert.Equal({p.Receivable & ":34180:0", p.Decrease & ":800:0", p.Tax & ":0:3180", p.Sale & ":0:31800"},
                         doc.Rows.Cast(Of DataRow)().Select(Function(r) r(0) & ":" & CDec(r(1)).ToString("0") & ":" & CDec(r(2)).ToString("0")).ToArray())
            frm.Close()

            ' The list finds it; delete takes it with its lines and its document.
            Dim list = OpenMenu(Of SL_FrmSelectInvoiceH)(204101105)
            SelectRow(list.GridEX1, "RowID", header)
            Dim edit = OpenedBy(Of SL_FrmNewInvoiceH)(list.UcGridToolBar1.btnEdit)
            Assert.Equal(2, edit.GridEX1.RowCount)
            Assert.Equal("34,180", edit.txtPayableTot.Text)
            edit.Close()
            SelectRow(list.GridEX1, "RowID", header)
            list.UcGridToolBar1.btnDelete.RaiseClick()
            Application.DoEvents()
            AssertNoErrors()
            Assert.Equal(0L, Count("SL_InvoiceH", "RowID = " & header))
            Assert.Equal(0L, Count("SL_InvoiceD", "SL_InvoiceH_ID = " & header))
            Assert.Equal(0, Posted(Enums.AC_Fix_AutoDoc.SL_InvoiceH, header).Rows.Count)
            list.Close()
        End Using
    End Sub
#End Region

End Class
