' Tests the sale module by driving its screens the way a user would and then checking both the
' screens and the database rows (via F.Scalar and F.Rows). Screens are opened through menu codes.
' Each modal screen is driven by a handler registered with a Dialogs object for its type before
' the click that opens it (OnScreen), and the messages shown are collected in Dialogs.Shown, which
' tests compare with the expected refusals. Rows that belong to other modules, such as accounts,
' goods, units and types, are inserted through the database layer in a transaction (Inserted);
' sale rows are typed on the screens. The helpers build on one another. NewPosting makes the
' accounts, the types and a customer and links each type's posting types to accounts; NewInvoice,
' NewReturn, NewPreInvoice and NewPriceList save headers and add lines on top of that. Tests use
' distinct sale centre codes and account code suffixes so that their rows, sharing one database,
' do not collide.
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
    ''' <summary>
    ''' The fixture's exception list, shared across the class's tests. The constructor empties it so
    ''' each test checks only its own exceptions.
    ''' </summary>
    Private ReadOnly Errors As List(Of Exception)

    Public Sub New(ByVal Fixture As MainWindowFixture)
        Main = Fixture.Main
        Errors = Fixture.Errors
        ' xUnit creates a new instance for each test, but the fixture and its Errors list live for
        ' the whole class.
        Errors.Clear()
    End Sub

