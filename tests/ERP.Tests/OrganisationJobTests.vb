' Drives the organisation chart and post screens through one main window shared by the class, as a
' user would, and checks the saved rows with SQL queries. NewUnit and NewPost press a list's New
' button, fill the entry screen and return the messages it showed. An empty result means the save
' went through, and a refusal comes back as its message text. UnitID then looks a unit's RowID up
' by name, so the tests in this class give their units names that no other test here uses. Each
' test starts with the fixture's error list cleared, and a test that needs shared state, such as
' the copy buffer, resets it first.
Imports ERP_WinFormApp
Imports F = ERP.Tests.DatabaseFixture

''' <summary>
''' The organisation jobs of the menu (401100 chart list, 401101 chart tree, 401103 posts), run
''' from the main window through the list screens' toolbars and the entry screens' fields.
''' </summary>
Public Class OrganisationJobTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' Taken from the class fixture. Each Dialogs scope is built on it to gather the message boxes
    ''' shown while that scope is open.
    ''' </summary>
    Private ReadOnly Main As GN_FrmMainERP
    ''' <summary>
    ''' Exceptions that the fixture gathers while the screens run. AssertNoErrors fails with all of
    ''' them joined, one per line.
    ''' </summary>
    Private ReadOnly Errors As List(Of Exception)

    Public Sub New(ByVal Fixture As MainWindowFixture)
        Main = Fixture.Main
        Errors = Fixture.Errors
        ' xUnit gives every test a new instance of this class but one fixture for the whole class,
        ' so errors left by an earlier test are cleared before this test starts.
        Errors.Clear()
    End Sub

    Private Sub AssertNoErrors()
        Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
    End Sub

    ''' <summary>Adds a unit of the chart under Parent (-1: the top) through the list's New button.</summary>
    Private Function NewUnit(ByVal List As HO_FrmSelectOrganizationChart, ByVal Parent As Long, ByVal Code As String, ByVal Name As String) As List(Of String)
        ' The list's chart field is set before New because it is what the entry screen takes as
        ' the parent; -1 adds the unit at the top level.
        List.ucfHO_OrganizationChart.ID = Parent
        ' The returned list is empty when the save was accepted; a refusal returns its message
        ' text, which the tests compare word for word.
        Return WithModal(Of HO_FrmNewOrganizationChart)(
            Sub() List.UcGridToolBar1.btnNew.Press(),
            Sub(f)
                f.txtRowCode.Text = Code
                f.txtRowName.Text = Name
                f.btnSaveAndClose.Press()
            End Sub)
    End Function

    Private Shared Function UnitID(ByVal Name As String) As Long
        ' Name is spliced into the SQL literal as it is, so it must hold no single quote. The
        ' lookup is by name alone, so the names must stay unique across the class.
        Return CLng(F.Scalar("SELECT RowID FROM HO_OrganizationChart WHERE RowName = N'" & Name & "'"))
    End Function

    <Fact>
    Public Sub Menu401100_NewUnitAndSubUnit_AreSavedWithTheirFullCodeAndPath()
        Dim list = OpenMenu(Of HO_FrmSelectOrganizationChart)(401100)
        Try
            Assert.Empty(NewUnit(list, -1, "1", "Head office"))
            Dim head = UnitID("Head office")
            Assert.Empty(NewUnit(list, head, "2", "Finance"))
            AssertNoErrors()
            ' Finance sits one level below Head office, so its full code joins the two codes with
            ' '-' ("1" and "2" give "1-2"), the full name joins the two names the same way, and
            ' its level is 2.
            Dim row = F.Rows("SELECT FullRowCode, FullRowName, RowLevel, HO_OrganizationChart_ID FROM HO_OrganizationChart WHERE RowName = N'Finance'").Rows(0)
            Assert.Equal("1-2", row("FullRowCode"))
            Assert.Equal("Head office-Finance", row("FullRowName"))
            Assert.Equal(2, CInt(row("RowLevel")))
            Assert.Equal(head, CLng(row("HO_OrganizationChart_ID")))
            ' The path table holds one row for each level of the unit, so Finance, at level 2, has
            ' two rows.
            Assert.Equal(2L, CLng(F.Scalar("SELECT COUNT(*) FROM HO_OrganizationChartPath WHERE HO_OrganizationChart_ID = " & UnitID("Finance"))))
            ' the list shows the units under the chosen parent
            list.Fill_Grid()
            ' The chart field still points at Head office from the last NewUnit call, so the grid
            ' lists only its one child, Finance.
            Assert.Equal(1, list.GridEX1.RowCount)
        Finally
            list.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Menu401103_ThePostListShowsTheCaptionsItsCodeGives_AndNoRowID()
        Dim units = OpenMenu(Of HO_FrmSelectOrganizationChart)(401100)
        Assert.Empty(NewUnit(units, -1, "78", "Dispatch"))
        units.Close()
        Dim list = OpenMenu(Of HO_FrmSelectPost)(401103)
        Try
            Assert.Empty(NewPost(list, UnitID("Dispatch"), "781", "Dispatcher"))
            SelectRow(list.GridEX1, "RowName", "Dispatcher")
            Dim headers = UserSteps.Headers(list.GridEX1)
            ' Take(5) checks the first five captions in order and leaves any later columns
            ' unchecked.
            Assert.Equal({"کد پست", "نام پست", "شرح وظایف پست", "کد چارت سازمانی", "نام چارت سازمانی"}, headers.Take(5))
            Assert.DoesNotContain("RowID", headers)
            Assert.DoesNotContain("RowCodeSort", headers)
            AssertNoErrors()
        Finally
            list.Close()
        End Try
    End Sub
    <Fact>
    Public Sub Menu401100_AUnitIsEditedThenDeleted()
        Dim list = OpenMenu(Of HO_FrmSelectOrganizationChart)(401100)
        Try
            Assert.Empty(NewUnit(list, -1, "10", "Store"))
            Dim id = UnitID("Store")
            list.Fill_Grid()
            ' The row is selected by RowID before Edit so that the entry screen loads this unit
            ' and not another row.
            SelectRow(list.GridEX1, "RowID", id)
            Assert.Empty(WithModal(Of HO_FrmNewOrganizationChart)(
                Sub() list.UcGridToolBar1.btnEdit.Press(),
                Sub(f)
                    Assert.Equal("10", f.txtRowCode.Text)
                    f.txtRowName.Text = "Stores"
                    f.btnSaveAndClose.Press()
                End Sub))
            ' A top-level unit's full name is its own name alone, so the rename shows directly in
            ' FullRowName.
            Assert.Equal("Stores", F.Scalar("SELECT FullRowName FROM HO_OrganizationChart WHERE RowID = " & id))

            SelectRow(list.GridEX1, "RowID", id)
            ' The delete shows the confirmation first and then the count of deleted rows, and the
            ' assertion expects them in that order.
            Using dlg As New Dialogs(Main)
                list.UcGridToolBar1.btnDelete.Press()
                ' DoEvents lets the delete's message boxes and queued work run before the
                ' assertion reads them.
                Application.DoEvents()
                Assert.Equal({"تائید حذف: آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "توجه: تعداد 1 رکورد حذف گردید "}, dlg.Shown)
            End Using
            AssertNoErrors()
            Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM HO_OrganizationChart WHERE RowID = " & id)))
        Finally
            list.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Menu401100_RefusesAnEmptyNameABadCodeAndACodeTakenUnderTheSameParent_AndTheDeleteOfAUnitWithSubUnits()
        Dim list = OpenMenu(Of HO_FrmSelectOrganizationChart)(401100)
        Try
            Assert.Empty(NewUnit(list, -1, "20", "Plant"))
            Dim plant = UnitID("Plant")
            Assert.Empty(NewUnit(list, plant, "1", "Line one"))
            ' Three refusals, each with a single message: an empty name, the code 0, and the code
            ' 1 that Line one already holds under the same parent.
            Assert.Equal({"خطا: نام را وارد کنید"}, NewUnit(list, plant, "2", ""))
            Assert.Equal({"خطا: کد صحیح نمی باشد"}, NewUnit(list, plant, "0", "Line zero"))
            Assert.Equal({"خطا: کد تکراری می باشد"}, NewUnit(list, plant, "1", "Line two"))
            ' Only Line one was saved under Plant, so none of the refused inputs left a row
            ' behind.
            Assert.Equal(1L, CLng(F.Scalar("SELECT COUNT(*) FROM HO_OrganizationChart WHERE HO_OrganizationChart_ID = " & plant)))

            ' The list goes back to the top level so that Plant itself is in the grid and can be
            ' selected.
            list.ucfHO_OrganizationChart.ID = -1
            list.Fill_Grid()
            SelectRow(list.GridEX1, "RowID", plant)
            Using dlg As New Dialogs(Main)
                list.UcGridToolBar1.btnDelete.Press()
                Application.DoEvents()
                ' The first message is the delete confirmation and the second is the refusal,
                ' because Plant still has Line one under it.
                Assert.Equal(2, dlg.Shown.Count)
                Assert.StartsWith("خطا: ", dlg.Shown(1))
            End Using
            Assert.Equal(1L, CLng(F.Scalar("SELECT COUNT(*) FROM HO_OrganizationChart WHERE RowID = " & plant)))
        Finally
            list.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Menu401101_TheTreeShowsEachUnitUnderItsParent_AndItsFullCode()
        Dim list = OpenMenu(Of HO_FrmSelectOrganizationChart)(401100)
        Assert.Empty(NewUnit(list, -1, "30", "Branch"))
        Assert.Empty(NewUnit(list, UnitID("Branch"), "5", "Sales desk"))
        list.Close()

        Dim tree = OpenMenu(Of HO_FrmOrganizationChartTree)(401101)
        Try
            AssertNoErrors()
            ' The first root node holds the top-level units as children, each keyed by its RowID
            ' as text. Find with False searches that level only.
            Dim branch = Assert.Single(tree.TreeView1.Nodes(0).Nodes.Find(UnitID("Branch").ToString(), False))
            Dim desk = Assert.Single(branch.Nodes.Cast(Of TreeNode)())
            Assert.Equal("Sales desk", desk.Text)
            ' DoEvents after the selection lets the tree's handler fill the full code and name
            ' boxes before they are read.
            tree.TreeView1.SelectedNode = desk
            Application.DoEvents()
            Assert.Equal("30-5", tree.txtFullRowCode.Text)
            Assert.Equal("Branch-Sales desk", tree.txtFullRowName.Text)
        Finally
            tree.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Menu401100_ASubUnitCopiedUnderOneUnitIsPastedUnderAnother_WithItsNewFullCode()
        Dim list = OpenMenu(Of HO_FrmSelectOrganizationChart)(401100)
        Try
            Assert.Empty(NewUnit(list, -1, "60", "Dept A"))
            Assert.Empty(NewUnit(list, UnitID("Dept A"), "7", "Team"))
            Assert.Empty(NewUnit(list, -1, "61", "Dept B"))
            ' The list is reset to the top level so that all three departments are listed.
            list.ucfHO_OrganizationChart.ID = -1
            list.Fill_Grid()

            SelectRow(list.GridEX1, "RowID", UnitID("Dept A"))
            ' Clicking a row's btnViewDetails2 cell drills into that unit, so the grid then holds
            ' only its sub-units, and Team is the only one.
            ClickCell(list.GridEX1, "btnViewDetails2")
            Assert.Equal(1, list.GridEX1.RowCount)
            SelectRow(list.GridEX1, "RowID", UnitID("Team"))
            ' The copy is taken inside Dept A. Drilling back and then into Dept B makes Dept B the
            ' parent that the paste uses.
            list.btnCopy.Press()
            list.btnDrillBack.Press()
            SelectRow(list.GridEX1, "RowID", UnitID("Dept B"))
            ClickCell(list.GridEX1, "btnViewDetails2")
            list.btnPaste.Press()
            Application.DoEvents()
            AssertNoErrors()

            Dim rows = F.Rows("SELECT FullRowCode, FullRowName FROM HO_OrganizationChart WHERE RowName = N'Team' ORDER BY RowID")
            ' Ordered by RowID, the pasted copy comes second. Team keeps its own code 7 under Dept
            ' B's 61, so "60-7" stays and "61-7" is new.
            Assert.Equal({"60-7", "61-7"}, rows.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("FullRowCode"))))
            Assert.Equal("Dept B-Team", rows.Rows(1)("FullRowName"))
            Assert.Equal(1, list.GridEX1.RowCount)
        Finally
            list.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Menu401100_PasteBeforeAnyCopy_SaysNothingIsCopied()
        ' nothing copied yet since the program started
        ClsGeneral.HO_Copy_Paste_OrganizationChart_ = Nothing
        ' The copy buffer lives for the whole process and xUnit fixes no test order, so it is
        ' cleared above to keep a copy made by another test from being pasted here.
        Dim list = OpenMenu(Of HO_FrmSelectOrganizationChart)(401100)
        Try
            Assert.Empty(NewUnit(list, -1, "62", "Dept C"))
            list.ucfHO_OrganizationChart.ID = -1
            list.Fill_Grid()
            SelectRow(list.GridEX1, "RowID", UnitID("Dept C"))
            ClickCell(list.GridEX1, "btnViewDetails2")
            Using dlg As New Dialogs(Main)
                list.btnPaste.Press()
                Application.DoEvents()
                ' The only message is the refusal, and the paste adds nothing.
                Assert.Equal({"خطا: اطلاعاتی کپی نشده است"}, dlg.Shown)
            End Using
            AssertNoErrors()
        Finally
            list.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Menu401100_AUnitNameWithAnUnderscore_IsNotTakenForASimilarName()
        Dim list = OpenMenu(Of HO_FrmSelectOrganizationChart)(401100)
        Try
            Assert.Empty(NewUnit(list, -1, "70", "Site 1"))
            ' Read as a LIKE pattern, "_" would match the space in "Site 1". Both saves must still
            ' succeed and leave two rows.
            Assert.Empty(NewUnit(list, -1, "71", "Site_1"))
            Assert.Equal(2L, CLng(F.Scalar("SELECT COUNT(*) FROM HO_OrganizationChart WHERE RowCode IN ('70', '71')")))
        Finally
            list.Close()
        End Try
    End Sub

    ''' <summary>Adds a post on a unit through the post list's New button.</summary>
    Private Function NewPost(ByVal List As HO_FrmSelectPost, ByVal Unit As Long, ByVal Code As String, ByVal Name As String) As List(Of String)
        ' The post list's chart field is what the new post takes as its unit.
        List.ucfHO_OrganizationChart.ID = Unit
        Using dlg As New Dialogs(Main)
            List.UcGridToolBar1.btnNew.Press()
            Application.DoEvents()
            ' The post entry screen is found as the last HO_FrmNewPost among the open forms after
            ' New and DoEvents.
            Dim frm = OpenForms(Of HO_FrmNewPost)().Last()
            frm.txtRowCode.Text = Code
            frm.txtRowName.Text = Name
            frm.txtDutiesOfPost.Text = "Duties of " & Name
            frm.btnSaveAndClose.Press()
            Application.DoEvents()
            ' A refused save leaves the screen open. It is closed here so that the next call finds
            ' its own screen as the last one.
            If Not frm.IsDisposed Then frm.Close()
            Return dlg.Shown
        End Using
    End Function

    <Fact>
    Public Sub Menu401103_NewPostOnAUnit_IsListedEditedAndDeleted()
        Dim units = OpenMenu(Of HO_FrmSelectOrganizationChart)(401100)
        Assert.Empty(NewUnit(units, -1, "40", "Workshop"))
        units.Close()
        Dim unit = UnitID("Workshop")

        Dim list = OpenMenu(Of HO_FrmSelectPost)(401103)
        Try
            Assert.Empty(NewPost(list, unit, "401", "Foreman"))
            AssertNoErrors()
            ' Rows(0) is Foreman's row, because no other post in this class has that name.
            Dim row = F.Rows("SELECT RowID, HO_OrganizationChart_ID, DutiesOfPost FROM HO_Post WHERE RowName = N'Foreman'").Rows(0)
            Assert.Equal(unit, CLng(row("HO_OrganizationChart_ID")))
            Assert.Equal("Duties of Foreman", row("DutiesOfPost"))
            Dim id = CLng(row("RowID"))

            SelectRow(list.GridEX1, "RowID", id)
            ' Edit opens the same entry screen loaded with the post, and the renamed save must
            ' keep the same RowID.
            list.UcGridToolBar1.btnEdit.Press()
            Application.DoEvents()
            Dim frm = OpenForms(Of HO_FrmNewPost)().Last()
            Assert.Equal("Foreman", frm.txtRowName.Text)
            frm.txtRowName.Text = "Head foreman"
            frm.btnSaveAndClose.Press()
            Application.DoEvents()
            Assert.Equal("Head foreman", F.Scalar("SELECT RowName FROM HO_Post WHERE RowID = " & id))

            SelectRow(list.GridEX1, "RowID", id)
            Using dlg As New Dialogs(Main)
                list.UcGridToolBar1.btnDelete.Press()
                Application.DoEvents()
                ' Only the last message is checked, which is the count of deleted rows.
                Assert.Equal("توجه: تعداد 1 رکورد حذف گردید ", dlg.Shown.Last())
            End Using
            Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM HO_Post WHERE RowID = " & id)))
        Finally
            list.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Menu401103_RefusesATakenPostCode_AndAUnitWithAPostIsNotDeleted()
        Dim units = OpenMenu(Of HO_FrmSelectOrganizationChart)(401100)
        Assert.Empty(NewUnit(units, -1, "50", "Lab"))
        Dim unit = UnitID("Lab")
        Dim list = OpenMenu(Of HO_FrmSelectPost)(401103)
        Try
            Assert.Empty(NewPost(list, unit, "501", "Chemist"))
            ' Code 501 already belongs to Chemist under this unit, so Analyst is refused; the
            ' empty name that follows is refused as well.
            Assert.Equal({"خطا: کد تکراری می باشد"}, NewPost(list, unit, "501", "Analyst"))
            Assert.Equal({"خطا: نام را وارد کنید"}, NewPost(list, unit, "502", ""))
            Assert.Equal(1L, CLng(F.Scalar("SELECT COUNT(*) FROM HO_Post WHERE HO_OrganizationChart_ID = " & unit)))

            ' The unit list stayed open, so it is pointed back at the top level and refilled to
            ' show Lab.
            units.ucfHO_OrganizationChart.ID = -1
            units.Fill_Grid()
            SelectRow(units.GridEX1, "RowID", unit)
            Using dlg As New Dialogs(Main)
                units.UcGridToolBar1.btnDelete.Press()
                Application.DoEvents()
                ' Lab still has a post, so its delete ends in a refusal, and the unit row stays.
                Assert.StartsWith("خطا: ", dlg.Shown.Last())
            End Using
            Assert.Equal(1L, CLng(F.Scalar("SELECT COUNT(*) FROM HO_OrganizationChart WHERE RowID = " & unit)))
        Finally
            list.Close()
            units.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Menu401103_APostNameWithAnUnderscore_IsNotTakenForASimilarName()
        Dim units = OpenMenu(Of HO_FrmSelectOrganizationChart)(401100)
        Assert.Empty(NewUnit(units, -1, "80", "Front office"))
        units.Close()
        Dim unit = UnitID("Front office")
        Dim list = OpenMenu(Of HO_FrmSelectPost)(401103)
        Try
            Assert.Empty(NewPost(list, unit, "801", "Clerk 1"))
            ' As with units, "_" must not be read as a pattern, so Clerk_1 is saved beside Clerk
            ' 1.
            Assert.Empty(NewPost(list, unit, "802", "Clerk_1"))
            Assert.Equal(2L, CLng(F.Scalar("SELECT COUNT(*) FROM HO_Post WHERE HO_OrganizationChart_ID = " & unit)))
        Finally
            list.Close()
        End Try
    End Sub
End Class
