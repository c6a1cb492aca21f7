' Drives the commodity screens of the WinForms app the way a user would, with one main window kept
' up for the whole class, and checks both the database rows and the list grids afterwards. Screens
' opened with Show are filled in directly, while screens opened with ShowDialog go through Modal,
' which registers a fill action in Dialogs.Screens before the click. The New* helpers build
' prerequisite rows through Saved, which returns the newest matching RowID or -1. Messages the app
' would display collect in dlg.Shown, exceptions collect in the fixture's Errors list, and each
' test asserts on both.
Imports ERP_Common
Imports ERP_WinFormApp
Imports F = ERP.Tests.DatabaseFixture

''' <summary>
''' The commodity jobs (menu 2011xx): each list screen opened from the menu with the main window up,
''' its toolbar's New, Edit and Delete, the entry screen's fields and Save, the rows in the database
''' and in the list.
''' </summary>
Public Class CommodityJobTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' Main window shared by every test through the class fixture; each test wraps it in a new
    ''' Dialogs instance so that messages and modal screens are captured per test.
    ''' </summary>
    Private ReadOnly Main As GN_FrmMainERP
    ''' <summary>
    ''' Same list instance the fixture fills with exceptions raised while the screens run, so
    ''' clearing it here also clears the fixture's copy.
    ''' </summary>
    Private ReadOnly Errors As List(Of Exception)

    ''' <summary>
    ''' xUnit builds a new instance of this class for each test, so this constructor runs before
    ''' every test.
    ''' </summary>
    Public Sub New(ByVal Fixture As MainWindowFixture)
        Main = Fixture.Main
        Errors = Fixture.Errors
        ' Without this Clear, an exception left over from an earlier test would make
        ' AssertNoErrors fail in a later, unrelated test.
        Errors.Clear()
    End Sub

    ''' <summary>
    ''' Clicks a button that shows an entry screen with ShowDialog, and fills that screen with Fill
    ''' while it is up; closes it if Fill leaves it open (a check refused the input).
    ''' </summary>
    Private Shared Sub Modal(Of T As Form)(ByVal Dlg As Dialogs, ByVal Click As Action, ByVal Fill As Action(Of T))
        ' The handler is stored under the form's type and receives the screen as a plain Form, so
        ' it is cast back to T before Fill runs.
        Dlg.Screens(GetType(T)) = Sub(f)
                                      Fill(CType(f, T))
                                      ' Pumps the messages queued by Fill, such as the save and
                                      ' its closing, before the check on whether the screen is
                                      ' still up.
                                      Application.DoEvents()
                                      ' When a check refused the input, the screen stays visible;
                                      ' closing it ends ShowDialog's modal loop, so Click below
                                      ' can return instead of blocking the test.
                                      If Not f.IsDisposed AndAlso f.Visible Then f.Close()
                                  End Sub
        ' Because the screen is modal, Click does not return until the screen closes, so Fill runs
        ' while Click is still on the stack.
        Click()
        Application.DoEvents()
        ' A key that is still present means no screen of type T was shown, since the assertion
        ' treats a leftover entry as exactly that case.
        Assert.False(Dlg.Screens.ContainsKey(GetType(T)), GetType(T).Name & " was not shown")
    End Sub

    ''' <summary>
    ''' Reads one column of every grid row, in grid order, so tests can check what a list shows
    ''' without caring about row positions.
    ''' </summary>
    Private Shared Function ListValues(ByVal Grid As Janus.Windows.GridEX.GridEX, ByVal Column As String) As List(Of String)
        Return Enumerable.Range(0, Grid.RowCount).Select(Function(i) CStr(Grid.GetRow(i).Cells(Column).Value)).ToList()
    End Function

    Private Sub AssertNoErrors()
        ' The failure message joins every collected exception, so all of them show at once rather
        ' than only the first.
        Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
    End Sub

    ''' <summary>
    ''' Shows an entry screen as its list screen does (Show), types the input with Fill and clicks
    ''' Save and close; returns the RowID of the last row of Table that fits Where, or -1.
    ''' </summary>
    Private Shared Function Saved(Of T As Form)(ByVal Frm As T, ByVal Fill As Action(Of T), ByVal Table As String, ByVal Where As String) As Long
        ' Shown without a dialog loop, matching how the list screens open these entry screens;
        ' DoEvents lets the messages queued by showing run before the input is typed.
        Frm.Show()
        Application.DoEvents()
        Fill(Frm)
        ' Controls.Find with True also searches nested containers; Single makes the test fail if
        ' the form has no Save and close button or has more than one.
        Frm.Controls.Find("btnSaveAndClose", True).Cast(Of DevComponents.DotNetBar.ButtonX)().Single().Press()
        Application.DoEvents()
        ' A refused save leaves the form open; disposing it keeps it out of later OpenForms
        ' lookups and out of the way of later screens.
        If Not Frm.IsDisposed Then Frm.Dispose()
        ' MAX picks the newest matching row. When a repeated name is refused, the older row still
        ' matches, so its id comes back, which is what the "Volume" test relies on.
        Dim id = F.Scalar("SELECT MAX(RowID) FROM " & Table & " WHERE " & Where)
        ' MAX over no rows gives NULL, which comes back as DBNull and becomes -1, meaning nothing
        ' matching was saved.
        Return If(IsDBNull(id), -1L, CLng(id))
    End Function

    Private Shared Function NewGroup(ByVal Name As String) As Long
        ' With an empty name the save is refused and no row has RowName = N'', so the result is
        ' -1, as MeasureGroup_EmptyOrRepeatedName checks.
        Return Saved(New CM_FrmNewMeasureGroup, Sub(f) f.txtRowName.Text = Name, "CM_MeasureGroup", "RowName = N'" & Name & "'")
    End Function

    Private Shared Function NewUnit(ByVal Group As Long, ByVal Name As String) As Long
        ' The group is handed to the screen through CM_MeasureGroup_ID_ before Saved shows it, so
        ' the unit is created inside that group without using the selector.
        Return Saved(New CM_FrmNewMeasureUnit With {.CM_MeasureGroup_ID_ = Group}, Sub(f) f.txtRowName.Text = Name,
                     "CM_MeasureUnit", "RowName = N'" & Name & "'")
    End Function

    Private Shared Function NewConvert(ByVal Group As Long, ByVal FromUnit As Long, ByVal ToUnit As Long, ByVal Value As String) As Long
        ' The rule is found by its From/To unit pair. For a repeated pair that was refused, the
        ' result is the id of the existing rule, not -1.
        Return Saved(New CM_FrmNewMeasureConvert With {.CM_MeasureGroup_ID_ = Group},
                     Sub(f)
                         f.ucfCM_MeasureUnit_1.ID = FromUnit
                         f.ucfCM_MeasureUnit_2.ID = ToUnit
                         f.txtConvertValue.Text = Value
                     End Sub, "CM_MeasureConvert", "CM_MeasureUnit_ID_From = " & FromUnit & " AND CM_MeasureUnit_ID_To = " & ToUnit)
    End Function

    Private Shared Function NewCategory(ByVal Parent As Long, ByVal Code As String, ByVal Name As String) As Long
        ' Parent -1 is used for a root-level category. The lookup needs both name and code, so a
        ' refused "Juice" with a taken code returns -1 even though code 3 exists.
        Return Saved(New CM_FrmNewGoodCategory With {.CM_GoodCategory_ID_ = Parent},
                     Sub(f)
                         f.txtRowCode.Text = Code
                         f.txtRowName.Text = Name
                     End Sub, "CM_GoodCategory", "RowName = N'" & Name & "' AND RowCode = N'" & Code & "'")
    End Function

    ''' <summary>A good of the first type (commodity), typed into its entry screen with one barcode of the coding system Coding.</summary>
    Private Shared Function NewGood(ByVal Name As String, ByVal MainUnit As Long, ByVal DefaultUnit As Long, ByVal Coding As String, ByVal Barcode As String) As Long
        ' Index 0 of the type combo is stored as CM_Fix_GoodType1_ID 1, as
        ' Good_NewWithCategoryUnitsAndBarcode checks.
        Return Saved(New CM_FrmNewGood,
                     Sub(f)
                         f.cboCM_Fix_GoodType1.SelectedIndex = 0
                         f.txtRowName.Text = Name
                         f.ucfCM_MeasureUnit_1.ID = MainUnit
                         f.ucfCM_MeasureUnit_2.ID = DefaultUnit
                         ' An empty Barcode skips the codes grid entirely, which is how the test
                         ' for a good with no barcode at all gets refused.
                         If Barcode <> "" Then SetBarcode(f, Coding, Barcode)
                     End Sub, "CM_Good", "RowName = N'" & Name & "'")
    End Function

    ''' <summary>Types a barcode into the good screen's row of a coding system.</summary>
    Private Shared Sub SetBarcode(ByVal Frm As CM_FrmNewGood, ByVal Coding As String, ByVal Barcode As String)
        ' The codes grid holds one row per coding system, so the coding system has to be created
        ' before this screen opens.
        Dim grid = Frm.GridEX_CM_GoodCodes
        ' Matches on the displayed name of the coding system; Single fails the test if that name
        ' is missing from the grid or appears twice.
        Dim row = Enumerable.Range(0, grid.RowCount).Select(Function(i) grid.GetRow(i)).Single(Function(r) CStr(r.Cells("CM_CodingSystems_ID_N").Value) = Coding)
        ' BeginEdit and EndEdit commit the typed value into the grid row, so the save on the good
        ' screen reads it from the row.
        row.BeginEdit()
        row.Cells("Barcode").Value = Barcode
        row.EndEdit()
    End Sub

    Private Shared Function Count(ByVal Table As String, ByVal Where As String) As Long
        ' COUNT(*) always returns a number, so no DBNull check is needed before CLng.
        Return CLng(F.Scalar("SELECT COUNT(*) FROM " & Table & " WHERE " & Where))
    End Function

    ''' <summary>
    ''' Full round trip through the group list: New adds the row, Edit renames it in place, and
    ''' Delete removes it from both the table and the grid.
    ''' </summary>
    <Fact>
    Public Sub MeasureGroup_NewEditDelete_FromTheMenu()
        Using dlg As New Dialogs(Main)
            ' The number is the menu code of the job, and the returned form is the list screen
            ' opened from the main window.
            Dim list = OpenMenu(Of CM_FrmSelectMeasureGroup)(201100)
            Dim frm = OpenedBy(Of CM_FrmNewMeasureGroup)(list.UcGridToolBar1.btnNew)
            frm.txtRowName.Text = "Weight"
            frm.txtRowDesc.Text = "mass"
            frm.btnSaveAndClose.Press()
            Application.DoEvents()
            ' An empty Shown list means the save raised no message, so its checks passed.
            Assert.Empty(dlg.Shown)
            Assert.Contains("Weight", ListValues(list.GridEX1, "RowName"))

            ' Edit and Delete act on the grid's current row, so the row has to be selected first.
            SelectRow(list.GridEX1, "RowName", "Weight")
            frm = OpenedBy(Of CM_FrmNewMeasureGroup)(list.UcGridToolBar1.btnEdit)
            Assert.Equal("Weight", frm.txtRowName.Text)
            frm.txtRowName.Text = "Mass"
            frm.btnSaveAndClose.Press()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
            ' A count of exactly one shows that Edit updated the row rather than adding a second
            ' one, and that RowDesc kept its value from New.
            Assert.Equal(1L, Count("CM_MeasureGroup", "RowName = N'Mass' AND RowDesc = N'mass'"))

            SelectRow(list.GridEX1, "RowName", "Mass")
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            AssertNoErrors()
            ' Both the table and the refreshed grid are checked, so a delete that only hides the
            ' row in the list would not pass.
            Assert.Equal(0L, Count("CM_MeasureGroup", "RowName = N'Mass'"))
            Assert.DoesNotContain("Mass", ListValues(list.GridEX1, "RowName"))
            list.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Checks the grid's column setup. The first three headers are the captions the screen sets,
    ''' the id columns stay hidden, and the group column shows the group's name instead of its id.
    ''' </summary>
    <Fact>
    Public Sub MeasureUnitList_ShowsTheCaptionsItsCodeGives_AndNoRowID()
        Dim group = NewGroup("Energy")
        NewUnit(group, "Kilowatt hour")
        Dim list = OpenMenu(Of CM_FrmSelectMeasureUnit)(201101)
        ' Selecting the row makes CurrentRow the new unit for the group-name check below.
        SelectRow(list.GridEX1, "RowName", "Kilowatt hour")
        Dim headers = UserSteps.Headers(list.GridEX1)
        Assert.Equal({"نام واحد اندازه گیری", "نام گروه اندازه گیری", "فعال"}, headers.Take(3))
        Assert.DoesNotContain("RowID", headers)
        Assert.DoesNotContain("CM_MeasureGroup_ID", headers)
        Assert.Equal("Energy", list.GridEX1.CurrentRow.Cells("CM_MeasureGroup_ID_N").Value)
        AssertNoErrors()
        list.Close()
    End Sub

    <Fact>
    Public Sub MeasureUnit_NewEditDelete_FromTheMenu()
        ' New, Edit and Delete for a unit; the group is picked through the selector's ID on New
        ' and read back with ReturnId on Edit.
        Using dlg As New Dialogs(Main)
            Dim group = NewGroup("Length")
            Dim list = OpenMenu(Of CM_FrmSelectMeasureUnit)(201101)
            Dim frm = OpenedBy(Of CM_FrmNewMeasureUnit)(list.UcGridToolBar1.btnNew)
            frm.ucfCM_MeasureGroup.ID = group
            frm.txtRowName.Text = "Metre"
            frm.btnSaveAndClose.Press()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
            ' Confirms the saved foreign key is the group chosen in the selector, not only the
            ' name.
            Assert.Equal(group, CLng(F.Scalar("SELECT CM_MeasureGroup_ID FROM CM_MeasureUnit WHERE RowName = N'Metre'")))
            Assert.Contains("Metre", ListValues(list.GridEX1, "RowName"))

            SelectRow(list.GridEX1, "RowName", "Metre")
            frm = OpenedBy(Of CM_FrmNewMeasureUnit)(list.UcGridToolBar1.btnEdit)
            ' On Edit the screen loads the stored group back into the selector.
            Assert.Equal(group, CLng(frm.ucfCM_MeasureGroup.ReturnId))
            frm.txtRowName.Text = "Meter"
            frm.btnSaveAndClose.Press()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
            Assert.Contains("Meter", ListValues(list.GridEX1, "RowName"))

            SelectRow(list.GridEX1, "RowName", "Meter")
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            AssertNoErrors()
            Assert.Equal(0L, Count("CM_MeasureUnit", "RowName = N'Meter'"))
            list.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Saving one conversion rule also stores its inverse. With 1 kg = 1000 g, the Gram-to-Kilogram
    ''' row holds 1 / 1000 = 0.001.
    ''' </summary>
    <Fact>
    Public Sub MeasureConvert_New_SavesTheRuleAndItsInverse()
        Using dlg As New Dialogs(Main)
            Dim group = NewGroup("Weight units")
            Dim kg = NewUnit(group, "Kilogram")
            Dim g = NewUnit(group, "Gram")
            Dim list = OpenMenu(Of CM_FrmSelectMeasureConvert)(201102)
            Dim frm = OpenedBy(Of CM_FrmNewMeasureConvert)(list.UcGridToolBar1.btnNew)
            frm.ucfCM_MeasureGroup.ID = group
            frm.ucfCM_MeasureUnit_1.ID = kg
            frm.ucfCM_MeasureUnit_2.ID = g
            frm.txtConvertValue.Text = "1000"
            frm.btnSaveAndClose.Press()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            ' Reads the rule as typed, Kilogram to Gram with value 1000.
            Assert.Equal(1000D, CDec(F.Scalar("SELECT ConvertValue FROM CM_MeasureConvert WHERE CM_MeasureUnit_ID_From = " & kg & " AND CM_MeasureUnit_ID_To = " & g)))
            ' Reads the inverse row the save added, which holds 0.001.
            Assert.Equal(0.001D, CDec(F.Scalar("SELECT ConvertValue FROM CM_MeasureConvert WHERE CM_MeasureUnit_ID_From = " & g & " AND CM_MeasureUnit_ID_To = " & kg)))
            ' The From column lists both directions; the filter ignores rules left by other tests,
            ' and the sort makes the order fixed.
            Assert.Equal({"Gram", "Kilogram"}, ListValues(list.GridEX1, "CM_MeasureUnit_ID_From_N").Where(Function(n) n = "Gram" OrElse n = "Kilogram").OrderBy(Function(n) n).ToArray())
            list.Close()

            ' A rule whose inverse is held rounded (1 / 3) is edited and saved again.
            Dim rule = NewConvert(group, NewUnit(group, "Stone"), kg, "3")
            ' The list is reopened so its grid includes the Stone rule, which was saved outside
            ' it.
            list = OpenMenu(Of CM_FrmSelectMeasureConvert)(201102)
            ' The rule is selected by RowID because unit names appear in several rules. Its
            ' inverse is 1 / 3, which cannot be held exactly, so saving again must not count that
            ' rounded inverse as a conflict.
            SelectRow(list.GridEX1, "RowID", rule)
            frm = OpenedBy(Of CM_FrmNewMeasureConvert)(list.UcGridToolBar1.btnEdit)
            frm.txtRowDesc.Text = "Edited"
            frm.btnSaveAndClose.Press()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
            ' The row keeps its RowID and takes the new description, so the edit saved in place
            ' rather than being refused.
            Assert.Equal(1L, Count("CM_MeasureConvert", "RowDesc = N'Edited' AND RowID = " & rule))
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub CodingSystem_NewEditDelete_AndMadeTheDefault()
        ' Adds two coding systems, renames one, makes it the default, then deletes it while the
        ' other stays.
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of CM_FrmSelectCodingSystems)(201103)
            For Each name In {"EAN", "Shop code"}
                Dim frm = OpenedBy(Of CM_FrmNewCodingSystems)(list.UcGridToolBar1.btnNew)
                frm.txtRowName.Text = name
                frm.btnSaveAndClose.Press()
                Application.DoEvents()
            Next
            Assert.Empty(dlg.Shown)
            SelectRow(list.GridEX1, "RowName", "Shop code")
            Dim edit = OpenedBy(Of CM_FrmNewCodingSystems)(list.UcGridToolBar1.btnEdit)
            edit.txtRowName.Text = "Store code"
            edit.btnSaveAndClose.Press()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)

            SelectRow(list.GridEX1, "RowName", "Store code")
            ' Makes the grid's current row the default coding system.
            list.btnUpdateIsDefault.Press()
            Application.DoEvents()
            AssertNoErrors()
            ' Scalar returns one value, so this checks that "Store code" is the row returned by
            ' the IsDefault = 1 lookup.
            Assert.Equal("Store code", F.Scalar("SELECT RowName FROM CM_CodingSystems WHERE IsDefault = 1"))

            SelectRow(list.GridEX1, "RowName", "Store code")
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            ' Deleting the current default is allowed, and the other system is still listed
            ' afterwards.
            Assert.Equal(0L, Count("CM_CodingSystems", "RowName = N'Store code'"))
            Assert.Contains("EAN", ListValues(list.GridEX1, "RowName"))
            Assert.DoesNotContain("Store code", ListValues(list.GridEX1, "RowName"))
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub CodingSystem_MadeTheDefault_LeavesTheDefaultOfAnotherCompany()
        Using dlg As New Dialogs(Main)
            ' Needs at least one company other than the current one; if there is none, MIN returns
            ' NULL and CLng throws before anything is inserted.
            Dim other = CLng(F.Scalar("SELECT MIN(RowID) FROM GN_Company WHERE RowID <> " & PublicVariables.CurrentCompanyInfo_.RowID))
            ' The other company's row is inserted with SQL, already marked as that company's
            ' default.
            F.Scalar("INSERT INTO CM_CodingSystems (GN_Company_ID, RowName, IsDefault) VALUES (" & other & ", N'Other company code', 1)")
            Dim list = OpenMenu(Of CM_FrmSelectCodingSystems)(201103)
            ' Finally closes the list and deletes the inserted row even when an assertion fails,
            ' so later tests do not see a second default row.
            Try
                Dim frm = OpenedBy(Of CM_FrmNewCodingSystems)(list.UcGridToolBar1.btnNew)
                frm.txtRowName.Text = "Till code"
                frm.btnSaveAndClose.Press()
                Application.DoEvents()
                SelectRow(list.GridEX1, "RowName", "Till code")
                list.btnUpdateIsDefault.Press()
                Application.DoEvents()
                AssertNoErrors()
                Assert.True(CBool(F.Scalar("SELECT IsDefault FROM CM_CodingSystems WHERE RowName = N'Till code'")))
                ' The other company's default is left untouched by the update.
                Assert.True(CBool(F.Scalar("SELECT IsDefault FROM CM_CodingSystems WHERE RowName = N'Other company code'")))
            Finally
                list.Close()
                F.Scalar("DELETE FROM CM_CodingSystems WHERE RowName = N'Other company code'")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CodingSystem_ANameWithAnUnderscore_IsNoRepeatOfAnotherName()
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of CM_FrmSelectCodingSystems)(201103)
            Try
                For Each name In {"UPC-A", "UPC_A"}
                    Dim frm = OpenedBy(Of CM_FrmNewCodingSystems)(list.UcGridToolBar1.btnNew)
                    frm.txtRowName.Text = name
                    frm.btnSaveAndClose.Press()
                    Application.DoEvents()
                    ' Closes the screen if a refusal left it open, so the next New starts from a
                    ' fresh screen.
                    If Not frm.IsDisposed Then frm.Close()
                Next
                Assert.Empty(dlg.Shown)
                ' A plain = comparison treats the underscore literally, so this count finds only
                ' the row named UPC_A.
                Assert.Equal(1L, Count("CM_CodingSystems", "RowName = N'UPC_A'"))
            Finally
                list.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub GoodCategory_NewUnderANodeOfTheTree_ShowsInTheTreeWithItsFullCode()
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of CM_FrmSelectGoodCategory)(201104)
            ' Fill presses Save inside the modal screen, so Modal's own Close runs only if the
            ' save was refused.
            Modal(Of CM_FrmNewGoodCategory)(dlg, Sub() list.UcGridToolBar1.btnNew.Press(),
                                            Sub(frm)
                                                frm.txtRowCode.Text = "1"
                                                frm.txtRowName.Text = "Food"
                                                frm.btnSaveAndClose.Press()
                                            End Sub)
            Assert.Empty(dlg.Shown)
            Assert.Contains("Food", ListValues(list.GridEX1, "RowName"))
            list.Close()

            Dim tree = OpenMenu(Of CM_FrmGoodCategoryTree)(201105)
            ' AllNodes walks the tree at every level; Single fails the test if more than one node
            ' is named "Food".
            tree.TreeView1.SelectedNode = AllNodes(tree.TreeView1.Nodes).Single(Function(n) n.Text = "Food")
            tree.btnShowAccountTreeForm.Press()
            Application.DoEvents()
            ' Last picks the most recently opened list of that type, which is the one the tree
            ' button just opened for the selected node.
            Dim under = OpenForms(Of CM_FrmSelectGoodCategory)().Last()
            Modal(Of CM_FrmNewGoodCategory)(dlg, Sub() under.UcGridToolBar1.btnNew.Press(),
                                            Sub(frm)
                                                frm.txtRowCode.Text = "2"
                                                frm.txtRowName.Text = "Fruit"
                                                frm.btnSaveAndClose.Press()
                                            End Sub)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            ' The list holds only Fruit, so it is limited to the children of Food.
            Assert.Equal({"Fruit"}, ListValues(under.GridEX1, "RowName").ToArray())
            under.Close()

            ' The tree is refilled so that the newly saved child appears under Food.
            tree.btnFillTreeView.Press()
            Application.DoEvents()
            Dim food = AllNodes(tree.TreeView1.Nodes).Single(Function(n) n.Text = "Food")
            ' Assert.Single both checks that Food has exactly one child and returns that child for
            ' selection.
            tree.TreeView1.SelectedNode = Assert.Single(food.Nodes.Cast(Of TreeNode)())
            Assert.Equal("Fruit", tree.TreeView1.SelectedNode.Text)
            ' The full code shown for the selected node equals the FullRowCode stored for Fruit.
            Assert.Equal(F.Scalar("SELECT FullRowCode FROM CM_GoodCategory WHERE RowName = N'Fruit'"), tree.txtFullRowCode.Text)
            ' Fruit sits at the second level, under root-level Food, and two path rows are
            ' expected for it.
            Assert.Equal(2L, Count("CM_GoodCategoryPath P JOIN CM_GoodCategory C ON P.CM_GoodCategory_ID = C.RowID", "C.RowName = N'Fruit'"))
            tree.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Good_NewWithCategoryUnitsAndBarcode_EditDelete()
        Using dlg As New Dialogs(Main)
            ' The returned id is not needed ("1=1" matches any row); the call only creates a
            ' coding system so that the codes grid has a row to type into.
            Saved(New CM_FrmNewCodingSystems, Sub(f) f.txtRowName.Text = "Barcode", "CM_CodingSystems", "1=1")
            Dim unit = NewUnit(NewGroup("Count"), "Piece")
            ' -1 makes "Tools" a root-level category.
            Dim category = NewCategory(-1, "7", "Tools")

            Dim list = OpenMenu(Of CM_FrmSelectGood)(201106)
            Dim frm = OpenedBy(Of CM_FrmNewGood)(list.UcGridToolBar1.btnNew)
            frm.cboCM_Fix_GoodType1.SelectedIndex = 0
            frm.txtRowName.Text = "Hammer"
            frm.ucfCM_GoodCategory.ID = category
            frm.ucfCM_MeasureUnit_1.ID = unit
            ' The same unit serves as both main and default unit, so no conversion rule is needed
            ' for the save to pass.
            frm.ucfCM_MeasureUnit_2.ID = unit
            frm.chkCanSale.Checked = True
            SetBarcode(frm, "Barcode", "6260001")
            frm.btnSaveAndClose.Press()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            ' Rows(0) takes the first row found for the name, and its RowID is used for every
            ' later lookup, including the one after the rename.
            Dim good = F.Rows("SELECT RowID, CM_GoodCategory_ID, CM_MeasureUnit_ID_Main, CM_Fix_GoodType1_ID, CanSale FROM CM_Good WHERE RowName = N'Hammer'").Rows(0)
            Assert.Equal(category, CLng(good("CM_GoodCategory_ID")))
            Assert.Equal(unit, CLng(good("CM_MeasureUnit_ID_Main")))
            Assert.Equal(1L, CLng(good("CM_Fix_GoodType1_ID")))
            Assert.True(CBool(good("CanSale")))
            ' The barcode typed into the grid ends up in CM_GoodCodes, linked to the good's RowID.
            Assert.Equal("6260001", F.Scalar("SELECT Barcode FROM CM_GoodCodes WHERE CM_Good_ID = " & CLng(good("RowID"))))
            Assert.Contains("Hammer", ListValues(list.GridEX1, "RowName"))

            SelectRow(list.GridEX1, "RowName", "Hammer")
            frm = OpenedBy(Of CM_FrmNewGood)(list.UcGridToolBar1.btnEdit)
            Assert.Equal(category, CLng(frm.ucfCM_GoodCategory.ReturnId))
            frm.txtRowName.Text = "Claw hammer"
            SetBarcode(frm, "Barcode", "6260002")
            frm.btnSaveAndClose.Press()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
            ' After Edit the good's code row holds the new barcode in place of 6260001.
            Assert.Equal("6260002", F.Scalar("SELECT Barcode FROM CM_GoodCodes WHERE CM_Good_ID = " & CLng(good("RowID"))))
            Assert.Equal("Claw hammer", F.Scalar("SELECT RowName FROM CM_Good WHERE RowID = " & CLng(good("RowID"))))

            SelectRow(list.GridEX1, "RowName", "Claw hammer")
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            AssertNoErrors()
            ' Checked by RowID, because the name changed during Edit.
            Assert.Equal(0L, Count("CM_Good", "RowID = " & CLng(good("RowID"))))
            Assert.DoesNotContain("Claw hammer", ListValues(list.GridEX1, "RowName"))
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Good_UnitsTab_AddsAUnitThatHasAConversionToTheMainUnit()
        Using dlg As New Dialogs(Main)
            Saved(New CM_FrmNewCodingSystems, Sub(f) f.txtRowName.Text = "Tab code", "CM_CodingSystems", "1=1")
            Dim group = NewGroup("Packs")
            Dim can = NewUnit(group, "Can")
            Dim box = NewUnit(group, "Box")
            Dim crate = NewUnit(group, "Crate")
            ' Only Box gets a rule to the main unit; Crate is deliberately left without one.
            NewConvert(group, box, can, "24")
            Dim good = NewGood("Cola", can, can, "Tab code", "6260100")

            Dim list = OpenMenu(Of CM_FrmSelectGood)(201106)
            SelectRow(list.GridEX1, "RowName", "Cola")
            Dim frm = OpenedBy(Of CM_FrmNewGood)(list.UcGridToolBar1.btnEdit)
            ' The units tab is present for a good of the first type.
            Assert.True(frm.TabItem_CM_GoodMeasureUnits.Visible)
            frm.TabControl1.SelectedTab = frm.TabItem_CM_GoodMeasureUnits
            For Each unit In {box, crate}
                Modal(Of CM_FrmNewGoodMeasureUnits)(dlg, Sub() frm.btnAdd_CM_GoodMeasureUnits.Press(),
                                                    Sub(u)
                                                        u.ucfCM_MeasureUnit.ID = unit
                                                        u.btnSaveAndClose.Press()
                                                    End Sub)
            Next
            AssertNoErrors()
            ' Scalar returns one value; with Box as the only added unit, its id is the one stored
            ' for the good.
            Assert.Equal(box, CLng(F.Scalar("SELECT CM_MeasureUnit_ID FROM CM_GoodMeasureUnits WHERE CM_Good_ID = " & good)))
            ' The grid holds one row, so the refused Crate was not added there either.
            Assert.Equal(1, frm.GridEX_CM_GoodMeasureUnits.RowCount)
            ' Crate has no conversion to the good's main unit.
            Assert.StartsWith("خطا: در قسمت تبدیل اندازه ها", Assert.Single(dlg.Shown))
            frm.Close()
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Good_TechnicalNumbersTab_AddsANumber_AndRefusesItTwice()
        Using dlg As New Dialogs(Main)
            Saved(New CM_FrmNewCodingSystems, Sub(f) f.txtRowName.Text = "Tech code", "CM_CodingSystems", "1=1")
            Dim unit = NewUnit(NewGroup("Sets"), "Set")
            Dim good = NewGood("Drill", unit, unit, "Tech code", "6260400")

            Dim list = OpenMenu(Of CM_FrmSelectGood)(201106)
            SelectRow(list.GridEX1, "RowName", "Drill")
            Dim frm = OpenedBy(Of CM_FrmNewGood)(list.UcGridToolBar1.btnEdit)
            frm.TabControl1.SelectedTab = frm.TabItem_CM_GoodTechnicalNoH
            ' The loop value is unused; both passes type the same number TN-100.
            For Each i In {1, 2}
                Modal(Of CM_FrmNewGoodTechnicalNoH)(dlg, Sub() frm.btnAdd_CM_GoodTechnicalNoH.Press(),
                                                    Sub(t)
                                                        t.txtTechnicalNo.Text = "TN-100"
                                                        t.btnSaveAndClose.Press()
                                                    End Sub)
            Next
            AssertNoErrors()
            Assert.Equal(1L, Count("CM_GoodTechnicalNoH", "TechnicalNo = N'TN-100' AND CM_Good_ID = " & good))
            Assert.Equal(1, frm.GridEX_CM_GoodTechnicalNoH.RowCount)
            ' Exactly one message, from the second pass; the first save showed none.
            Assert.Equal({"خطا: شماره فنی تکراری می باشد"}, dlg.Shown)
            frm.Close()
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub MeasureGroup_UnitsButton_ListsTheUnitsOfThatGroup()
        Using dlg As New Dialogs(Main)
            NewUnit(NewGroup("Time"), "Second")
            NewUnit(NewGroup("Heat"), "Joule")
            Dim list = OpenMenu(Of CM_FrmSelectMeasureGroup)(201100)
            SelectRow(list.GridEX1, "RowName", "Time")
            ' This snapshot lets Except find the newly opened list even if other unit lists are
            ' already open.
            Dim before = OpenForms(Of CM_FrmSelectMeasureUnit)()
            ' Clicks the btnViewDetails cell of the current row, which is the Time group.
            ClickCell(list.GridEX1, "btnViewDetails")
            Dim units = Assert.Single(OpenForms(Of CM_FrmSelectMeasureUnit)().Except(before))
            Assert.Equal({"Second"}, ListValues(units.GridEX1, "RowName").ToArray())
            AssertNoErrors()
            units.Close()
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub GoodCategory_SubItemsButton_MovesTheListDownAndBack()
        Using dlg As New Dialogs(Main)
            Dim paper = NewCategory(-1, "5", "Paper")
            NewCategory(paper, "1", "Notebooks")
            Dim list = OpenMenu(Of CM_FrmSelectGoodCategory)(201104)
            SelectRow(list.GridEX1, "RowName", "Paper")
            ClickCell(list.GridEX1, "btnViewDetails2")
            Assert.Equal({"Notebooks"}, ListValues(list.GridEX1, "RowName").ToArray())
            ' The back button is enabled once the list has gone down a level.
            Assert.True(list.btnDrillBack.Enabled)
            list.btnDrillBack.Press()
            Application.DoEvents()
            ' After going back, the list shows the parent level again, where Paper is and
            ' Notebooks is not.
            Assert.Contains("Paper", ListValues(list.GridEX1, "RowName"))
            Assert.DoesNotContain("Notebooks", ListValues(list.GridEX1, "RowName"))
            AssertNoErrors()
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub MeasureGroup_EmptyOrRepeatedName_IsRefused_AndItsDeleteWaitsForItsUnits()
        Using dlg As New Dialogs(Main)
            Assert.Equal(-1L, NewGroup(""))
            Dim group = NewGroup("Volume")
            ' The repeat is refused, but Saved's MAX lookup finds the first "Volume", so the
            ' existing id comes back instead of -1.
            Assert.Equal(group, NewGroup("Volume"))
            Assert.Equal({"خطا: نام گروه را وارد کنید", "خطا: نام تکراری می باشد"}, dlg.Shown)
            Assert.Equal(1L, Count("CM_MeasureGroup", "RowName = N'Volume'"))
            ' A unit in the group is what makes the later delete stop.
            NewUnit(group, "Litre")

            dlg.Shown.Clear()
            Dim list = OpenMenu(Of CM_FrmSelectMeasureGroup)(201100)
            SelectRow(list.GridEX1, "RowName", "Volume")
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            ' The screen stops at the refused row and commits nothing else (it shows no message then).
            Assert.Equal(1L, Count("CM_MeasureGroup", "RowID = " & group))
            ' The refused row stays current in the grid.
            Assert.Equal(group, CLng(list.GridEX1.CurrentRow.Cells("RowID").Value))
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub MeasureConvert_ToItselfRepeatedOrAgainstItsInverse_IsRefused()
        Using dlg As New Dialogs(Main)
            Dim group = NewGroup("Area")
            Dim m2 = NewUnit(group, "Square metre")
            Dim ha = NewUnit(group, "Hectare")
            ' From equals To, so the save is refused and no row matches the pair.
            Assert.Equal(-1L, NewConvert(group, m2, m2, "1"))
            Dim rule = NewConvert(group, ha, m2, "10000")
            ' Repeats the pair, which is refused with the second message; its return value, the
            ' existing rule's id, is ignored.
            NewConvert(group, ha, m2, "10000")
            Assert.Equal({"خطا: واحدهای اندازه گیری نمیتوانند یکی باشند", "خطا: این رابطه تکراری می باشد"}, dlg.Shown)

            ' Without the rule its inverse stays, and a new rule must agree with it.
            dlg.Shown.Clear()
            Dim list = OpenMenu(Of CM_FrmSelectMeasureConvert)(201102)
            ' The Hectare-to-Square-metre rule is selected by RowID and deleted, while its inverse
            ' (1 / 10000 = 0.0001) stays.
            SelectRow(list.GridEX1, "RowID", rule)
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            Assert.Equal(0L, Count("CM_MeasureConvert", "RowID = " & rule))
            dlg.Shown.Clear()
            ' 5000 disagrees with the stored inverse, since 1 / 5000 = 0.0002 and not 0.0001, so
            ' the rule is refused.
            Assert.Equal(-1L, NewConvert(group, ha, m2, "5000"))
            Assert.StartsWith("خطا: با توجه به تعریف عکس این رابطه", Assert.Single(dlg.Shown))
            ' 10000 matches the stored inverse, so the same rule is accepted again.
            Assert.NotEqual(-1L, NewConvert(group, ha, m2, "10000"))
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub GoodCategory_RepeatedCodeUnderOneParent_IsRefused_AndItsDeleteWaitsForItsChildren()
        Using dlg As New Dialogs(Main)
            Dim drinks = NewCategory(-1, "3", "Drinks")
            ' Code 3 is already used at the root by Drinks, so Juice is refused.
            Assert.Equal(-1L, NewCategory(-1, "3", "Juice"))
            Assert.Equal({"خطا: کد تکراری می باشد"}, dlg.Shown)
            ' The same code 3 under Drinks is accepted, which shows the uniqueness check is per
            ' parent.
            Dim tea = NewCategory(drinks, "3", "Tea")
            Assert.Equal(drinks, CLng(F.Scalar("SELECT CM_GoodCategory_ID FROM CM_GoodCategory WHERE RowID = " & tea)))

            dlg.Shown.Clear()
            Dim list = OpenMenu(Of CM_FrmSelectGoodCategory)(201104)
            SelectRow(list.GridEX1, "RowName", "Drinks")
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            ' Only the error prefix is checked, and Last takes the message the delete showed.
            Assert.StartsWith("خطا: ", dlg.Shown.Last())
            ' Both the parent and its child are still present.
            Assert.Equal(2L, Count("CM_GoodCategory", "RowID IN (" & drinks & ", " & tea & ")"))
            list.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Good_WithoutBarcodeWithARepeatedOneOrWithoutAConversion_IsRefused_AndItsCodingSystemStays()
        Using dlg As New Dialogs(Main)
            Saved(New CM_FrmNewCodingSystems, Sub(f) f.txtRowName.Text = "Rule code", "CM_CodingSystems", "1=1")
            Dim group = NewGroup("Rolls")
            Dim roll = NewUnit(group, "Roll")
            Dim pack = NewUnit(group, "Pack")
            ' An empty barcode skips SetBarcode, so the codes grid stays empty and the save is
            ' refused.
            Assert.Equal(-1L, NewGood("Tape", roll, roll, "Rule code", ""))
            NewGood("Tape", roll, roll, "Rule code", "6260200")
            ' 6260200 already belongs to Tape, so Glue is refused.
            Assert.Equal(-1L, NewGood("Glue", roll, roll, "Rule code", "6260200"))
            ' Default unit Pack has no rule to main unit Roll, so Foil is refused.
            Assert.Equal(-1L, NewGood("Foil", roll, pack, "Rule code", "6260300"))
            ' Three messages in the order of the three refusals; the exact text of the last is
            ' checked only by its prefix.
            Assert.Equal(3, dlg.Shown.Count)
            Assert.Equal({"خطا: حداقل یک بارکد برای کالا باید مشخص گردد", "خطا: بارکد تکراری می باشد"}, dlg.Shown.Take(2))
            Assert.StartsWith("خطا: در قسمت تبدیل اندازه ها", dlg.Shown(2))

            dlg.Shown.Clear()
            Dim list = OpenMenu(Of CM_FrmSelectCodingSystems)(201103)
            SelectRow(list.GridEX1, "RowName", "Rule code")
            ' "Rule code" holds Tape's barcode, so its delete is refused and the row stays.
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            Assert.StartsWith("خطا: ", dlg.Shown.Last())
            Assert.Equal(1L, Count("CM_CodingSystems", "RowName = N'Rule code'"))
            list.Close()
        End Using
    End Sub
    ''' <summary>A good of the second type (a set of goods); the screen puts in the unit "عدد" that its checks ask for.</summary>
    Private Shared Function NewProduct(ByVal Name As String, ByVal Coding As String, ByVal Barcode As String) As Long
        ' No units are set here; the test using it checks that the main unit was filled in on
        ' save.
        Return Saved(New CM_FrmNewGood,
                     Sub(f)
                         ' Index 1 selects the second good type, whose screen shows the components
                         ' tab instead of the units tab.
                         f.cboCM_Fix_GoodType1.SelectedIndex = 1
                         f.txtRowName.Text = Name
                         SetBarcode(f, Coding, Barcode)
                     End Sub, "CM_Good", "RowName = N'" & Name & "'")
    End Function

    ''' <summary>Adds a component on the good screen's components tab: picks the good in its selector, then the unit and quantity.</summary>
    Private Shared Sub AddComponent(ByVal Dlg As Dialogs, ByVal Frm As CM_FrmNewGood, ByVal Good As Long, ByVal Unit As Long, ByVal Quantity As String)
        ' Two modal levels: the components screen opens the good selector from inside its own
        ' Fill, so the inner Modal runs while the outer screen is still up.
        Modal(Of CM_FrmNewGoodComponents)(Dlg, Sub() Frm.btnAdd_CM_GoodComponents.Press(),
                                          Sub(c)
                                              Modal(Of CM_FrmReturnGood)(Dlg, Sub() c.btnSelect_CM_Good.Press(),
                                                                         Sub(sel)
                                                                             ' The selector's grid is filled only after a search,
                                                                             ' so the search runs before the row with id Good is
                                                                             ' selected.
                                                                             sel.ucWhere1.btnSearch.Press()
                                                                             Application.DoEvents()
                                                                             SelectRow(sel.GridEX1, "RowID", Good)
                                                                             sel.btnSelect.Press()
                                                                         End Sub)
                                              c.ucfCM_MeasureUnit.ID = Unit
                                              c.txtComponentQuantity.Text = Quantity
                                              c.btnSaveAndClose.Press()
                                          End Sub)
    End Sub

    <Fact>
    Public Sub Product_ComponentsTab_AddsAComponent_AndRefusesItTwiceOrWithoutAQuantity()
        Using dlg As New Dialogs(Main)
            Saved(New CM_FrmNewCodingSystems, Sub(f) f.txtRowName.Text = "Set code", "CM_CodingSystems", "1=1")
            Dim group = NewGroup("Numbers")
            ' The unit gets the name the second good type requires, so the kit's save can find it.
            Dim piece = NewUnit(group, "عدد")
            Dim screw = NewGood("Screw", piece, piece, "Set code", "6260500")
            Dim kit = NewProduct("Tool kit", "Set code", "6260501")
            Assert.Empty(dlg.Shown)
            ' The kit's main unit was set by the screen to that unit, although NewProduct never
            ' set one.
            Assert.Equal(piece, CLng(F.Scalar("SELECT CM_MeasureUnit_ID_Main FROM CM_Good WHERE RowID = " & kit)))

            Dim list = OpenMenu(Of CM_FrmSelectGood)(201106)
            SelectRow(list.GridEX1, "RowName", "Tool kit")
            Dim frm = OpenedBy(Of CM_FrmNewGood)(list.UcGridToolBar1.btnEdit)
            ' The second type shows components and hides units, the reverse of the first type.
            Assert.True(frm.TabItem_CM_GoodComponents.Visible AndAlso Not frm.TabItem_CM_GoodMeasureUnits.Visible)
            frm.TabControl1.SelectedTab = frm.TabItem_CM_GoodComponents
            AddComponent(dlg, frm, screw, piece, "12")
            AssertNoErrors()
            Assert.Empty(dlg.Shown)
            Dim row = F.Rows("SELECT CM_Good_ID_Component, CM_MeasureUnit_ID, ComponentQuantity FROM CM_GoodComponents WHERE CM_Good_ID = " & kit).Rows(0)
            ' The component row links the selected good and unit to the kit.
            Assert.Equal({screw, piece}, {CLng(row(0)), CLng(row(1))})
            Assert.Equal(12D, CDec(row(2)))
            Assert.Equal(1, frm.GridEX_CM_GoodComponents.RowCount)

            AddComponent(dlg, frm, screw, piece, "3")
            ' A quantity of 0 is refused with the second message.
            AddComponent(dlg, frm, screw, piece, "0")
            Assert.Equal({"خطا: کالای انتخاب شده تکراری می باشد", "خطا: مقدار صحیح نمی باشد"}, dlg.Shown)
            ' Neither refused entry added a row.
            Assert.Equal(1L, Count("CM_GoodComponents", "CM_Good_ID = " & kit))

            ' The kit with its component is saved again.
            dlg.Shown.Clear()
            frm.btnSaveAndClose.Press()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
            ' A disposed screen shows the save went through and closed it; the message is what the
            ' test reports otherwise.
            Assert.True(frm.IsDisposed, "the good screen stays open")
            list.Close()
        End Using
    End Sub
    <Fact>
    Public Sub ListToolbar_SetsSelectedRowsInactiveAndActive_AndTheActiveFilterFollows()
        Using dlg As New Dialogs(Main)
            Dim colour = NewGroup("Colour")
            Dim shape = NewGroup("Shape")
            Dim list = OpenMenu(Of CM_FrmSelectMeasureGroup)(201100)
            Try
                ' Index 0 is the starting filter, and under it an inactive row drops out of the
                ' list.
                Assert.Equal(0, list.cboIsActive_CM_MeasureGroup.SelectedIndex)
                SelectRow(list.GridEX1, "RowID", colour)
                list.btnUpdate_IsActive_2.Press()
                Application.DoEvents()
                AssertNoErrors()
                ' The first message is the confirmation question and the second the notice of one
                ' updated row; the IsActive check below shows the update went ahead.
                Assert.Equal({"تغییر وضعیت فعال: آیا از غیر فعال کردن رکوردهای انتخاب شده مطمئن هستید", "توجه: تعداد 1 رکورد بروزرسانی گردید "}, dlg.Shown)
                Assert.False(CBool(F.Scalar("SELECT IsActive FROM CM_MeasureGroup WHERE RowID = " & colour)))
                Assert.True(CBool(F.Scalar("SELECT IsActive FROM CM_MeasureGroup WHERE RowID = " & shape)))
                Assert.DoesNotContain("Colour", ListValues(list.GridEX1, "RowName"))

                ' The filter: 1 inactive rows, 2 all of them.
                list.cboIsActive_CM_MeasureGroup.SelectedIndex = 1
                Application.DoEvents()
                Assert.Equal({"Colour"}, ListValues(list.GridEX1, "RowName").ToArray())
                list.cboIsActive_CM_MeasureGroup.SelectedIndex = 2
                Application.DoEvents()
                Assert.Contains("Colour", ListValues(list.GridEX1, "RowName"))
                Assert.Contains("Shape", ListValues(list.GridEX1, "RowName"))

                SelectRow(list.GridEX1, "RowID", colour)
                ' The other button sets the row active again.
                list.btnUpdate_IsActive_1.Press()
                Application.DoEvents()
                Assert.True(CBool(F.Scalar("SELECT IsActive FROM CM_MeasureGroup WHERE RowID = " & colour)))
                list.cboIsActive_CM_MeasureGroup.SelectedIndex = 1
                Application.DoEvents()
                ' Now active, Colour no longer passes the inactive-only filter.
                Assert.DoesNotContain("Colour", ListValues(list.GridEX1, "RowName"))
            Finally
                ' Resets the filter to its starting index even when an assertion fails.
                list.cboIsActive_CM_MeasureGroup.SelectedIndex = 0
                list.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub GoodCategory_CopiedUnderOneParentIsPastedUnderAnother_WithItsSubCategories()
        Using dlg As New Dialogs(Main)
            Dim office = NewCategory(-1, "81", "Office")
            Dim pens = NewCategory(office, "1", "Pens")
            NewCategory(pens, "2", "Ink pens")
            Dim school = NewCategory(-1, "82", "School")
            Dim list = OpenMenu(Of CM_FrmSelectGoodCategory)(201104)
            Try
                SelectRow(list.GridEX1, "RowID", office)
                ' Drills into Office so that Pens is in the grid to be copied.
                ClickCell(list.GridEX1, "btnViewDetails2")
                SelectRow(list.GridEX1, "RowID", pens)
                list.btnCopy.Press()
                list.btnDrillBack.Press()
                Application.DoEvents()
                SelectRow(list.GridEX1, "RowID", school)
                ' Drills into School, which becomes the parent for the paste.
                ClickCell(list.GridEX1, "btnViewDetails2")
                list.btnPaste.Press()
                Application.DoEvents()
                AssertNoErrors()
                Assert.Empty(dlg.Shown)

                Dim copy = CLng(F.Scalar("SELECT RowID FROM CM_GoodCategory WHERE RowName = N'Pens' AND CM_GoodCategory_ID = " & school))
                ' The full code is built from the parent's code and the category's own: 82 and 1
                ' give 82-1, and its child gets 82-1-2.
                Assert.Equal("82-1", F.Scalar("SELECT FullRowCode FROM CM_GoodCategory WHERE RowID = " & copy))
                Assert.Equal("82-1-2", F.Scalar("SELECT FullRowCode FROM CM_GoodCategory WHERE RowName = N'Ink pens' AND CM_GoodCategory_ID = " & copy))
                ' Copying left the original Pens under Office.
                Assert.Equal(1L, Count("CM_GoodCategory", "RowName = N'Pens' AND CM_GoodCategory_ID = " & office))
                Assert.Equal({"Pens"}, ListValues(list.GridEX1, "RowName").ToArray())

                ' Pasted again under the same parent, the copy with its code already there is skipped.
                list.btnPaste.Press()
                Application.DoEvents()
                ' A second paste under School adds nothing, so Pens still appears there once.
                Assert.Equal(1L, Count("CM_GoodCategory", "RowName = N'Pens' AND CM_GoodCategory_ID = " & school))
            Finally
                list.Close()
            End Try
        End Using
    End Sub
End Class