#Region "A user's steps"
    Private Sub AssertNoErrors()
        ' All collected exceptions are joined into the failure message.
        Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
    End Sub

    Private Shared Sub Click(ByVal Button As Button)
        ' DoEvents after the press handles the messages the click left, such as a form closing,
        ' before the next step reads the screen.
        Button.Press()
        Application.DoEvents()
    End Sub

    Private Shared Function IdOf(ByVal Table As String, ByVal Where As String) As Long
        ' Table and Where are pasted into the SQL as they are, so string values in Where must
        ' carry their own quotes (and N for Unicode names).
        Return CLng(F.Scalar("SELECT RowID FROM " & Table & " WHERE " & Where))
    End Function

    Private Shared Function Count(ByVal Table As String, ByVal Where As String) As Long
        Return CLng(F.Scalar("SELECT COUNT(*) FROM " & Table & " WHERE " & Where))
    End Function

    Private Shared Function ListValues(ByVal Grid As GridEX, ByVal Column As String) As List(Of String)
        ' Reads the column of every grid row, 0 to RowCount - 1, as strings in grid order.
        Return Enumerable.Range(0, Grid.RowCount).Select(Function(i) CStr(Grid.GetRow(i).Cells(Column).Value)).ToList()
    End Function

    ''' <summary>A control of a screen, by its name in the designer.</summary>
    Private Shared Function Part(Of T)(ByVal Screen As Form, ByVal Name As String) As T
        ' Looks the control up as an instance property by name, public or not. This lets generic
        ' helpers reach controls of screens known only as a type parameter. With an unknown name,
        ' GetProperty returns Nothing and the call fails.
        Return CType(Screen.GetType().GetProperty(Name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).GetValue(Screen), T)
    End Function

    ''' <summary>
    ''' Drives the next modal screen of type T that a click opens (Dialogs hands it over), and closes
    ''' it if Act leaves it open (its checks refused the input) or fails.
    ''' </summary>
    Private Shared Sub OnScreen(Of T As Form)(ByVal Dlg As Dialogs, ByVal Act As Action(Of T))
        ' Only one handler is kept per form type. Registering the same type again before the
        ' screen opens replaces the earlier handler.
        Dlg.Screens(GetType(T)) = Sub(f)
                                      Try
                                          Act(CType(f, T))
                                      Finally
                                          ' If the screen's checks refused the input and left it
                                          ' open, or Act threw, closing it ends its modal loop.
                                          ' This lets the click that opened it return instead of
                                          ' blocking the test.
                                          If Not f.IsDisposed AndAlso f.Visible Then f.Close()
                                      End Try
                                  End Sub
    End Sub

    ''' <summary>Inserts a row through the layer (rows that the accounting or commodity screens make) and returns its RowID.</summary>
    Private Shared Function Inserted(ByVal Table As String, ByVal Insert As Func(Of SqlClient.SqlTransaction, SqlClient.SqlConnection, String, Boolean)) As Long
        ' Insert_ only reports success. The fresh unique identifier passed to it is how the new
        ' row's RowID is found afterwards.
        Dim uid = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()
        ' The insert runs in a fixture transaction and must return True.
        F.InTransaction(Sub(tr, cn) Assert.True(Insert(tr, cn, uid)))
        Return CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier(Table, uid))
    End Function

    ''' <summary>An account of the chart.</summary>
    Private Shared Function NewAccount(ByVal Code As String, ByVal Name As String) As Long
        Return Inserted("AC_AccountTree", Function(tr, cn, u) New ERP_DatabaseLayer.Accounting.AC_AccountTree(tr, cn).Insert_(-1, -1, Code, Name, "", u))
    End Function

    ''' <summary>
    ''' The measure unit's RowID is cached across the tests of the run. -1 means no unit has been
    ''' made yet.
    ''' </summary>
    Private Shared Unit As Long = -1

    ''' <summary>A good that can be sold, counted in the unit "Piece".</summary>
    Private Shared Function NewGood(ByVal Name As String) As Long
        ' The cached unit is reused only while its row still exists. Otherwise a new measure group
        ' and unit are inserted and cached.
        If Unit = -1 OrElse Count("CM_MeasureUnit", "RowID = " & Unit) = 0 Then
            Dim group = Inserted("CM_MeasureGroup", Function(tr, cn, u) New ERP_DatabaseLayer.CommodityManagement.CM_MeasureGroup(tr, cn).Insert_("Count", "", u))
            Unit = Inserted("CM_MeasureUnit", Function(tr, cn, u) New ERP_DatabaseLayer.CommodityManagement.CM_MeasureUnit(tr, cn).Insert_(group, "Piece", "", u))
        End If
        ' Every good made here is counted in the cached unit, passed for both of its unit
        ' arguments.
        Return Inserted("CM_Good", Function(tr, cn, u) New ERP_DatabaseLayer.CommodityManagement.CM_Good(tr, cn).Insert_(Name, "", "", -1, Unit, Unit, 1, True, True, "", u))
    End Function

    ''' <summary>Registers the good selector (CM_FrmReturnGood) that a button opens next: the user picks the good.</summary>
    Private Shared Sub PickGood(ByVal Dlg As Dialogs, ByVal Good As Long)
        ' The selector is registered here but only opens on the next button press that shows it.
        ' The good is picked by RowID.
        OnScreen(Of CM_FrmReturnGood)(Dlg, Sub(sel)
            SelectRow(sel.GridEX1, "RowID", Good)
            sel.btnSelect.Press()
        End Sub)
    End Sub

    ''' <summary>A sale centre, typed on 204100104.</summary>
    Private Function NewSaleCenter(ByVal Code As String) As Long
        ' The list screen is opened so the new centre is made through its New button, then the
        ' list is closed again.
        Dim list = OpenMenu(Of SL_FrmSelectSaleCenter)(204100104)
        Dim frm = OpenedBy(Of SL_FrmNewSaleCenter)(list.UcGridToolBar1.btnNew)
        frm.txtRowCode.Text = Code
        frm.txtRowName.Text = "Centre " & Code
        Click(frm.btnSaveAndClose)
        list.Close()
        ' The code is compared as a quoted string, so the returned RowID is that of the centre
        ' with exactly this code.
        Return IdOf("SL_SaleCenter", "RowCode = '" & Code & "'")
    End Function

    ''' <summary>
    ''' A person (typed on 900's list, with Account picked for each of its posting types when given)
    ''' taken onto the customer list (204100101) with a code; returns the customer's RowID.
    ''' </summary>
    Private Function NewCustomer(ByVal Dlg As Dialogs, ByVal Code As String, ByVal Last As String, Optional ByVal Account As Long = -1) As Long
        ' First the person is typed on the general person list (menu 900), then taken onto the
        ' customer list.
        Dim persons = OpenMenu(Of GN_FrmSelectPerson)(900)
        Dim person = OpenedBy(Of GN_FrmNewPerson)(persons.UcGridToolBar1.btnNew)
        person.txtRowCode.Text = Code
        person.txtFirstName.Text = "Sara"
        person.txtLastName.Text = Last
        ' Only when Account is given is the account's code read, so the chooser's search can find
        ' it. Dlg is used only in this case, which is why callers that give no account may pass
        ' Nothing.
        If Account <> -1 Then PickAccounts(Dlg, person.AC_ucAccountTreeForOtherParts1, CStr(F.Scalar("SELECT RowCode FROM AC_AccountTree WHERE RowID = " & Account)), Account)
        Click(person.btnSaveAndClose)
        persons.Close()
        Dim list = OpenMenu(Of GN_FrmSelectPerson_PersonType)(204100101)
        Dim frm = OpenedBy(Of GN_FrmNewPerson_PersonType)(list.UcGridToolBar1.btnNew)
        ' The person is set by writing its RowID straight into the foreign key selector rather
        ' than through the selector's screen.
        frm.ucfGN_Person.ID = IdOf("GN_Person", "RowCode = '" & Code & "'")
        frm.txtRowCode.Text = Code
        Click(frm.btnSaveAndClose)
        list.Close()
        ' The customer row is found by the code typed on the customer list, which here equals the
        ' person's code.
        Return IdOf("GN_Person_GN_Fix_PersonType", "RowCode = '" & Code & "'")
    End Function

    ''' <summary>Registers the person-of-a-type selector that a button opens next: the user lists the active ones and picks the row.</summary>
    Private Shared Sub PickPerson(ByVal Dlg As Dialogs, ByVal ID As Long)
        OnScreen(Of GN_FrmReturnPerson_PersonType)(Dlg, Sub(sel)
            ' The active filter is set before the row is sought, so SelectRow looks in the list
            ' the filter shows.
            sel.cboIsActive_GN_Person_GN_Fix_PersonType.SelectedIndex = 0
            SelectRow(sel.GridEX1, "RowID", ID)
            sel.btnSelect.Press()
        End Sub)
    End Sub

    ''' <summary>Registers the percent-or-amount screen (discount, tax) that a button opens next: the user types a percent.</summary>
    Private Shared Sub TypePercent(ByVal Dlg As Dialogs, ByVal Percent As String)
        OnScreen(Of GN_FrmReturnPercentOrTot)(Dlg, Sub(p)
            ' Choosing the percent option makes the screen read the typed value as a percent
            ' rather than an amount.
            p.optPercent.Checked = True
            p.txtPercent.Text = Percent
            p.btnSaveAndClose.Press()
        End Sub)
    End Sub

    ''' <summary>Picks the account for every posting type row of an account-tree control, through its chooser button.</summary>
    Private Shared Sub PickAccounts(ByVal Dlg As Dialogs, ByVal Tree As AC_ucAccountTreeForOtherParts, ByVal Code As String, ByVal Account As Long)
        ' The grid has one row per posting type of the owning row. Each row gets the same account.
        Dim grid = Tree.GridEX1
        For r = 0 To grid.RowCount - 1
            ' The row is made current first, so the chooser button's cell click applies to that
            ' row.
            grid.MoveTo(r)
            ' A handler is registered on each pass, because each cell click opens a new chooser.
            ' Typing the code into the search box narrows the list before the account is selected.
            OnScreen(Of AC_FrmReturnAccountLastLevel)(Dlg, Sub(sel)
                sel.txtSearch.Text = Code
                SelectRow(sel.GridEX1, "RowID", Account)
                sel.btnSelect.Press()
            End Sub)
            ClickCell(grid, "btnAC_AccountTree_ID")
            ' The chosen account shows in the row as its code. With an empty grid the loop does
            ' nothing.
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
        ' All the modal screens and messages below go through this one Dialogs object, so its
        ' Shown list gathers every message of the procedure.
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
            ' A category type made on a TypesCode list is stamped with the fixed person type that
            ' list belongs to; this checks it against Type.
            Assert.Equal(CLng(Type), CLng(F.Scalar("SELECT GN_Fix_PersonType_ID FROM GN_PersonCategoryType WHERE RowID = " & typeID)))
            SelectRow(types.GridEX1, "RowID", typeID)
            ' The details cell of the type row opens its category list non-modally.
            ClickCell(types.GridEX1, "btnViewDetails")
            Dim categories = Assert.Single(OpenForms(Of GN_FrmSelectPersonCategory)())
            ' The category entry is modal, so its handler is registered before the New button is
            ' pressed.
            OnScreen(Of GN_FrmNewPersonCategory)(dlg, Sub(frm)
                frm.txtRowCode.Text = "1"
                frm.txtRowName.Text = "West " & Code
                frm.btnSaveAndClose.Press()
            End Sub)
            categories.UcGridToolBar1.btnNew.Press()
            Application.DoEvents()
            categories.Close()
            types.Close()
            Dim categoryID = IdOf("GN_PersonCategory", "RowName = N'West " & Code & "'")

            Dim list = OpenMenu(Of GN_FrmSelectPerson_PersonType)(ListCode)
            ' The same person is saved twice, with codes ending in 1 and 2. The second attempt
            ' must be refused as a repeat, and its still-open form is closed.
            For Each attempt In {1, 2}
                Dim frm = OpenedBy(Of GN_FrmNewPerson_PersonType)(list.UcGridToolBar1.btnNew)
                frm.ucfGN_Person.ID = personID
                frm.txtRowCode.Text = Code & attempt
                ' The type row must be current before the category cell is clicked, so the foreign
                ' key selector sets that type's category.
                SelectRow(frm.GridEX1, "RowID", typeID)
                OnScreen(Of MelriRia.FrmForienKeySelector)(dlg, Sub(sel)
                    SelectRow(sel.GridEX1, "RowID", categoryID)
                    sel.btnReturn.Press()
                End Sub)
                ClickCell(frm.GridEX1, "GN_PersonCategory_ID_N")
                Click(frm.btnSaveAndClose)
                If Not frm.IsDisposed Then frm.Close()
            Next
            ' Exactly one message, the duplicate-person refusal, was shown for the whole
            ' procedure.
            Assert.Equal({"خطا: شخص تکراری می باشد"}, dlg.Shown)
            AssertNoErrors()
            Dim id = IdOf("GN_Person_GN_Fix_PersonType", "GN_Person_ID = " & personID)
            Assert.Equal(CLng(Type), CLng(F.Scalar("SELECT GN_Fix_PersonType_ID FROM GN_Person_GN_Fix_PersonType WHERE RowID = " & id)))
            ' The category picked on the entry form is saved in GN_PFPT_PC against the customer
            ' row.
            Assert.Equal(categoryID, CLng(F.Scalar("SELECT GN_PersonCategory_ID FROM GN_PFPT_PC WHERE GN_Person_GN_Fix_PersonType_ID = " & id)))
            SelectRow(list.GridEX1, "RowID", id)
            ' The row kept is the first attempt's, the code ending in 1.
            Assert.Equal(Code & "1", list.GridEX1.CurrentRow.Cells("RowCode").Value)
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Customer_WithACategoryOfItsType_204100100_204100101()
        ' Customer category types are made on 204100100 and customers are taken on 204100101.
        PersonsOfType(204100100, 204100101, Enums.GN_Fix_PersonType.Customer, "71", "Karimi")
    End Sub

    <Fact>
    Public Sub SaleCenterList_ShowsTheCaptionsItsCodeGives_NoIDs_204100104()
        Dim center = NewSaleCenter("12")
        Dim list = OpenMenu(Of SL_FrmSelectSaleCenter)(204100104)
        SelectRow(list.GridEX1, "RowID", center)
        ' The visible cells are read from the grid's inner DataGridView and keyed by header
        ' caption. An ID column shown under its field name would therefore appear as a key.
        Dim inner = list.GridEX1.Controls.OfType(Of DataGridView)().Single()
        Dim shown = inner.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).ToDictionary(Function(c) c.HeaderText, Function(c) inner.Rows(list.GridEX1.CurrentRow.RowIndex).Cells(c.Index).Value)
        ' The captions are looked up by their text. The values are compared in order: code, name
        ' and the active flag.
        Assert.Equal({"12", "Centre 12", True}, {shown("کد مرکز فروش"), shown("نام مرکز فروش"), shown("فعال")})
        Assert.DoesNotContain("RowID", shown.Keys)
        Assert.DoesNotContain("RowCodeSort", shown.Keys)
        list.Close()
    End Sub

    <Fact>
    Public Sub Marketer_WithACategoryOfItsType_204100102_204100103()
        ' Same steps as the customer test, using the marketer menus and fixed person type.
        PersonsOfType(204100102, 204100103, Enums.GN_Fix_PersonType.Marketer, "72", "Sadeghi")
    End Sub

    <Fact>
    Public Sub SaleCenter_NewEditDelete_AndAnEmptyCodeRefused_204100104()
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of SL_FrmSelectSaleCenter)(204100104)
            Dim frm = OpenedBy(Of SL_FrmNewSaleCenter)(list.UcGridToolBar1.btnNew)
            frm.txtRowName.Text = "Central"
            ' Saved with a name but no code, the entry is refused and stays open. The same form
            ' then gets a code and saves.
            Click(Part(Of Button)(frm, "btnSaveAndClose"))
            Assert.Equal({"خطا: کد را وارد کنید"}, dlg.Shown)
            frm.txtRowCode.Text = "1"
            Click(Part(Of Button)(frm, "btnSaveAndClose"))
            frm = OpenedBy(Of SL_FrmNewSaleCenter)(list.UcGridToolBar1.btnNew)
            frm.txtRowCode.Text = "2"
            frm.txtRowName.Text = "North"
            Click(Part(Of Button)(frm, "btnSaveAndClose"))
            ' Still only the first refusal: both later saves passed.
            Assert.Single(dlg.Shown)
            AssertNoErrors()
            ' Other tests add centres too, so only the two names made here are compared, sorted.
            Assert.Equal({"Central", "North"}, ListValues(list.GridEX1, "RowName").Where(Function(n) n = "Central" OrElse n = "North").OrderBy(Function(n) n).ToArray())

            SelectRow(list.GridEX1, "RowName", "North")
            frm = OpenedBy(Of SL_FrmNewSaleCenter)(list.UcGridToolBar1.btnEdit)
            ' The edit screen loads the saved code of the selected row.
            Assert.Equal("2", frm.txtRowCode.Text)
            frm.txtRowName.Text = "North east"
            Click(Part(Of Button)(frm, "btnSaveAndClose"))
            Assert.Equal(1L, Count("SL_SaleCenter", "RowCode = '2' AND RowName = N'North east'"))

            SelectRow(list.GridEX1, "RowName", "North east")
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            AssertNoErrors()
            ' Only the deleted centre is gone; the other one made here remains.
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
            ' The third name repeats the first. It is refused, and its entry is closed, so the
            ' list keeps two docks.
            For Each name In {"Dock A", "Dock B", "Dock A"}
                Dim frm = OpenedBy(Of SL_FrmNewDeliveryPlace)(list.UcGridToolBar1.btnNew)
                frm.txtRowName.Text = name
                Click(Part(Of Button)(frm, "btnSaveAndClose"))
                If Not frm.IsDisposed Then frm.Close()
            Next
            Assert.Equal({"خطا: نام تکراری می باشد"}, dlg.Shown)
            ' The LIKE counts only the dock names, which no other test uses.
            Assert.Equal(2L, Count("SL_DeliveryPlace", "RowName LIKE N'Dock %'"))

            SelectRow(list.GridEX1, "RowName", "Dock B")
            Dim edit = OpenedBy(Of SL_FrmNewDeliveryPlace)(list.UcGridToolBar1.btnEdit)
            edit.txtRowDesc.Text = "behind the store"
            Click(edit.btnSaveAndClose)
            ' Only the description is changed on edit; the row is found again by its name.
            Assert.Equal("behind the store", F.Scalar("SELECT RowDesc FROM SL_DeliveryPlace WHERE RowName = N'Dock B'"))

            SelectRow(list.GridEX1, "RowName", "Dock B")
            list.UcGridToolBar1.btnDelete.Press()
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
        ' The account code is the menu code's digits from position 7 on. For example, 204100106
        ' gives "06", so each type test gets its own account code.
        Dim account = NewAccount(Code.ToString().Substring(7), "Account " & Name)
        Dim accountCode = Code.ToString().Substring(7)
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of TList)(Code)
            Dim toolbar = Part(Of MelriRia.ucGridToolBar)(list, "UcGridToolBar1")
            Dim grid = Part(Of GridEX)(list, "GridEX1")
            Dim frm = OpenedBy(Of TEntry)(toolbar.btnNew)
            Dim tree = Part(Of AC_ucAccountTreeForOtherParts)(frm, "AC_ucAccountTreeForOtherParts1")
            ' The tree lists the type's posting types by RowID, in the order given by Types.
            Assert.Equal(Types, ListValues(tree.GridEX1, "RowID").Select(Function(v) CLng(v)).ToArray())
            PickAccounts(dlg, tree, accountCode, account)
            ' The first save has no name and must be refused with Refusal. The entry stays open
            ' with the accounts already picked, so only the name is typed next.
            Click(Part(Of Button)(frm, "btnSaveAndClose"))
            Assert.Equal({Refusal}, dlg.Shown)
            Part(Of TextBox)(frm, "txtRowName").Text = Name
            Click(Part(Of Button)(frm, "btnSaveAndClose"))
            Assert.Single(dlg.Shown)
            AssertNoErrors()
            Dim id = IdOf(Table, "RowName = N'" & Name & "'")
            ' One link row per posting type ties the new row (OtherParts_RowID) to the account,
            ' ordered by posting type to match Types.
            Assert.Equal(Types, F.Rows("SELECT AC_Fix_AutoDocAccountType_ID FROM AC_AccountTree_ForOtherParts WHERE AC_AccountTree_ID = " & account &
                                       " AND OtherParts_RowID = " & id & " ORDER BY 1").Rows.Cast(Of DataRow)().Select(Function(r) CLng(r(0))).ToArray())

            SelectRow(grid, "RowID", id)
            Dim edit = OpenedBy(Of TEntry)(toolbar.btnEdit)
            tree = Part(Of AC_ucAccountTreeForOtherParts)(edit, "AC_ucAccountTreeForOtherParts1")
            ' The edit screen shows the picked account's code in every posting type row.
            Assert.All(ListValues(tree.GridEX1, "AC_AccountTree_ID_C"), Sub(c) Assert.Equal(accountCode, c))
            edit.Close()

            SelectRow(grid, "RowID", id)
            toolbar.btnDelete.Press()
            Application.DoEvents()
            AssertNoErrors()
            Assert.Equal(0L, Count(Table, "RowID = " & id))
            ' The account was made only for this test, so no link rows left for it shows that
            ' delete removed the type's links too.
            Assert.Equal(0L, Count("AC_AccountTree_ForOtherParts", "AC_AccountTree_ID = " & account))
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub InvoiceIncreaseType_KeepsItsPostingAccounts_204100106()
        ' Increase types have the two posting types 25 and 30.
        TypeWithAccounts(Of SL_FrmSelectInvoiceIncreaseType, SL_FrmNewInvoiceIncreaseType)(204100106, "SL_InvoiceIncreaseType", "Transport", "خطا: نوع اضافات فاکتور فروش را وارد کنید", {25, 30})
    End Sub

    <Fact>
    Public Sub InvoiceDecreaseType_KeepsItsPostingAccounts_204100107()
        ' Decrease types have the two posting types 26 and 31.
        TypeWithAccounts(Of SL_FrmSelectInvoiceDecreaseType, SL_FrmNewInvoiceDecreaseType)(204100107, "SL_InvoiceDecreaseType", "Damage", "خطا: نوع کسورات فاکتور فروش را وارد کنید", {26, 31})
    End Sub

    <Fact>
    Public Sub InvoicePatternType_KeepsItsPostingAccounts_204100108()
        ' Invoice pattern types have the three posting types 22, 23 and 24.
        TypeWithAccounts(Of SL_FrmSelectAccDocPatternType_InvoiceH, SL_FrmNewAccDocPatternType_InvoiceH)(204100108, "SL_AccDocPatternType_InvoiceH", "Retail", "خطا: نوع فاکتور فروش را وارد کنید", {22, 23, 24})
    End Sub

    <Fact>
    Public Sub ReturnPatternType_KeepsItsPostingAccounts_204100109()
        ' Return pattern types have the three posting types 27, 28 and 29.
        TypeWithAccounts(Of SL_FrmSelectAccDocPatternType_InvoiceReturnH, SL_FrmNewAccDocPatternType_InvoiceReturnH)(204100109, "SL_AccDocPatternType_InvoiceReturnH", "Retail returns", "خطا: نوع فاکتور برگشت از فروش را وارد کنید", {27, 28, 29})
    End Sub

    ''' <summary>A pattern named with an underscore is its own name: a pattern it would match as a LIKE pattern is no repeat of it.</summary>
    <Theory>
    <InlineData(204100108L, "SL_AccDocPatternType_InvoiceH")>
    <InlineData(204100109L, "SL_AccDocPatternType_InvoiceReturnH")>
    Public Sub PatternType_TakesANameWithAnUnderscore_BesideANameItWouldMatchAsAPattern(ByVal Code As Long, ByVal Table As String)
        Using dlg As New Dialogs(Main)
            ' The forms open before the menu click are kept, so the list is found as the one new
            ' form whatever its type.
            Dim before = Application.OpenForms.Cast(Of Form)().ToList()
            ERP_WinFormApp.General.GN_MenuClickEvent.Do_Functions(Code)
            Application.DoEvents()
            Dim list = Assert.Single(Application.OpenForms.Cast(Of Form)().Except(before))
            ' In a SQL LIKE pattern "_" matches any single character, so the second name would
            ' match the first. Both must be saved without a repeat refusal. The menu code is added
            ' to the names so the two theory cases do not share names.
            For Each name In {"Cash sale/" & Code, "Cash_sale/" & Code}
                Dim frm = OpenedBy(Of Form)(Part(Of MelriRia.ucGridToolBar)(list, "UcGridToolBar1").btnNew)
                Part(Of TextBox)(frm, "txtRowName").Text = name
                Click(Part(Of Button)(frm, "btnSaveAndClose"))
                If Not frm.IsDisposed Then frm.Close()
            Next
            list.Close()
            ' No message means neither save was refused as a repeat.
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            ' "=" compares the underscore literally, so this counts only the second name.
            Assert.Equal(1L, Count(Table, "RowName = N'Cash_sale/" & Code & "'"))
        End Using
    End Sub
#End Region

#Region "Documents"
    ''' <summary>Adds a line to a price list through its Add button: the good from the selector, the quantity range, the unit and the unit price.</summary>
    Private Shared Sub AddPriceLine(ByVal Dlg As Dialogs, ByVal Frm As SL_FrmNewPriceListH, ByVal Good As Long, ByVal QuantityFrom As String, ByVal QuantityTo As String, ByVal Price As Decimal)
        OnScreen(Of SL_FrmNewPriceListD)(Dlg, Sub(line)
            ' The good selector is registered only once the line screen is open, so it serves the
            ' good button on that screen.
            PickGood(Dlg, Good)
            line.btnSelect_CM_Good.Press()
            line.txtQuantityFrom.Text = QuantityFrom
            line.txtQuantityTo.Text = QuantityTo
            ' The unit is set by RowID, using the unit cached by NewGood.
            line.ucfCM_MeasureUnit.ID = Unit
            line.ucmUnitPrice.Value = Price
            line.btnSaveAndClose.Press()
        End Sub)
        ' If the line is refused its screen stays open, and OnScreen closes it.
        Click(Frm.btnAdd)
        ' An empty Screens after the click shows that every registered handler was taken, so the
        ' line screen and the good selector both opened.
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
            ' The header must be saved before lines can be added under it.
            Click(frm.btnSaveHeader)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Dim header = IdOf("SL_PriceListH", "DocNo = " & docNo)
            Assert.Equal(center, CLng(F.Scalar("SELECT SL_SaleCenter_ID FROM SL_PriceListH WHERE RowID = " & header)))

            AddPriceLine(dlg, frm, tea, "1", "10", 1500D)
            AddPriceLine(dlg, frm, tea, "11", "100", 1400D)
            ' The range 50-200 overlaps the saved range 11-100 and is refused, leaving two lines.
            AddPriceLine(dlg, frm, tea, "50", "200", 1300D)
            Assert.Equal({"خطا: محدوده مقداری تکراری می باشد"}, dlg.Shown)
            AssertNoErrors()
            Assert.Equal(2, frm.GridEX1.RowCount)
            ' The two kept lines sum to 1,500 + 1,400 = 2,900.
            Assert.Equal(2900D, CDec(F.Scalar("SELECT SUM(UnitPrice) FROM SL_PriceListD WHERE SL_PriceListH_ID = " & header & " AND CM_Good_ID = " & tea)))
            frm.Close()

            Dim list = OpenMenu(Of SL_FrmSelectPriceListH)(204101101)
            SelectRow(list.GridEX1, "RowID", header)
            Dim edit = OpenedBy(Of SL_FrmNewPriceListH)(list.UcGridToolBar1.btnEdit)
            Assert.Equal("Spring prices", edit.txtRowDesc.Text)
            Assert.Equal(2, edit.GridEX1.RowCount)
            ' The header is locked after saving. Edit unlocks it so the description can change.
            Click(edit.btnEditHeader)
            edit.txtRowDesc.Text = "Summer prices"
            Click(edit.btnSaveHeader)
            edit.Close()
            Assert.Equal("Summer prices", F.Scalar("SELECT RowDesc FROM SL_PriceListH WHERE RowID = " & header))

            ' Its attachment, added from the list, goes with it.
            SelectRow(list.GridEX1, "RowID", header)
            Attach(dlg, list.btnGN_Appendix, "Price sheet")
            ' The attachment is recorded against the header's RowID as DocumentID.
            Assert.Equal(1L, Count("GN_Appendix", "DocumentID = " & header))
            SelectRow(list.GridEX1, "RowID", header)
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            AssertNoErrors()
            Assert.Equal(0L, Count("SL_PriceListH", "RowID = " & header))
            Assert.Equal(0L, Count("SL_PriceListD", "SL_PriceListH_ID = " & header))
            ' Delete removes the header, its lines and its attachment.
            Assert.Equal(0L, Count("GN_Appendix", "DocumentID = " & header))
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub PriceList_ALineWhoseRangeHoldsAnotherLinesRange_IsRefused_204101100()
        Dim center = NewSaleCenter("13")
        Dim coffee = NewGood("Coffee")
        Using dlg As New Dialogs(Main)
            Dim frm = OpenMenu(Of SL_FrmNewPriceListH)(204101100)
            frm.ucfSL_SaleCenter.ID = center
            Click(frm.btnSaveHeader)
            ' Centre 13 is used only here, so the header is found by its sale centre.
            Dim header = IdOf("SL_PriceListH", "SL_SaleCenter_ID = " & center)
            AddPriceLine(dlg, frm, coffee, "20", "30", 900D)
            ' Neither end of 10-40 falls in 20-30, yet it holds it.
            AddPriceLine(dlg, frm, coffee, "10", "40", 800D)
            Assert.Equal({"خطا: محدوده مقداری تکراری می باشد"}, dlg.Shown)
            AssertNoErrors()
            ' Only the first line is saved.
            Assert.Equal(1L, Count("SL_PriceListD", "SL_PriceListH_ID = " & header))
            frm.Close()
        End Using
    End Sub

    ''' <summary>Adds a line to a pre-invoice through its Add button: the good, the quantity, the unit price and a discount percent.</summary>
    Private Shared Sub AddPreInvoiceLine(ByVal Dlg As Dialogs, ByVal Frm As SL_FrmNewBeforeInvoiceH, ByVal Good As Long, ByVal Quantity As String, ByVal Price As Decimal, ByVal Discount As String)
        OnScreen(Of SL_FrmNewBeforeInvoiceD)(Dlg, Sub(line)
            PickGood(Dlg, Good)
            line.btnSelect_CM_Good.Press()
            line.txtQuantity.Text = Quantity
            line.ucmUnitPrice.Value = Price
            ' An empty Discount skips the discount screen entirely.
            If Discount <> "" Then
                TypePercent(Dlg, Discount)
                line.btnDiscount.Press()
            End If
            line.btnSaveAndClose.Press()
        End Sub)
        Click(Frm.btnAdd)
        ' Every screen registered above, including any discount screen, must have been opened by
        ' the click.
        Assert.Empty(Dlg.Screens)
    End Sub

    <Fact>
    Public Sub PreInvoice_LinesDiscountTaxAndIncrease_MakeItsTotals_204101102_204101103()
        Dim center = NewSaleCenter("21")
        ' No account is given, so the Dialogs argument is not used and Nothing is passed.
        Dim customer = NewCustomer(Nothing, "7301", "Amini")
        Dim sugar = NewGood("Sugar")
        Dim rice = NewGood("Rice")
        ' The increase type is inserted through the layer, since only its RowID is needed.
        Dim freight = Inserted("SL_InvoiceIncreaseType", Function(tr, cn, u) New ERP_DatabaseLayer.Sale.SL_InvoiceIncreaseType(tr, cn).Insert_("Freight", "", u))
        Using dlg As New Dialogs(Main)
            Dim frm = OpenMenu(Of SL_FrmNewBeforeInvoiceH)(204101102)
            ' The number the screen offers is kept to find the header once it is saved.
            Dim docNo = frm.txtDocNo.Text
            frm.txtExpirationDays.Text = "10"
            frm.ucfSL_SaleCenter.ID = center
            Click(frm.btnSaveHeader)
            ' The save without a customer is refused first.
            Assert.Equal({"خطا: مشتری را انتخاب کنید"}, dlg.Shown)
            PickPerson(dlg, customer)
            Click(frm.btnSelect_GN_Person_GN_Fix_PersonType_Customer)
            Assert.Equal("7301", frm.txtGN_Person_GN_Fix_PersonType_RowCode_Customer.Text)
            Click(frm.btnSaveHeader)
            ' Still just the first refusal: the second save passed.
            Assert.Single(dlg.Shown)
            AssertNoErrors()
            Dim header = IdOf("SL_BeforeInvoiceH", "DocNo = " & docNo)
            ' Once the header is saved, the panel for lines is enabled.
            Assert.True(frm.PanelDetail.Enabled)

            ' Sugar 10 x 2,000 less 10%; rice 4 x 5,000.
            AddPreInvoiceLine(dlg, frm, sugar, "10", 2000D, "10")
            AddPreInvoiceLine(dlg, frm, rice, "4", 5000D, "")
            Assert.Equal(2, frm.GridEX1.RowCount)
            ' Sugar 10 × 2,000 = 20,000 and rice 4 × 5,000 = 20,000 give a sum of 40,000. The 10%
            ' discount on sugar's 20,000 is 2,000.
            Assert.Equal("40,000", frm.txtSumItemTot.Text)
            Assert.Equal("2,000", frm.txtSumDiscountItemTot.Text)

            ' Tax of 9% on the whole, and a freight of 1,000.
            TypePercent(dlg, "9")
            Click(frm.btnTax)
            OnScreen(Of SL_FrmNewBeforeInvoiceIncrease)(dlg, Sub(inc)
                inc.ucfSL_InvoiceIncreaseType.ID = freight
                ' The amount option makes 1,000 a fixed amount, not a percent.
                inc.optTot.Checked = True
                inc.ucmIncreaseTot.Value = 1000D
                inc.btnSaveHeader.Press()
            End Sub)
            Click(frm.btnSumInvoiceIncrease)
            Assert.Single(dlg.Shown)
            AssertNoErrors()
            Assert.Equal("3,600", frm.txtTaxTot.Text)
            Assert.Equal("1,000", frm.txtSumInvoiceIncreaseTot.Text)
            ' The figures show tax taken on the 40,000 before the line discount (9% = 3,600).
            ' Payable is 40,000 - 2,000 + 3,600 + 1,000 = 42,600.
            Assert.Equal("42,600", frm.txtPayableTot.Text)
            Dim row = F.Rows("SELECT SumItemTot, SumDiscountItemTot, TaxTot, SumInvoiceIncreaseTot, PayableTot FROM SL_BeforeInvoiceH WHERE RowID = " & header).Rows(0)
            ' The same five totals are stored on the header row.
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
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            AssertNoErrors()
            Assert.Equal(0L, Count("SL_BeforeInvoiceH", "RowID = " & header))
            Assert.Equal(0L, Count("SL_BeforeInvoiceD", "SL_BeforeInvoiceH_ID = " & header))
            ' Delete also removes the header's increases.
            Assert.Equal(0L, Count("SL_BeforeInvoiceIncrease", "SL_BeforeInvoiceH_ID = " & header))
            list.Close()
        End Using
    End Sub
    ''' <summary>Adds a line to an invoice through its Add button: the good and the quantity; the price is the one the screen shows. Returns that price.</summary>
    Private Shared Function AddInvoiceLine(ByVal Dlg As Dialogs, ByVal Frm As SL_FrmNewInvoiceH, ByVal Good As Long, ByVal Quantity As String) As Decimal
        ' -1 remains if the line screen never opens. The assertion on Screens would then fail
        ' first.
        Dim price As Decimal = -1
        OnScreen(Of SL_FrmNewInvoiceD)(Dlg, Sub(line)
            PickGood(Dlg, Good)
            line.btnSelect_CM_Good.Press()
            line.txtQuantity.Text = Quantity
            ' The price is read after the good and quantity are set, so it is the price the screen
            ' fills in for them.
            price = line.ucmUnitPrice.Value
            line.btnSaveAndClose.Press()
        End Sub)
        Click(Frm.btnAdd)
        Assert.Empty(Dlg.Screens)
        Return price
    End Function

    ''' <summary>
    ''' What a sale posts to (rows of the accounting screens, inserted here): invoice and return
    ''' pattern types whose sale (and return), tax and discount accounts are Sale, Tax and Sale; a
    ''' damage decrease type on Decrease, a freight increase type on Increase; a customer whose person accounts are Receivable, picked on
    ''' the person screen.
    ''' </summary>
    Private Class Posting
        ''' <summary>
        ''' RowIDs of everything NewPosting makes: the types, the customer and the accounts.
        ''' </summary>
        Public Pattern, ReturnPattern, Customer, Damage, Freight, Sale, Tax, Receivable, Decrease, Increase As Long
    End Class

    Private Function NewPosting(ByVal Dlg As Dialogs, ByVal Code As String) As Posting
        Dim p As New Posting
        ' Each account's code is a fixed prefix plus Code. For example, Code "31" gives the sale
        ' account "4131" and the receivable "1331".
        p.Sale = NewAccount("41" & Code, "Sales " & Code)
        p.Tax = NewAccount("23" & Code, "Tax " & Code)
        p.Receivable = NewAccount("13" & Code, "Debtors " & Code)
        p.Decrease = NewAccount("42" & Code, "Damages " & Code)
        p.Increase = NewAccount("43" & Code, "Freight " & Code)
        p.Pattern = Inserted("SL_AccDocPatternType_InvoiceH", Function(tr, cn, u) New ERP_DatabaseLayer.Sale.SL_AccDocPatternType_InvoiceH(tr, cn).Insert_("Retail " & Code, "", u))
        p.ReturnPattern = Inserted("SL_AccDocPatternType_InvoiceReturnH", Function(tr, cn, u) New ERP_DatabaseLayer.Sale.SL_AccDocPatternType_InvoiceReturnH(tr, cn).Insert_("Returns " & Code, "", u))
        p.Damage = Inserted("SL_InvoiceDecreaseType", Function(tr, cn, u) New ERP_DatabaseLayer.Sale.SL_InvoiceDecreaseType(tr, cn).Insert_("Damage " & Code, "", u))
        p.Freight = Inserted("SL_InvoiceIncreaseType", Function(tr, cn, u) New ERP_DatabaseLayer.Sale.SL_InvoiceIncreaseType(tr, cn).Insert_("Freight " & Code, "", u))
        ' The customer is given the receivable account for every posting type of its person row.
        p.Customer = NewCustomer(Dlg, "74" & Code, "Rahmani", p.Receivable)
        F.InTransaction(Sub(tr, cn)
                            Dim o As New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts(tr, cn)
                            ' Each triple is (owner row, posting type, account). The posting types
                            ' match the ones each type's screen lists in the TypeWithAccounts
                            ' tests. Pattern types post 22 and 24 to Sale and 23 to Tax, returns
                            ' post 27 and 29 to Sale and 28 to Tax, damage goes to Decrease and
                            ' freight to Increase.
                            For Each t In New Long()() {New Long() {p.Pattern, 22, p.Sale}, New Long() {p.Pattern, 23, p.Tax}, New Long() {p.Pattern, 24, p.Sale},
                                                        New Long() {p.ReturnPattern, 27, p.Sale}, New Long() {p.ReturnPattern, 28, p.Tax}, New Long() {p.ReturnPattern, 29, p.Sale},
                                                        New Long() {p.Damage, 26, p.Decrease}, New Long() {p.Damage, 31, p.Decrease},
                                                        New Long() {p.Freight, 25, p.Increase}, New Long() {p.Freight, 30, p.Increase}}
                                ' All links are inserted in one transaction, and each insert must
                                ' report success.
                                Assert.True(o.Insert_(t(0), t(1), t(2)))
                            Next
                        End Sub)
        Return p
    End Function

    ''' <summary>An invoice header typed on 204101104 (customer, sale centre, pattern type, date) and saved; its screen stays open for the lines.</summary>
    Private Function NewInvoice(ByVal Dlg As Dialogs, ByVal P As Posting, ByVal Center As Long, ByVal FDate As String) As SL_FrmNewInvoiceH
        Dim frm = OpenMenu(Of SL_FrmNewInvoiceH)(204101104)
        PickPerson(Dlg, P.Customer)
        Click(frm.btnSelect_GN_Person_GN_Fix_PersonType_Customer)
        frm.ucfSL_SaleCenter.ID = Center
        frm.ucfSL_AccDocPatternType_InvoiceH.ID = P.Pattern
        frm.ucFDate.Value = FDate
        Click(frm.btnSaveHeader)
        ' A disabled save button shows that the screen accepted and saved the header.
        Assert.False(frm.btnSaveHeader.Enabled, "the invoice header was not saved")
        Return frm
    End Function

    ''' <summary>A return header typed on 204101106 (customer, sale centre, return pattern type, date) and saved; its screen stays open.</summary>
    Private Function NewReturn(ByVal Dlg As Dialogs, ByVal P As Posting, ByVal Center As Long, ByVal FDate As String) As SL_FrmNewInvoiceReturnH
        Dim frm = OpenMenu(Of SL_FrmNewInvoiceReturnH)(204101106)
        PickPerson(Dlg, P.Customer)
        Click(frm.btnSelect_GN_Person_GN_Fix_PersonType_Customer)
        frm.ucfSL_SaleCenter.ID = Center
        frm.ucfSL_AccDocPatternType_InvoiceReturnH.ID = P.ReturnPattern
        frm.ucFDate.Value = FDate
        Click(frm.btnSaveHeader)
        Assert.False(frm.btnSaveHeader.Enabled, "the return header was not saved")
        Return frm
    End Function

    ''' <summary>A pre-invoice typed on 204101102 for the customer and sale centre with lines (good, quantity, price); returns its RowID.</summary>
    Private Function NewPreInvoice(ByVal Dlg As Dialogs, ByVal Customer As Long, ByVal Center As Long, ByVal FDate As String, ByVal ParamArray Lines As Object()()) As Long
        Dim frm = OpenMenu(Of SL_FrmNewBeforeInvoiceH)(204101102)
        ' The offered number is kept to find the header after saving.
        Dim docNo = frm.txtDocNo.Text
        PickPerson(Dlg, Customer)
        Click(frm.btnSelect_GN_Person_GN_Fix_PersonType_Customer)
        frm.txtExpirationDays.Text = "30"
        frm.ucfSL_SaleCenter.ID = Center
        frm.ucFDate.Value = FDate
        Click(frm.btnSaveHeader)
        ' Each line is (good, quantity as text, price), with no discount.
        For Each l In Lines
            AddPreInvoiceLine(Dlg, frm, CLng(l(0)), CStr(l(1)), CDec(l(2)), "")
        Next
        ' The screen is closed before the header is looked up; the header was saved before its
        ' lines.
        frm.Close()
        Return IdOf("SL_BeforeInvoiceH", "DocNo = " & docNo)
    End Function

    ''' <summary>A price list of the sale centre dated Date, typed on 204101100: each line (good, from, to, price).</summary>
    Private Sub NewPriceList(ByVal Dlg As Dialogs, ByVal Center As Long, ByVal FDate As String, ByVal ParamArray Lines As Object()())
        Dim frm = OpenMenu(Of SL_FrmNewPriceListH)(204101100)
        frm.ucfSL_SaleCenter.ID = Center
        frm.ucFDate.Value = FDate
        Click(frm.btnSaveHeader)
        ' Each line is (good, quantity from, quantity to, price).
        For Each l In Lines
            AddPriceLine(Dlg, frm, CLng(l(0)), CStr(l(1)), CStr(l(2)), CDec(l(3)))
        Next
        frm.Close()
    End Sub

    ''' <summary>The rows of the automatic accounting document posted for a document: account, debit, credit.</summary>
    Private Shared Function Posted(ByVal AutoDoc As Enums.AC_Fix_AutoDoc, ByVal ID As Long) As DataTable
        ' Rows of the document posted automatically for one source document, found by its kind and
        ' RowID, in their order within the document.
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
            ' The save without a pattern type is refused first.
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
                d.btnSaveHeader.Press()
            End Sub)
            Click(frm.btnSumInvoiceDecrease)
            Assert.Single(dlg.Shown)
            AssertNoErrors()
            Assert.Equal(2, frm.GridEX1.RowCount)
            Assert.Equal("31,800", frm.txtSumItemTot.Text)
            Assert.Equal("3,180", frm.txtTaxTot.Text)
            Assert.Equal("800", frm.txtSumInvoiceDecreaseTot.Text)
            ' Sum: 12 × 1,400 + 3 × 5,000 = 31,800. Tax of 10% = 3,180, and the decrease of 800 is
            ' subtracted: 31,800 + 3,180 - 800 = 34,180.
            Assert.Equal("34,180", frm.txtPayableTot.Text)
            Assert.Equal(34180D, CDec(F.Scalar("SELECT PayableTot FROM SL_InvoiceH WHERE RowID = " & header)))

            ' Its document: the customer owes the payable, the damage is a debit; tax and sale are credits.
            Dim doc = Posted(Enums.AC_Fix_AutoDoc.SL_InvoiceH, header)
            ' The document balances: debits 34,180 + 800 = credits 3,180 + 31,800 = 34,980.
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
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            AssertNoErrors()
            Assert.Equal(0L, Count("SL_InvoiceH", "RowID = " & header))
            Assert.Equal(0L, Count("SL_InvoiceD", "SL_InvoiceH_ID = " & header))
            ' Delete also removes the posted document's rows.
            Assert.Equal(0, Posted(Enums.AC_Fix_AutoDoc.SL_InvoiceH, header).Rows.Count)
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Invoice_MadeFromAPreInvoiceFoundByDate_TakesItsLines()
        Dim center = NewSaleCenter("32")
        Dim flour = NewGood("Flour")
        Dim oil = NewGood("Oil")
        Using dlg As New Dialogs(Main)
            Dim p = NewPosting(dlg, "32")
            Dim pre = NewPreInvoice(dlg, p.Customer, center, "1404/03/01", {flour, "8", 3000D}, {oil, "2", 9000D})
            Dim frm = NewInvoice(dlg, p, center, "1404/06/20")
            ' RowID_ is the saved header's RowID on the open screen.
            Dim header = frm.RowID_

            ' The selector offers the customer's pre-invoices of the centre; the user filters by date and picks it.
            Dim offered = -1
            OnScreen(Of SL_FrmReturnBeforeInvoiceH_ForInvoiceH)(dlg, Sub(sel)
                ' The date filter is applied before searching. Only pre-invoices of this customer
                ' and centre in the range are offered.
                sel.chkFilter_FDateOrDocNo.Checked = True
                sel.optFDate.Checked = True
                sel.UcFarsiDate1.Value = "1404/02/01"
                sel.UcFarsiDate2.Value = "1404/03/31"
                sel.ucWhere1.btnSearch.Press()
                offered = sel.GridEX1.RowCount
                SelectRow(sel.GridEX1, "RowID", pre)
                sel.btnSelect.Press()
            End Sub)
            Click(frm.btnSelectSL_BeforeInvoiceH)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Assert.Equal(1, offered)
            ' The invoice header records the pre-invoice it was made from.
            Assert.Equal(pre, CLng(F.Scalar("SELECT SL_BeforeInvoiceH_ID FROM SL_InvoiceH WHERE RowID = " & header)))
            Assert.StartsWith("پیش فاکتور فروش شماره ", frm.txtSL_BeforeInvoiceH_Info.Text)
            Assert.Equal(2, frm.GridEX1.RowCount)
            ' Lines copied from the pre-invoice: 8 × 3,000 + 2 × 9,000 = 42,000, with no tax or
            ' decrease, so payable equals the sum.
            Assert.Equal("42,000", frm.txtSumItemTot.Text)
            Assert.Equal("42,000", frm.txtPayableTot.Text)
            ' Names are compared in lower case, and lines are ordered by good name.
            Assert.Equal({"flour:8:3000", "oil:2:9000"}, F.Rows("SELECT G.RowName, D.Quantity, D.UnitPrice FROM SL_InvoiceD D JOIN CM_Good G ON G.RowID = D.CM_Good_ID WHERE D.SL_InvoiceH_ID = " & header & " ORDER BY G.RowName").Rows.Cast(Of DataRow)().
                         Select(Function(r) CStr(r(0)).ToLower() & ":" & CDec(r(1)).ToString("0") & ":" & CDec(r(2)).ToString("0")).ToArray())
            Dim doc = Posted(Enums.AC_Fix_AutoDoc.SL_InvoiceH, header)
            Assert.Equal({p.Receivable & ":42000:0", p.Sale & ":0:42000"}, doc.Rows.Cast(Of DataRow)().Select(Function(r) r(0) & ":" & CDec(r(1)).ToString("0") & ":" & CDec(r(2)).ToString("0")).ToArray())

            ' Taken by an invoice, the pre-invoice is offered no more.
            OnScreen(Of SL_FrmReturnBeforeInvoiceH_ForInvoiceH)(dlg, Sub(sel) offered = sel.GridEX1.RowCount)
            Click(frm.btnSelectSL_BeforeInvoiceH)
            Assert.Equal(0, offered)
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Return_OfAnInvoice_TakesItsLines_ChangedAndDecreased_PostsItsDocument_204101106_204101107()
        Dim center = NewSaleCenter("33")
        Dim salt = NewGood("Salt")
        Using dlg As New Dialogs(Main)
            Dim p = NewPosting(dlg, "33")
            NewPriceList(dlg, center, "1404/01/10", {salt, "1", "100", 2000D})
            Dim inv = NewInvoice(dlg, p, center, "1404/06/25")
            ' 5 salt at the list's 2,000 gives 10,000.
            AddInvoiceLine(dlg, inv, salt, "5")
            Dim invoice = inv.RowID_
            inv.Close()

            Dim frm = OpenMenu(Of SL_FrmNewInvoiceReturnH)(204101106)
            Dim docNo = frm.txtDocNo.Text
            PickPerson(dlg, p.Customer)
            Click(frm.btnSelect_GN_Person_GN_Fix_PersonType_Customer)
            frm.ucfSL_SaleCenter.ID = center
            frm.ucfSL_AccDocPatternType_InvoiceReturnH.ID = p.ReturnPattern
            frm.ucFDate.Value = "1404/07/01"
            ' Document number 0 is refused first; then the offered number is restored.
            frm.txtDocNo.Text = "0"
            Click(frm.btnSaveHeader)
            Assert.Equal({"خطا: شماره برگه صحیح نمی باشد"}, dlg.Shown)
            frm.txtDocNo.Text = docNo
            Click(frm.btnSaveHeader)
            ' Only the document-number refusal has been shown.
            Assert.Single(dlg.Shown)
            AssertNoErrors()
            Dim header = IdOf("SL_InvoiceReturnH", "DocNo = " & docNo)

            ' The invoice's lines come over; 2 of the 5 are returned, less a damage of 300.
            OnScreen(Of SL_FrmReturnInvoiceH_ForInvoiceReturnH)(dlg, Sub(sel)
                SelectRow(sel.GridEX1, "RowID", invoice)
                sel.btnSelect.Press()
            End Sub)
            Click(frm.btnSelectSL_InvoiceH)
            Assert.Equal(invoice, CLng(F.Scalar("SELECT SL_InvoiceH_ID FROM SL_InvoiceReturnH WHERE RowID = " & header)))
            Assert.Equal(1, frm.GridEX1.RowCount)
            Assert.Equal("10,000", frm.txtSumItemTot.Text)
            ' The first line is made current, so the edit button opens it.
            frm.GridEX1.MoveFirst()
            OnScreen(Of SL_FrmNewInvoiceReturnD)(dlg, Sub(line)
                line.txtQuantity.Text = "2"
                line.btnSaveAndClose.Press()
            End Sub)
            Click(frm.btnEdit)
            OnScreen(Of SL_FrmNewInvoiceReturnDecrease)(dlg, Sub(d)
                d.ucfSL_InvoiceDecreaseType.ID = p.Damage
                d.optTot.Checked = True
                d.ucmDecreaseTot.Value = 300D
                d.btnSaveHeader.Press()
            End Sub)
            Click(frm.btnSumInvoiceDecrease)
            Assert.Single(dlg.Shown)
            AssertNoErrors()
            ' 2 × 2,000 = 4,000, less the decrease of 300, gives a payable of 3,700.
            Assert.Equal("4,000", frm.txtSumItemTot.Text)
            Assert.Equal("300", frm.txtSumInvoiceDecreaseTot.Text)
            Assert.Equal("3,700", frm.txtPayableTot.Text)
            Assert.Equal(3700D, CDec(F.Scalar("SELECT PayableTot FROM SL_InvoiceReturnH WHERE RowID = " & header)))

            ' Its document: the goods come back (debit), the damage and the customer's due are credits.
            Dim doc = Posted(Enums.AC_Fix_AutoDoc.SL_InvoiceReturnH_1, header)
            ' Balanced: debit 4,000 = credits 300 + 3,700.
            Assert.Equal({p.Sale & ":4000:0", p.Decrease & ":0:300", p.Receivable & ":0:3700"},
                         doc.Rows.Cast(Of DataRow)().Select(Function(r) r(0) & ":" & CDec(r(1)).ToString("0") & ":" & CDec(r(2)).ToString("0")).ToArray())
            frm.Close()

            Dim list = OpenMenu(Of SL_FrmSelectInvoiceReturnH)(204101107)
            SelectRow(list.GridEX1, "RowID", header)
            Dim edit = OpenedBy(Of SL_FrmNewInvoiceReturnH)(list.UcGridToolBar1.btnEdit)
            Assert.Equal("3,700", edit.txtPayableTot.Text)
            edit.Close()
            SelectRow(list.GridEX1, "RowID", header)
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            AssertNoErrors()
            Assert.Equal(0L, Count("SL_InvoiceReturnH", "RowID = " & header))
            Assert.Equal(0L, Count("SL_InvoiceReturnD", "SL_InvoiceReturnH_ID = " & header))
            Assert.Equal(0, Posted(Enums.AC_Fix_AutoDoc.SL_InvoiceReturnH_1, header).Rows.Count)
            list.Close()
        End Using
    End Sub
#End Region

#Region "Reports"
    ''' <summary>
    ''' Opens a report from the menu, picks the customer (when given) and the sale centre, filters
    ''' by the dates and searches; returns the listed rows as the given columns joined by ":", after
    ''' previewing their print.
    ''' </summary>
    Private Function ReportRows(Of T As Form)(ByVal Dlg As Dialogs, ByVal Code As Long, ByVal Customer As Long, ByVal Center As Long,
                                              ByVal FDate1 As String, ByVal FDate2 As String, ByVal ParamArray Columns As String()) As String()
        Dim frm = OpenMenu(Of T)(Code)
        ' A customer of -1 skips picking one, for reports that are filtered only by centre and
        ' dates.
        If Customer <> -1 Then
            PickPerson(Dlg, Customer)
            Click(Part(Of Button)(frm, "btnSelect_GN_Person_GN_Fix_PersonType_Customer"))
        End If
        Part(Of MelriRia.ucFKSelector)(frm, "ucfSL_SaleCenter").ID = Center
        Part(Of DevComponents.DotNetBar.Controls.CheckBoxX)(frm, "chkFilter_FDateOrDocNo").Checked = True
        Part(Of DevComponents.DotNetBar.Controls.CheckBoxX)(frm, "optFDate").Checked = True
        Part(Of MelriRia.ucFarsiDate)(frm, "UcFarsiDate1").Value = FDate1
        Part(Of MelriRia.ucFarsiDate)(frm, "UcFarsiDate2").Value = FDate2
        Part(Of MelriRia.ucWhereBuilder)(frm, "ucWhere1").btnSearch.Press()
        Application.DoEvents()
        Dim grid = Part(Of GridEX)(frm, "GridEX1")
        ' The rows are read before the print preview and before the form closes. Each row's chosen
        ' columns are joined with ":" after Shown formats them.
        Dim rows = Enumerable.Range(0, grid.RowCount).Select(Function(i) String.Join(":", Columns.Select(Function(c) Shown(grid.GetRow(i).Cells(c).Value)))).ToArray()
        ' The print check needs rows, so it is skipped when the search lists none.
        If grid.RowCount > 0 Then
            ' The toolbar's print button previews the listed grid.
            Dim printed As GridEX = Nothing
            ' The preview dialog's document is a GridEXPrintDocument, whose grid is captured to
            ' check which grid is printed.
            OnScreen(Of PrintPreviewDialog)(Dlg, Sub(pv) printed = CType(pv.Document, GridEXPrintDocument).GridEX)
            Part(Of MelriRia.ucGridToolBar)(frm, "UcGridToolBar1").btnPrintGrid.Press()
            Application.DoEvents()
            ' Same instance: the toolbar prints the grid the report lists.
            Assert.Same(grid, printed)
        End If
        frm.Close()
        Return rows
    End Function

    ''' <summary>A cell as the test compares it: amounts without their decimals.</summary>
    Private Shared Function Shown(ByVal Value As Object) As String
        ' Decimal and Double values are written with no decimals, so 700.0000 becomes "700". Other
        ' values go through CStr.
        If TypeOf Value Is Decimal OrElse TypeOf Value Is Double Then Return CDec(Value).ToString("0")
        Return CStr(Value)
    End Function

    <Fact>
    Public Sub PriceListReport_ListsTheLinesOfTheCentreInTheDates_204102100()
        Dim center = NewSaleCenter("41")
        Dim cake = NewGood("Cake")
        Using dlg As New Dialogs(Main)
            NewPriceList(dlg, center, "1404/02/05", {cake, "1", "9", 700D}, {cake, "10", "50", 650D})
            NewPriceList(dlg, center, "1404/05/05", {cake, "1", "50", 800D})
            Dim rows = ReportRows(Of SL_FrmReportPriceListD)(dlg, 204102100, -1, center, "1404/02/01", "1404/02/28", "CM_Good_ID_N", "QuantityFrom", "QuantityTo", "UnitPrice")
            ' The narrow date range holds only the first list's date, so only its two lines are
            ' listed.
            Assert.Equal({"Cake:1:9:700", "Cake:10:50:650"}, rows.OrderBy(Function(r) r).ToArray())
            ' The whole year lists the lines of both lists: 2 + 1 = 3.
            Assert.Equal(3, ReportRows(Of SL_FrmReportPriceListD)(dlg, 204102100, -1, center, "1404/01/01", "1404/12/29", "UnitPrice").Length)
            AssertNoErrors()
        End Using
    End Sub

    <Fact>
    Public Sub PreInvoiceReport_ListsTheCustomersLines_WithTheirSum_204102101()
        Dim center = NewSaleCenter("42")
        Dim jam = NewGood("Jam")
        Dim honey = NewGood("Honey")
        Using dlg As New Dialogs(Main)
            Dim customer = NewCustomer(dlg, "7542", "Ghasemi")
            Dim pre = NewPreInvoice(dlg, customer, center, "1404/04/10", {jam, "6", 1200D}, {honey, "2", 8000D})
            NewPreInvoice(dlg, customer, center, "1404/08/10", {jam, "1", 1200D})
            Dim rows = ReportRows(Of SL_FrmReportBeforeInvoiceD)(dlg, 204102101, customer, center, "1404/04/01", "1404/04/30", "CM_Good_ID_N", "Quantity", "TotalPrice")
            ' Jam 6 × 1,200 = 7,200 and honey 2 × 8,000 = 16,000. The second pre-invoice's date is
            ' outside the range.
            Assert.Equal({"Honey:2:16000", "Jam:6:7200"}, rows.OrderBy(Function(r) r).ToArray())
            ' The listed totals, 7,200 + 16,000 = 23,200, must equal the pre-invoice's stored item
            ' sum.
            Assert.Equal(CDec(F.Scalar("SELECT SumItemTot FROM SL_BeforeInvoiceH WHERE RowID = " & pre)), rows.Sum(Function(r) CDec(r.Split(":"c)(2))))
            AssertNoErrors()
        End Using
    End Sub

    <Fact>
    Public Sub InvoiceReport_ListsTheCustomersLines_WithTheInvoicesPayable_204102102()
        Dim center = NewSaleCenter("43")
        Dim tuna = NewGood("Tuna")
        Dim beans = NewGood("Beans")
        Using dlg As New Dialogs(Main)
            Dim p = NewPosting(dlg, "43")
            NewPriceList(dlg, center, "1404/01/10", {tuna, "1", "100", 3500D}, {beans, "1", "100", 1800D})
            Dim frm = NewInvoice(dlg, p, center, "1404/09/03")
            AddInvoiceLine(dlg, frm, tuna, "4")
            AddInvoiceLine(dlg, frm, beans, "10")
            Dim invoice = frm.RowID_
            frm.Close()
            Dim rows = ReportRows(Of SL_FrmReportInvoiceD)(dlg, 204102102, p.Customer, center, "1404/09/01", "1404/09/30", "CM_Good_ID_N", "Quantity", "UnitPrice", "PayableTot")
            ' Tuna 4 × 3,500 = 14,000 and beans 10 × 1,800 = 18,000. Each line's PayableTot is its
            ' own amount.
            Assert.Equal({"Beans:10:1800:18000", "Tuna:4:3500:14000"}, rows.OrderBy(Function(r) r).ToArray())
            ' The lines' payables, 14,000 + 18,000 = 32,000, add up to the invoice's payable.
            Assert.Equal(CDec(F.Scalar("SELECT PayableTot FROM SL_InvoiceH WHERE RowID = " & invoice)), rows.Sum(Function(r) CDec(r.Split(":"c)(3))))
            ' A range after the invoice's date lists nothing, so the print check is also skipped.
            Assert.Empty(ReportRows(Of SL_FrmReportInvoiceD)(dlg, 204102102, p.Customer, center, "1404/10/01", "1404/10/30", "PayableTot"))
            AssertNoErrors()
        End Using
    End Sub

    <Fact>
    Public Sub ReturnReport_ListsTheCustomersReturnedLines_204102103()
        Dim center = NewSaleCenter("44")
        Dim soap = NewGood("Soap")
        Using dlg As New Dialogs(Main)
            Dim p = NewPosting(dlg, "44")
            NewPriceList(dlg, center, "1404/01/10", {soap, "1", "100", 600D})
            Dim inv = NewInvoice(dlg, p, center, "1404/10/02")
            AddInvoiceLine(dlg, inv, soap, "20")
            Dim invoice = inv.RowID_
            inv.Close()
            Dim frm = NewReturn(dlg, p, center, "1404/10/15")
            OnScreen(Of SL_FrmReturnInvoiceH_ForInvoiceReturnH)(dlg, Sub(sel)
                SelectRow(sel.GridEX1, "RowID", invoice)
                sel.btnSelect.Press()
            End Sub)
            ' Taking the invoice copies its one line of 20 soap unchanged into the return.
            Click(frm.btnSelectSL_InvoiceH)
            frm.Close()
            Dim rows = ReportRows(Of SL_FrmReportInvoiceReturnD)(dlg, 204102103, p.Customer, center, "1404/10/01", "1404/10/30", "CM_Good_ID_N", "Quantity", "TotalPrice")
            ' 20 × 600 = 12,000.
            Assert.Equal({"Soap:20:12000"}, rows)
            AssertNoErrors()
        End Using
    End Sub
#End Region

#Region "Rules"
    <Fact>
    Public Sub SalePrice_IsTheLatestValidListsBandPrice_AVoidedListIsPassedOver()
        Dim center = NewSaleCenter("51")
        Dim milk = NewGood("Milk")
        Using dlg As New Dialogs(Main)
            Dim p = NewPosting(dlg, "51")
            NewPriceList(dlg, center, "1404/01/05", {milk, "1", "10", 1000D})
            NewPriceList(dlg, center, "1404/02/05", {milk, "1", "10", 1200D})
            NewPriceList(dlg, center, "1404/09/05", {milk, "1", "10", 1500D})
            ' The invoice's date falls between the second and third lists' dates, so the third
            ' list does not apply yet.
            Dim frm = NewInvoice(dlg, p, center, "1404/06/01")
            ' The list of 1404/02/05 is the latest on the invoice's date; 11 is in no band.
            Assert.Equal(1200D, AddInvoiceLine(dlg, frm, milk, "3"))
            Assert.Equal(0D, AddInvoiceLine(dlg, frm, milk, "11"))

            ' Voided on its edit screen, that list gives way to the one before it.
            Dim list = OpenMenu(Of SL_FrmSelectPriceListH)(204101101)
            ' The second list is found by its date and its centre.
            SelectRow(list.GridEX1, "RowID", IdOf("SL_PriceListH", "FDate = '1404/02/05' AND SL_SaleCenter_ID = " & center))
            Dim edit = OpenedBy(Of SL_FrmNewPriceListH)(list.UcGridToolBar1.btnEdit)
            Click(edit.btnEditHeader)
            ' Voiding happens on the unlocked header and takes effect when the header is saved.
            edit.chkIsVoid.Checked = True
            Click(edit.btnSaveHeader)
            edit.Close()
            list.Close()
            ' With the second list voided, the first list's 1,000 is the latest valid price.
            Assert.Equal(1000D, AddInvoiceLine(dlg, frm, milk, "3"))
            AssertNoErrors()
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub InvoiceHeaderPercents_FollowItsLines_AndItsDocumentIsPostedAgain()
        Dim center = NewSaleCenter("52")
        Dim nuts = NewGood("Nuts")
        Using dlg As New Dialogs(Main)
            Dim p = NewPosting(dlg, "52")
            NewPriceList(dlg, center, "1404/01/10", {nuts, "1", "100", 10000D})
            Dim frm = NewInvoice(dlg, p, center, "1404/06/02")
            AddInvoiceLine(dlg, frm, nuts, "2")
            TypePercent(dlg, "10")
            ' The discount and tax screens are driven by TypePercent handlers registered just
            ' before each button.
            Click(frm.btnDiscount)
            TypePercent(dlg, "9")
            Click(frm.btnTax)
            ' 2 × 10,000 = 20,000. Discount 10% = 2,000 and tax 9% = 1,800 (tax on 20,000, before
            ' the discount). Payable is 20,000 - 2,000 + 1,800 = 19,800.
            Assert.Equal({"2,000", "1,800", "19,800"}, {frm.txtDiscountTot.Text, frm.txtTaxTot.Text, frm.txtPayableTot.Text})

            ' A second line: the 10% discount and 9% tax are taken on the new sum.
            AddInvoiceLine(dlg, frm, nuts, "3")
            ' 5 nuts give 50,000. Discount 5,000 and tax 4,500 give a payable of 49,500.
            Assert.Equal({"50,000", "5,000", "4,500", "49,500"}, {frm.txtSumItemTot.Text, frm.txtDiscountTot.Text, frm.txtTaxTot.Text, frm.txtPayableTot.Text})
            Dim doc = Posted(Enums.AC_Fix_AutoDoc.SL_InvoiceH, frm.RowID_)
            ' The discount is posted as a debit to Sale through posting type 24. Debits 49,500 +
            ' 5,000 = credits 4,500 + 50,000.
            Assert.Equal({p.Receivable & ":49500:0", p.Sale & ":5000:0", p.Tax & ":0:4500", p.Sale & ":0:50000"},
                         doc.Rows.Cast(Of DataRow)().Select(Function(r) r(0) & ":" & CDec(r(1)).ToString("0") & ":" & CDec(r(2)).ToString("0")).ToArray())

            ' The first line deleted: the sums and the document follow.
            frm.GridEX1.MoveFirst()
            ' Only row 0 is selected, so delete removes just the 2-nut line.
            frm.GridEX1.SelectedItems.Clear()
            frm.GridEX1.SelectedItems.Add(0)
            Click(frm.btnDelete)
            ' 3 × 10,000 = 30,000, less 3,000 discount plus 2,700 tax, gives 29,700.
            Assert.Equal({"30,000", "29,700"}, {frm.txtSumItemTot.Text, frm.txtPayableTot.Text})
            ' The document's first row, the customer's debit, is posted again with the new
            ' payable.
            Assert.Equal(29700D, CDec(Posted(Enums.AC_Fix_AutoDoc.SL_InvoiceH, frm.RowID_).Rows(0)("BedTot")))
            AssertNoErrors()
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Invoice_IsNotSaved_WhenItsDocumentCannotBePosted()
        Dim center = NewSaleCenter("53")
        Dim fig = NewGood("Figs")
        Using dlg As New Dialogs(Main)
            Dim p = NewPosting(dlg, "53")
            NewPriceList(dlg, center, "1404/01/10", {fig, "1", "100", 4000D})

            ' A date outside the financial year (1404) is refused and nothing is saved.
            Dim frm = OpenMenu(Of SL_FrmNewInvoiceH)(204101104)
            Dim docNo = frm.txtDocNo.Text
            PickPerson(dlg, p.Customer)
            Click(frm.btnSelect_GN_Person_GN_Fix_PersonType_Customer)
            frm.ucfSL_SaleCenter.ID = center
            frm.ucfSL_AccDocPatternType_InvoiceH.ID = p.Pattern
            frm.ucFDate.Value = "1405/01/15"
            Click(frm.btnSaveHeader)
            Assert.Equal({"خطا: تاریخ سند در محدوده تاریخ دوره مالی نمی باشد"}, dlg.Shown)
            ' Nothing is stored under the offered number after the refusal.
            Assert.Equal(0L, Count("SL_InvoiceH", "DocNo = " & docNo))
            frm.Close()

            ' A tax on a pattern type without a tax account is refused, and the tax is not kept.
            Dim bare = Inserted("SL_AccDocPatternType_InvoiceH", Function(tr, cn, u) New ERP_DatabaseLayer.Sale.SL_AccDocPatternType_InvoiceH(tr, cn).Insert_("No tax 53", "", u))
            ' The bare pattern type has only posting type 22 (sale) linked, and no account for its
            ' tax type.
            F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts(tr, cn).Insert_(bare, 22, p.Sale)))
            p.Pattern = bare
            frm = NewInvoice(dlg, p, center, "1404/06/03")
            AddInvoiceLine(dlg, frm, fig, "1")
            TypePercent(dlg, "9")
            Click(frm.btnTax)
            ' Last() is used because earlier messages of this test are still in Shown.
            Assert.Equal("خطا: سر فصل مربوط به مالیات فروش یافت نشد", dlg.Shown.Last())
            Assert.Equal(0D, CDec(F.Scalar("SELECT TaxTot FROM SL_InvoiceH WHERE RowID = " & frm.RowID_)))
            Assert.Equal("0", frm.txtTaxTot.Text)
            AssertNoErrors()
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub InvoiceAndReturn_RefusedForTheCustomersPostingAccount_AreSavedInTheirWindowsOnceItIsGiven()
        Dim center = NewSaleCenter("58")
        Dim honey = NewGood("Honey")
        Using dlg As New Dialogs(Main)
            Dim p = NewPosting(dlg, "58")
            NewPriceList(dlg, center, "1404/01/10", {honey, "1", "100", 6000D})
            ' This customer is made without accounts, unlike NewPosting's customer.
            Dim customer = NewCustomer(dlg, "7558", "Bahrami")

            ' The customer has no posting accounts yet: the postings refuse both headers (his receivable, his payable).
            Dim inv = OpenMenu(Of SL_FrmNewInvoiceH)(204101104)
            Dim ret = OpenMenu(Of SL_FrmNewInvoiceReturnH)(204101106)
            For Each frm As Form In {inv, ret}
                PickPerson(dlg, customer)
                Click(Part(Of Button)(frm, "btnSelect_GN_Person_GN_Fix_PersonType_Customer"))
                Part(Of MelriRia.ucFKSelector)(frm, "ucfSL_SaleCenter").ID = center
                Part(Of MelriRia.ucFarsiDate)(frm, "ucFDate").Value = "1404/06/06"
            Next
            inv.ucfSL_AccDocPatternType_InvoiceH.ID = p.Pattern
            ret.ucfSL_AccDocPatternType_InvoiceReturnH.ID = p.ReturnPattern
            Click(inv.btnSaveHeader)
            Click(ret.btnSaveHeader)
            ' The invoice is refused for the missing receivable account and the return for the
            ' missing payable account, in the order the two saves ran.
            Assert.Equal({"خطا: سر فصل مربوط به حسابهای دریافتنی اشخاص یا شرکتها یافت نشد", "خطا: سر فصل مربوط به حسابهای پرداختنی اشخاص یا شرکتها یافت نشد"}, dlg.Shown)
            Assert.Equal(0L, Count("SL_InvoiceH", "DocNo = " & inv.txtDocNo.Text))
            Assert.Equal(0L, Count("SL_InvoiceReturnH", "DocNo = " & ret.txtDocNo.Text))

            ' Its accounts picked on its person screen, each window saves its header again.
            Dim persons = OpenMenu(Of GN_FrmSelectPerson)(900)
            SelectRow(persons.GridEX1, "RowCode", "7558")
            Dim person = OpenedBy(Of GN_FrmNewPerson)(persons.UcGridToolBar1.btnEdit)
            ' "1358" is the receivable's code: prefix "13" plus the suffix "58" given to
            ' NewPosting.
            PickAccounts(dlg, person.AC_ucAccountTreeForOtherParts1, "1358", p.Receivable)
            Click(person.btnSaveAndClose)
            persons.Close()
            ' Cleared so the checks below see only new messages.
            dlg.Shown.Clear()
            ' The header the same open window refused before is now saved.
            Click(inv.btnSaveHeader)
            Assert.Empty(dlg.Shown)
            AddInvoiceLine(dlg, inv, honey, "3")
            Dim invoice = IdOf("SL_InvoiceH", "DocNo = " & inv.txtDocNo.Text)
            ' 3 × 6,000 = 18,000.
            Assert.Equal(18000D, CDec(F.Scalar("SELECT Quantity * UnitPrice FROM SL_InvoiceD WHERE SL_InvoiceH_ID = " & invoice)))
            Assert.Equal({p.Receivable & ":18000:0", p.Sale & ":0:18000"}, Posted(Enums.AC_Fix_AutoDoc.SL_InvoiceH, invoice).Rows.Cast(Of DataRow)().
                         Select(Function(r) r(0) & ":" & CDec(r(1)).ToString("0") & ":" & CDec(r(2)).ToString("0")).ToArray())
            inv.Close()
            Click(ret.btnSaveHeader)
            Assert.Empty(dlg.Shown)
            Dim header = IdOf("SL_InvoiceReturnH", "DocNo = " & ret.txtDocNo.Text)
            OnScreen(Of SL_FrmReturnInvoiceH_ForInvoiceReturnH)(dlg, Sub(sel)
                SelectRow(sel.GridEX1, "RowID", invoice)
                sel.btnSelect.Press()
            End Sub)
            Click(ret.btnSelectSL_InvoiceH)
            Assert.Empty(dlg.Shown)
            Assert.Equal(1L, Count("SL_InvoiceReturnD", "SL_InvoiceReturnH_ID = " & header))
            Assert.Equal({p.Sale & ":18000:0", p.Receivable & ":0:18000"}, Posted(Enums.AC_Fix_AutoDoc.SL_InvoiceReturnH_1, header).Rows.Cast(Of DataRow)().
                         Select(Function(r) r(0) & ":" & CDec(r(1)).ToString("0") & ":" & CDec(r(2)).ToString("0")).ToArray())
            ret.Close()
            AssertNoErrors()
        End Using
    End Sub

    <Fact>
    Public Sub DocumentNumbers_AreTheNextOnes_AndATakenNumberIsRefused()
        Dim center = NewSaleCenter("54")
        Using dlg As New Dialogs(Main)
            Dim p = NewPosting(dlg, "54")
            Dim first = NewInvoice(dlg, p, center, "1404/06/04")
            Dim taken = first.txtDocNo.Text
            first.Close()
            Dim frm = OpenMenu(Of SL_FrmNewInvoiceH)(204101104)
            ' The next screen offers the number after the invoice just saved.
            Assert.Equal(CLng(taken) + 1, CLng(frm.txtDocNo.Text))
            PickPerson(dlg, p.Customer)
            Click(frm.btnSelect_GN_Person_GN_Fix_PersonType_Customer)
            frm.ucfSL_SaleCenter.ID = center
            frm.ucfSL_AccDocPatternType_InvoiceH.ID = p.Pattern
            frm.ucFDate.Value = "1404/06/04"
            frm.txtDocNo.Text = taken
            Click(frm.btnSaveHeader)
            ' Typing the number already taken is refused, and the table still holds one invoice
            ' with it.
            Assert.Equal({"خطا: شماره برگه تکراری می باشد"}, dlg.Shown)
            Assert.Equal(1L, Count("SL_InvoiceH", "DocNo = " & taken))
            frm.Close()

            For Each code In {204101102L, 204101106L, 204101100L}
                ' Maps each menu code to the header table whose numbers its screen continues.
                Dim table = If(code = 204101102L, "SL_BeforeInvoiceH", If(code = 204101106L, "SL_InvoiceReturnH", "SL_PriceListH"))
                ERP_WinFormApp.General.GN_MenuClickEvent.Do_Functions(code)
                Application.DoEvents()
                ' The screen a menu code opens is taken as the last open form.
                Dim screen = Application.OpenForms.Cast(Of Form)().Last()
                ' Each screen offers MAX(DocNo) + 1 of its table, or 1 for an empty table.
                Assert.Equal(CLng(F.Scalar("SELECT COALESCE(MAX(DocNo), 0) + 1 FROM " & table)).ToString(), Part(Of TextBox)(screen, "txtDocNo").Text)
                screen.Close()
            Next
            AssertNoErrors()
        End Using
    End Sub

    <Fact>
    Public Sub SetOfGoods_OnAnInvoice_BringsItsComponents_ShownFromItsLine()
        Dim center = NewSaleCenter("55")
        Dim cup = NewGood("Cup")
        Dim saucer = NewGood("Saucer")
        ' The tea set is inserted like NewGood's goods, but with 2 where they have 1.
        Dim teaSet = Inserted("CM_Good", Function(tr, cn, u) New ERP_DatabaseLayer.CommodityManagement.CM_Good(tr, cn).Insert_("Tea set", "", "", -1, Unit, Unit, 2, True, True, "", u))
        F.InTransaction(Sub(tr, cn)
                            Dim c As New ERP_DatabaseLayer.CommodityManagement.CM_GoodComponents(tr, cn)
                            ' Each set holds 6 of each component, in the cached unit.
                            Assert.True(c.Insert_(teaSet, cup, Unit, 6D, "", ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()))
                            Assert.True(c.Insert_(teaSet, saucer, Unit, 6D, "", ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()))
                        End Sub)
        Using dlg As New Dialogs(Main)
            Dim p = NewPosting(dlg, "55")
            NewPriceList(dlg, center, "1404/01/10", {teaSet, "1", "10", 90000D})
            Dim frm = NewInvoice(dlg, p, center, "1404/06/05")
            ' 2 sets at the list's 90,000 give 180,000.
            AddInvoiceLine(dlg, frm, teaSet, "2")
            Assert.Equal(1, frm.GridEX1.RowCount)
            Assert.Equal("180,000", frm.txtSumItemTot.Text)

            ' The line's component count opens the components: 2 sets of 6 cups and 6 saucers.
            Dim parts As String() = Nothing
            ' Components are read as name and quantity, sorted by name, when the view opens.
            OnScreen(Of SL_FrmViewInvoiceD_Components)(dlg, Sub(v) parts = ListValues(v.GridEX1, "CM_Good_ID_N").Zip(ListValues(v.GridEX1, "Quantity"), Function(g, q) g & ":" & CDec(q).ToString("0")).OrderBy(Function(s) s).ToArray())
            frm.GridEX1.MoveFirst()
            Assert.Equal("2", CStr(frm.GridEX1.CurrentRow.Cells("Count_DocD").Value))
            ClickCell(frm.GridEX1, "Count_DocD")
            ' 2 sets × 6 = 12 of each component.
            Assert.Equal({"Cup:12", "Saucer:12"}, parts)
            AssertNoErrors()
            frm.Close()
        End Using
    End Sub

    ''' <summary>The document numbers that a list (opened by Code) shows when filtered by the number range From-To.</summary>
    Private Function ListedNumbers(ByVal Code As Long, ByVal From As String, ByVal [To] As String) As String()
        ERP_WinFormApp.General.GN_MenuClickEvent.Do_Functions(Code)
        Application.DoEvents()
        ' The list a menu code opens is taken as the last open form.
        Dim list = Application.OpenForms.Cast(Of Form)().Last()
        Part(Of DevComponents.DotNetBar.Controls.CheckBoxX)(list, "chkFilter_FDateOrDocNo").Checked = True
        Part(Of DevComponents.DotNetBar.Controls.CheckBoxX)(list, "optDocNo").Checked = True
        ' From and To are the bounds of the document-number filter.
        Part(Of TextBox)(list, "txtDocNo1").Text = From
        Part(Of TextBox)(list, "txtDocNo2").Text = [To]
        Part(Of MelriRia.ucWhereBuilder)(list, "ucWhere1").btnSearch.Press()
        Application.DoEvents()
        Dim numbers = ListValues(Part(Of GridEX)(list, "GridEX1"), "DocNo").ToArray()
        list.Close()
        Return numbers
    End Function

    <Fact>
    Public Sub DocumentLists_FindTheirDocumentsByNumber()
        Dim center = NewSaleCenter("56")
        Dim bread = NewGood("Bread")
        Using dlg As New Dialogs(Main)
            Dim p = NewPosting(dlg, "56")
            ' Two of each document are made, one per date, so each table's largest number belongs
            ' to one of them.
            For Each d In {"1404/03/01", "1404/03/02"}
                NewPriceList(dlg, center, d, {bread, "1", "5", 100D})
                NewPreInvoice(dlg, p.Customer, center, d, {bread, "1", 100D})
                NewInvoice(dlg, p, center, d).Close()
                NewReturn(dlg, p, center, d).Close()
            Next
            For Each l In {New Object() {204101101L, "SL_PriceListH"}, New Object() {204101103L, "SL_BeforeInvoiceH"},
                           New Object() {204101105L, "SL_InvoiceH"}, New Object() {204101107L, "SL_InvoiceReturnH"}}
                ' The last number of each table is filtered on as both bounds.
                Dim last = CStr(F.Scalar("SELECT MAX(DocNo) FROM " & CStr(l(1))))
                ' The filter keeps only that document, so the list shows exactly its number.
                Assert.Equal({last}, ListedNumbers(CLng(l(0)), last, last))
            Next
            AssertNoErrors()
        End Using
    End Sub

    <Fact>
    Public Sub IncreasesAndDecreases_OfEachDocument_MakeItsPayable_AndThoseOfInvoicesAndReturnsArePosted()
        Dim center = NewSaleCenter("57")
        Dim lamp = NewGood("Lamp")
        Using dlg As New Dialogs(Main)
            Dim p = NewPosting(dlg, "57")
            NewPriceList(dlg, center, "1404/01/10", {lamp, "1", "100", 5000D})

            ' A pre-invoice less a damage of 500, in two amounts saved one after the other.
            Dim pre = NewPreInvoice(dlg, p.Customer, center, "1404/04/01", {lamp, "2", 5000D})
            Dim list = OpenMenu(Of SL_FrmSelectBeforeInvoiceH)(204101103)
            SelectRow(list.GridEX1, "RowID", pre)
            Dim preFrm = OpenedBy(Of SL_FrmNewBeforeInvoiceH)(list.UcGridToolBar1.btnEdit)
            OnScreen(Of SL_FrmNewBeforeInvoiceDecrease)(dlg, Sub(d)
                d.ucfSL_InvoiceDecreaseType.ID = p.Damage
                d.optTot.Checked = True
                ' The decrease screen stays open after each save, so two amounts, 200 and 300, are
                ' saved in one visit.
                d.ucmDecreaseTot.Value = 200D
                d.btnSaveHeader.Press()
                d.ucfSL_InvoiceDecreaseType.ID = p.Damage
                d.ucmDecreaseTot.Value = 300D
                d.btnSaveHeader.Press()
            End Sub)
            Click(preFrm.btnSumInvoiceDecrease)
            ' 200 + 300 = 500, and payable is 2 × 5,000 - 500 = 9,500.
            Assert.Equal({"500", "9,500"}, {preFrm.txtSumInvoiceDecreaseTot.Text, preFrm.txtPayableTot.Text})
            preFrm.Close()
            list.Close()

            ' An invoice with a freight of 700: the customer owes it, the freight account is credited.
            Dim inv = NewInvoice(dlg, p, center, "1404/06/06")
            AddInvoiceLine(dlg, inv, lamp, "2")
            OnScreen(Of SL_FrmNewInvoiceIncrease)(dlg, Sub(d)
                d.ucfSL_InvoiceIncreaseType.ID = p.Freight
                d.optTot.Checked = True
                d.ucmIncreaseTot.Value = 700D
                d.btnSaveHeader.Press()
            End Sub)
            Click(inv.btnSumInvoiceIncrease)
            ' 2 × 5,000 + 700 = 10,700.
            Assert.Equal({"700", "10,700"}, {inv.txtSumInvoiceIncreaseTot.Text, inv.txtPayableTot.Text})
            ' The freight is credited to Increase: debit 10,700 = credits 700 + 10,000.
            Assert.Equal({p.Receivable & ":10700:0", p.Increase & ":0:700", p.Sale & ":0:10000"}, Posted(Enums.AC_Fix_AutoDoc.SL_InvoiceH, inv.RowID_).Rows.Cast(Of DataRow)().
                         Select(Function(r) r(0) & ":" & CDec(r(1)).ToString("0") & ":" & CDec(r(2)).ToString("0")).ToArray())
            inv.Close()

            ' A return with a freight of 200 given back: debited, with the goods; the customer is credited.
            Dim ret = NewReturn(dlg, p, center, "1404/06/07")
            OnScreen(Of SL_FrmNewInvoiceReturnD)(dlg, Sub(line)
                PickGood(dlg, lamp)
                line.btnSelect_CM_Good.Press()
                line.txtQuantity.Text = "1"
                ' This return line is typed by hand with its own price and is not taken from an
                ' invoice.
                line.ucmUnitPrice.Value = 5000D
                line.btnSaveAndClose.Press()
            End Sub)
            Click(ret.btnAdd)
            OnScreen(Of SL_FrmNewInvoiceReturnIncrease)(dlg, Sub(d)
                d.ucfSL_InvoiceIncreaseType.ID = p.Freight
                d.optTot.Checked = True
                d.ucmIncreaseTot.Value = 200D
                d.btnSaveHeader.Press()
            End Sub)
            Click(ret.btnSumInvoiceIncrease)
            Assert.Equal({"200", "5,200"}, {ret.txtSumInvoiceIncreaseTot.Text, ret.txtPayableTot.Text})
            ' The freight given back is a debit: debits 5,000 + 200 = credit 5,200.
            Assert.Equal({p.Sale & ":5000:0", p.Increase & ":200:0", p.Receivable & ":0:5200"}, Posted(Enums.AC_Fix_AutoDoc.SL_InvoiceReturnH_1, ret.RowID_).Rows.Cast(Of DataRow)().
                         Select(Function(r) r(0) & ":" & CDec(r(1)).ToString("0") & ":" & CDec(r(2)).ToString("0")).ToArray())
            ret.Close()
            ' No message was shown anywhere in this test.
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
        End Using
    End Sub
#End Region

    <Fact>
    Public Sub InvoiceAndReturn_AreSavedByAUserWhoseRoleHasTheirRights_AndRefusedToOneWithout_204101104_204101106()
        Dim center = NewSaleCenter("59")
        ' The current financial year's RowID is read while still logged in, and used to choose the
        ' year again on each later login.
        Dim year = PublicVariables.CurrentFinancialYearInfo_.RowID
        Using dlg As New Dialogs(Main)
            Dim p = NewPosting(dlg, "59")
            ' On the security screens: a role given both rights (system فروش, all its types), a user with that role and one without.
            Dim roles = OpenMenu(Of SC_FrmSelectRoles)(600101)
            Dim roleFrm = OpenedBy(Of SC_FrmNewRoles)(roles.UcGridToolBar1.btnNew)
            roleFrm.txtRowName.Text = "Sellers"
            Click(roleFrm.btnSaveAndClose)
            SelectRow(roles.GridEX1, "RowName", "Sellers")
            Dim rights = OpenedBy(Of SC_FrmSelectRolesFix_AppObject)(roles.btnRolesFix_AppObject)
            ' The system is chosen by its exact caption. Checking all object types lets both
            ' rights rows be found in the grid.
            rights.cboSC_Fix_Systems.SelectedIndex = rights.cboSC_Fix_Systems.FindStringExact("فروش")
            rights.chkAllFix_AppObjectType.Checked = True
            For Each code In {63013L, 63014L}
                SelectRow(rights.GridEX1, "RowID", code)
                Click(rights.btnAdd)
            Next
            rights.Close()
            roles.Close()
            Dim users = OpenMenu(Of SC_FrmSelectUserInfo)(600100)
            ' Both users get the same password. Only the seller is given the role below.
            For Each who In {"seller", "clerk"}
                Dim u = OpenedBy(Of SC_FrmNewUserInfo)(users.UcGridToolBar1.btnNew)
                u.txtRowName.Text = who
                u.txtUserLoginName.Text = who
                u.txtUserLoginPassword.Text = "pw"
                u.txtUserLoginPasswordRepeat.Text = "pw"
                Click(u.btnSaveAndClose)
            Next
            Dim seller = IdOf("SC_UserInfo", "UserLoginName = 'seller'")
            SelectRow(users.GridEX1, "RowID", seller)
            Dim userRoles = OpenedBy(Of SC_FrmSelectUserInfoRoles)(users.btnUserInfoRoles)
            SelectRow(userRoles.GridEX1, "RowName", "Sellers")
            Click(userRoles.btnAdd)
            Assert.Empty(dlg.Shown)

            ' Each logs in and types a full invoice and return header; the seller saves both, the clerk is refused both.
            Dim startAs = Sub(who As String, password As String)
                              ' Each login starts from a closed main window and goes through the
                              ' company selection: company row 1 and the kept financial year.
                              DisposeMainWindow()
                              LogIn(who, password)
                              SelectRow(Forms.GN_FrmCompanySelect.GridEX1, "RowID", 1L)
                              SelectRow(Forms.GN_FrmCompanySelect.GridEX2, "RowID", year)
                              Forms.GN_FrmCompanySelect.btnLogin.Press()
                              Application.DoEvents()
                          End Sub
            Try
                For Each who In {"seller", "clerk"}
                    startAs(who, "pw")
                    Dim inv = OpenMenu(Of SL_FrmNewInvoiceH)(204101104)
                    Dim ret = OpenMenu(Of SL_FrmNewInvoiceReturnH)(204101106)
                    ' The pattern types are set before the shared header steps for both windows.
                    inv.ucfSL_AccDocPatternType_InvoiceH.ID = p.Pattern
                    ret.ucfSL_AccDocPatternType_InvoiceReturnH.ID = p.ReturnPattern
                    For Each frm As Form In {inv, ret}
                        PickPerson(dlg, p.Customer)
                        Click(Part(Of Button)(frm, "btnSelect_GN_Person_GN_Fix_PersonType_Customer"))
                        Part(Of MelriRia.ucFKSelector)(frm, "ucfSL_SaleCenter").ID = center
                        Part(Of MelriRia.ucFarsiDate)(frm, "ucFDate").Value = "1404/06/09"
                        Click(Part(Of Button)(frm, "btnSaveHeader"))
                        frm.Close()
                    Next
                Next
            Finally
                ' Runs even after a failure, so the main window is back under the administrator
                ' account for the other tests.
                startAs("admin", "admin")
            End Try
            ' Only the clerk's two header saves are refused; the seller's saves show no message.
            Assert.Equal(Enumerable.Repeat("عدم مجوز دسترسی: کاربر گرامی شما مجوز استفاده از این قسمت را ندارید", 2), dlg.Shown)
            For Each table In {"SL_InvoiceH", "SL_InvoiceReturnH"}
                ' Each table holds exactly one header for this customer, inserted by the seller.
                ' The clerk's refused saves left nothing.
                Assert.Equal({seller}, F.Rows("SELECT InsertedBy FROM " & table & " WHERE GN_Person_GN_Fix_PersonType_ID_Customer = " & p.Customer).Rows.Cast(Of DataRow)().Select(Function(r) CLng(r(0))))
            Next
            AssertNoErrors()
        End Using
    End Sub
End Class
