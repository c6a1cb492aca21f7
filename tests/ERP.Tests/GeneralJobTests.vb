' Drives the ERP's general-data screens end to end, with the main window taken from a shared xUnit
' class fixture. Each test types into controls and presses buttons, then checks the database rows
' through DatabaseFixture queries and what the lists show. Most tests wrap their steps in a
' Dialogs owned by the main window. A modal screen whose type is registered in its Screens map is
' handed to the test's lambda, and every other modal screen is recorded in Shown as "caption:
' text" and closed with OK. Assertions on Shown therefore check which message boxes appeared and
' in what order. Errors gathered by the fixture are cleared for each test and checked after its
' steps.
Imports ERP_Common
Imports ERP_WinFormApp
Imports Janus.Windows.GridEX
Imports F = ERP.Tests.DatabaseFixture

''' <summary>
''' The general jobs with the main window up: persons (menu 900), the staff list (401102), the
''' person category types (401104) with their categories, the locked records (901) and the
''' graphical settings, each driven through its screens as a user types and clicks.
''' </summary>
Public Class GeneralJobTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' Comes from the class fixture, which xUnit builds once for the class, so every test drives
    ''' the same main window.
    ''' </summary>
    Private ReadOnly Main As GN_FrmMainERP
    ''' <summary>
    ''' The fixture's own list, so it is the same object in every test; anything the fixture adds to
    ''' it during a test shows up here.
    ''' </summary>
    Private ReadOnly Errors As List(Of Exception)

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so this runs before every test, and
    ''' the Clear keeps one test's errors out of the next.
    ''' </summary>
    Public Sub New(ByVal Fixture As MainWindowFixture)
        Main = Fixture.Main
        Errors = Fixture.Errors
        Errors.Clear()
    End Sub

#Region "A user's steps"
    ''' <summary>
    ''' DoEvents runs whatever the press only queued, such as a filler that Dialogs posted with
    ''' BeginInvoke or a pending close, before the caller asserts.
    ''' </summary>
    Private Shared Sub Save(ByVal Button As Button)
        Button.Press()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' String.Join calls ToString on each exception, so the failure text holds every collected
    ''' error with its stack, one after another.
    ''' </summary>
    Private Sub AssertNoErrors()
        Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
    End Sub

    ''' <summary>Adds a staff category type on 401104's list.</summary>
    Private Shared Function NewCategoryType(ByVal Name As String) As GN_FrmSelectPersonCategoryType
        ' Returns the list still open, so callers can go on to add categories or close it
        ' themselves.
        Dim list = OpenMenu(Of GN_FrmSelectPersonCategoryType)(401104)
        Dim frm = OpenedBy(Of GN_FrmNewPersonCategoryType)(list.UcGridToolBar1.btnNew)
        frm.txtRowName.Text = Name
        ' When the save is refused, the entry screen stays open; the duplicate-name tests close
        ' those screens themselves for that reason.
        Save(frm.btnSaveAndClose)
        Return list
    End Function

    ''' <summary>Adds a category of the type through the type list's categories button; its entry screen is modal.</summary>
    Private Shared Function NewCategory(ByVal Dlg As Dialogs, ByVal Types As GN_FrmSelectPersonCategoryType, ByVal TypeID As Long, ByVal Code As String, ByVal Name As String) As GN_FrmSelectPersonCategory
        ' The type must be current before its details cell is clicked, because the categories list
        ' opens for the current row.
        SelectRow(Types.GridEX1, "RowID", TypeID)
        ' Taking a snapshot first means Assert.Single below picks only the list this click opened,
        ' even when an earlier list of the same type is still open.
        Dim before = OpenForms(Of GN_FrmSelectPersonCategory)()
        ClickCell(Types.GridEX1, "btnViewDetails")
        Dim list = Assert.Single(OpenForms(Of GN_FrmSelectPersonCategory)().Except(before))
        ' Registered before New is pressed because the entry screen is modal: the Dialogs timer
        ' hands it to this lambda while the modal loop runs. Code and Name are captured from this
        ' call.
        Dlg.Screens(GetType(GN_FrmNewPersonCategory)) = Sub(f)
                                                            Dim frm = CType(f, GN_FrmNewPersonCategory)
                                                            frm.txtRowCode.Text = Code
                                                            frm.txtRowName.Text = Name
                                                            frm.btnSaveAndClose.Press()
                                                            ' Closes a screen that is still visible, for example
                                                            ' after a refused save, so the modal loop ends and
                                                            ' the test is not held up.
                                                            If frm.Visible Then frm.Close()
                                                        End Sub
        list.UcGridToolBar1.btnNew.Press()
        Application.DoEvents()
        Return list
    End Function

    ''' <summary>
    ''' Table and Where are pasted into the SQL text as written, so callers quote literals
    ''' themselves and use N'...' for Unicode names.
    ''' </summary>
    Private Shared Function IdOf(ByVal Table As String, ByVal Where As String) As Long
        Return CLng(F.Scalar("SELECT RowID FROM " & Table & " WHERE " & Where))
    End Function
#End Region

#Region "Jobs"
    ''' <summary>
    ''' Adds, edits, searches and deletes a person through the persons list, then checks a not-equal
    ''' search in both the search box and the search panel.
    ''' </summary>
    <Fact>
    Public Sub Person_IsAdded_Edited_FoundAndDeleted_ThroughMenu900sList()
        ' Main is the owner, so Dialogs never closes the main window.
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of GN_FrmSelectPerson)(900)
            NewPerson(list, "8000", "Reza", "Amini")
            ' The second person's screen is kept so the test can check that saving disposed it.
            Dim frm = NewPerson(list, "8001", "Sara", "Karimi")
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Assert.True(frm.IsDisposed, "the person screen stays open after save")
            Dim id = IdOf("GN_Person", "RowCode = '8001'")
            ' RowName is built from the first and last names joined by a space: "Sara" and
            ' "Karimi" give "Sara Karimi".
            Assert.Equal("Sara Karimi", F.Scalar("SELECT RowName FROM GN_Person WHERE RowID = " & id))
            Assert.Equal(CLng(Enums.GN_Fix_PersonOrCompany.شخص), CLng(F.Scalar("SELECT GN_Fix_PersonOrCompany_ID FROM GN_Person WHERE RowID = " & id)))

            ' Edit from the list; the list comes back to the edited row though the user moved on.
            SelectRow(list.GridEX1, "RowID", id)
            ' The edit screen loads the selected row, so it shows code 8001.
            Dim edit = OpenedBy(Of GN_FrmNewPerson)(list.UcGridToolBar1.btnEdit)
            Assert.Equal("8001", edit.txtRowCode.Text)
            edit.txtLastName.Text = "Karimi Nia"
            ' Moving the selection to 8000 before saving is what lets the checks below prove that
            ' the list goes back to the edited row.
            SelectRow(list.GridEX1, "RowID", IdOf("GN_Person", "RowCode = '8000'"))
            Save(edit.btnSaveAndClose)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Assert.Equal("Sara Karimi Nia", F.Scalar("SELECT RowName FROM GN_Person WHERE RowID = " & id))
            Assert.Equal(id, CLng(list.GridEX1.CurrentRow.Cells("RowID").Value))
            Assert.Equal("Sara Karimi Nia", list.GridEX1.CurrentRow.Cells("RowName").Value)

            ' Find: search all columns for a word of the name.
            list.ucWhere1.cboFields.SelectedIndex = 1
            list.ucWhere1.txtSearch1.Text = "Nia"
            list.ucWhere1.btnSearch.Press()
            Application.DoEvents()
            ' Only the edited name contains "Nia", so the filtered grid has exactly one row.
            Assert.Equal(1, list.GridEX1.RowCount)

            SelectRow(list.GridEX1, "RowID", id)
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            ' Both boxes are recorded in order. Dialogs closes the first with OK, and the delete
            ' then goes ahead, as the count of zero below confirms.
            Assert.Equal({"تائید حذف: آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "توجه: تعداد 1 رکورد حذف گردید "}, dlg.Shown)
            Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM GN_Person WHERE RowID = " & id)))
            ' The "Nia" filter is still applied, so after the delete the grid is empty.
            Assert.Equal(0, list.GridEX1.RowCount)

            ' Not equal, in the search box and in the search panel, leaves out the name in every spelling of its ye and kaf.
            NewPerson(list, "8002", "علی", "کریمی")
            ' A function rather than a list, so each call reads the grid again after the latest
            ' search.
            Dim codes = Function() Enumerable.Range(0, list.GridEX1.RowCount).Select(Function(i) CStr(list.GridEX1.GetRow(i).Cells("RowCode").Value)).ToList()
            list.ucWhere1.cboFields.SelectedItem = "نام شخص/شرکت"
            list.ucWhere1.cboCondition.SelectedItem = "مخالف"
            list.ucWhere1.txtSearch1.Text = "علی کریمی"
            list.ucWhere1.btnSearch.Press()
            Application.DoEvents()
            ' Code 8000 has a different name, so it survives the not-equal filter; 8002 is left
            ' out.
            Assert.Contains("8000", codes())
            Assert.DoesNotContain("8002", codes())
            ' Opens the search panel, whose grid has one row per searchable field.
            list.UcGridToolBar1.btnSearch.Press()
            Dim panel = list.ucWhere2.GridEX1
            ' First throws when no panel row has FieldName "RowName", which fails the test at this
            ' point.
            Dim row = panel.GetRow(Enumerable.Range(0, panel.RowCount).First(Function(i) CStr(panel.GetRow(i).Cells("FieldName").Value) = "RowName"))
            ' BeginEdit and EndEdit commit both cell values to the panel row before its search
            ' runs.
            row.BeginEdit()
            row.Cells("Condition").Value = "NotEquel"
            row.Cells("Value1").Value = "علی کریمی"
            row.EndEdit()
            list.ucWhere2.btnSearch.Press()
            Application.DoEvents()
            Assert.Contains("8000", codes())
            Assert.DoesNotContain("8002", codes())
            list.Close()
        End Using
        ' Checked after the Using block so that errors raised while screens close, and before the
        ' timer is disposed, are counted too.
        AssertNoErrors()
    End Sub

    ''' <summary>
    ''' Inserts a person directly through the data layer rather than the screen, then checks the
    ''' list's headers and how the opening balance is formatted.
    ''' </summary>
    <Fact>
    Public Sub PersonList_ShowsTheCaptionsItsCodeGives_TheOpeningBalanceInWholeNumbers_AndNoCompanyID()
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.General.GN_Person(tr, cn).Insert_(Enums.GN_Fix_PersonOrCompany.شخص, "8100", "Nader Sadri", "Nader", "Sadri", 1, 1500000D, "", -1, Guid.NewGuid().ToString())))
        Dim list = OpenMenu(Of GN_FrmSelectPerson)(900)
        SelectRow(list.GridEX1, "RowCode", "8100")
        ' The formatted value is read from the DataGridView inside the grid, which holds the text
        ' the user sees.
        Dim inner = list.GridEX1.Controls.OfType(Of DataGridView)().Single()
        Dim headers = UserSteps.Headers(list.GridEX1)
        Assert.Equal({"کد سیستمی", "کد شخص/شرکت", "نام شخص/شرکت", "مانده اول دوره"}, headers.Take(4))
        ' The company-id column must not appear among the headers.
        Assert.DoesNotContain("GN_Company_ID", headers)
        Dim balance = inner.Columns.Cast(Of DataGridViewColumn)().Single(Function(c) c.HeaderText = "مانده اول دوره")
        ' 1500000 formatted as a whole number with group separators gives "1,500,000", with no
        ' decimals.
        Assert.Equal("1,500,000", inner.Rows(list.GridEX1.CurrentRow.RowIndex).Cells(balance.Index).FormattedValue)
        AssertNoErrors()
        list.Close()
    End Sub

    ''' <summary>
    ''' The more-info screen is modal, so a lambda fills it. The person screen keeps the values
    ''' until its own save writes them with the person.
    ''' </summary>
    <Fact>
    Public Sub PersonsMoreInfo_IsSavedWithThePerson_AndShownOnEdit()
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of GN_FrmSelectPerson)(900)
            Dim frm = OpenedBy(Of GN_FrmNewPerson)(list.UcGridToolBar1.btnNew)
            frm.txtRowCode.Text = "8501"
            frm.txtFirstName.Text = "Neda"
            frm.txtLastName.Text = "Ahmadi"
            ' Registered before btnMoreInfo is pressed, because that press shows the modal screen.
            dlg.Screens(GetType(GN_FrmEditPerson_Temp)) = Sub(f)
                                                               Dim more = CType(f, GN_FrmEditPerson_Temp)
                                                               more.txtFatherName.Text = "Hasan"
                                                               more.txtNationalNumber.Text = "0012345678"
                                                               ' The sex ID 2 is stored and compared as the text
                                                               ' "2".
                                                               more.ucfGN_Fix_Sex.ID = 2
                                                               more.btnOK.Press()
                                                           End Sub
            frm.btnMoreInfo.Press()
            Save(frm.btnSaveAndClose)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Dim row = F.Rows("SELECT FatherName, NationalNumber, GN_Fix_Sex_ID FROM GN_Person WHERE RowCode = '8501'").Rows(0)
            Assert.Equal({"Hasan", "0012345678", "2"}, {row(0), row(1), row(2).ToString()})

            SelectRow(list.GridEX1, "RowID", IdOf("GN_Person", "RowCode = '8501'"))
            Dim edit = OpenedBy(Of GN_FrmNewPerson)(list.UcGridToolBar1.btnEdit)
            ' A second filler checks that the edit screen loads the saved father's name into the
            ' more-info screen, then closes it without saving.
            dlg.Screens(GetType(GN_FrmEditPerson_Temp)) = Sub(f)
                                                               Assert.Equal("Hasan", CType(f, GN_FrmEditPerson_Temp).txtFatherName.Text)
                                                               f.Close()
                                                           End Sub
            edit.btnMoreInfo.Press()
            ' Dialogs removes a type from Screens when it hands a screen over, so an empty map
            ' proves the filler ran.
            Assert.Empty(dlg.Screens)
            AssertNoErrors()
            edit.Close()
            list.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Adds a type with a category and a sub-category, then deletes the unused sub-category
    ''' together with its path rows.
    ''' </summary>
    <Fact>
    Public Sub CategoryType_AndItsCategory_AreAdded_AndAnUnusedOneDeleted_Through401104()
        Using dlg As New Dialogs(Main)
            Dim types = NewCategoryType("Skill")
            Dim typeID = IdOf("GN_PersonCategoryType", "RowName = N'Skill'")
            ' Types added through 401104 are stored with the Personal person type.
            Assert.Equal(CLng(Enums.GN_Fix_PersonType.Personal), CLng(F.Scalar("SELECT GN_Fix_PersonType_ID FROM GN_PersonCategoryType WHERE RowID = " & typeID)))
            ' Find returns True only when a row with this RowID is in the list, and moves to it.
            Assert.True(types.GridEX1.Find(types.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, typeID, -1, 1), "the new type is not in the list")

            Dim categories = NewCategory(dlg, types, typeID, "10", "Welder")
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Dim row = F.Rows("SELECT RowCode, GN_PersonCategory_ID FROM GN_PersonCategory WHERE GN_PersonCategoryType_ID = " & typeID & " AND RowName = N'Welder'").Rows(0)
            Assert.Equal("10", row("RowCode"))
            ' A top-level category has no parent, so GN_PersonCategory_ID is null.
            Assert.True(IsDBNull(row("GN_PersonCategory_ID")))
            Assert.Equal(1, categories.GridEX1.RowCount)

            ' A sub-category: drill into the category, then New.
            Dim welderID = IdOf("GN_PersonCategory", "RowName = N'Welder'")
            SelectRow(categories.GridEX1, "RowID", welderID)
            ' Drilling into Welder shows only its children, and it has none yet.
            ClickCell(categories.GridEX1, "btnViewDetails2")
            Assert.Equal(0, categories.GridEX1.RowCount)
            ' This filler does not close the screen itself, so the save has to close it for the
            ' modal loop to end.
            dlg.Screens(GetType(GN_FrmNewPersonCategory)) = Sub(f)
                                                                Dim frm = CType(f, GN_FrmNewPersonCategory)
                                                                frm.txtRowCode.Text = "1"
                                                                frm.txtRowName.Text = "TIG welder"
                                                                frm.btnSaveAndClose.Press()
                                                            End Sub
            categories.UcGridToolBar1.btnNew.Press()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
            ' The new row's parent is Welder.
            Assert.Equal(welderID, CLng(F.Scalar("SELECT GN_PersonCategory_ID FROM GN_PersonCategory WHERE RowName = N'TIG welder'")))
            Assert.Equal(1, categories.GridEX1.RowCount)

            ' Unused, the sub-category is deleted with its path.
            Dim tigID = IdOf("GN_PersonCategory", "RowName = N'TIG welder'")
            SelectRow(categories.GridEX1, "RowID", tigID)
            categories.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            Assert.Equal({"تائید حذف: آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "توجه: تعداد 1 رکورد حذف گردید "}, dlg.Shown)
            Assert.Equal(0, categories.GridEX1.RowCount)
            ' Both counts are added, so the sum is zero only when neither the category row nor any
            ' of its path rows remain.
            Assert.Equal(0, CInt(F.Scalar("SELECT COUNT(*) FROM GN_PersonCategory WHERE RowID = " & tigID)) + CInt(F.Scalar("SELECT COUNT(*) FROM GN_PersonCategoryPath WHERE GN_PersonCategory_ID = " & tigID)))
            categories.Close()
            types.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Adds a person, a category type and a category, then puts the person on the staff list with
    ''' that category, and checks the stored link and the view.
    ''' </summary>
    <Fact>
    Public Sub StaffMember_IsAddedWithACategory_Through401102()
        Using dlg As New Dialogs(Main)
            Dim persons = OpenMenu(Of GN_FrmSelectPerson)(900)
            NewPerson(persons, "8101", "Ali", "Moradi")
            Dim personID = IdOf("GN_Person", "RowCode = '8101'")
            Dim types = NewCategoryType("Shift")
            Dim typeID = IdOf("GN_PersonCategoryType", "RowName = N'Shift'")
            NewCategory(dlg, types, typeID, "1", "Night").Close()
            Dim categoryID = IdOf("GN_PersonCategory", "RowName = N'Night'")

            Dim list = OpenMenu(Of GN_FrmSelectPerson_PersonType)(401102)
            Dim frm = OpenedBy(Of GN_FrmNewPerson_PersonType)(list.UcGridToolBar1.btnNew)
            ' The person is picked by setting the field's ID directly.
            frm.ucfGN_Person.ID = personID
            frm.txtRowCode.Text = "501"
            ' The category: its cell's button opens the selector, where the user picks the row.
            SelectRow(frm.GridEX1, "RowID", typeID)
            ' The selector is modal: the lambda picks the category and returns, and the cell takes
            ' its name.
            dlg.Screens(GetType(MelriRia.FrmForienKeySelector)) = Sub(f)
                                                                      Dim sel = CType(f, MelriRia.FrmForienKeySelector)
                                                                      SelectRow(sel.GridEX1, "RowID", categoryID)
                                                                      sel.btnReturn.Press()
                                                                  End Sub
            ClickCell(frm.GridEX1, "GN_PersonCategory_ID_N")
            Assert.Equal("Night", frm.GridEX1.CurrentRow.Cells("GN_PersonCategory_ID_N").Value)
            Save(frm.btnSaveAndClose)
            Assert.Empty(dlg.Shown)
            AssertNoErrors()
            Assert.True(frm.IsDisposed, "the staff screen stays open after save")

            Dim staffID = IdOf("GN_Person_GN_Fix_PersonType", "GN_Person_ID = " & personID)
            Assert.Equal(CLng(Enums.GN_Fix_PersonType.Personal), CLng(F.Scalar("SELECT GN_Fix_PersonType_ID FROM GN_Person_GN_Fix_PersonType WHERE RowID = " & staffID)))
            ' The category is stored in GN_PFPT_PC, keyed by the staff row, not on GN_Person.
            Assert.Equal(categoryID, CLng(F.Scalar("SELECT GN_PersonCategory_ID FROM GN_PFPT_PC WHERE GN_Person_GN_Fix_PersonType_ID = " & staffID)))
            SelectRow(list.GridEX1, "RowID", staffID)
            Assert.Equal("501", list.GridEX1.CurrentRow.Cells("RowCode").Value)

            ' Its view shows the saved category.
            Dim view = OpenedBy(Of GN_FrmNewPerson_PersonType)(list.UcGridToolBar1.btnView)
            SelectRow(view.GridEX1, "RowID", typeID)
            Assert.Equal("Night", view.GridEX1.CurrentRow.Cells("GN_PersonCategory_ID_N").Value)
            AssertNoErrors()
            view.Close()
            list.Close()
            types.Close()
            persons.Close()
        End Using
    End Sub

    <Fact>
    Public Sub LockedRecord_IsListedAndUnlocked_Through901()
        ' A lock as the accounting document screen leaves it (its module is not licensed here).
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.General.GN_LockedRecords(tr, cn).Insert_(Enums.GN_Fix_LockedRecordsType.AC_DocH, 77)))
        ' The lock's RowID is needed to select its row in the list.
        Dim lockID = IdOf("GN_LockedRecords", "Record_RowID = 77")
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of GN_FrmSelectLockedRecords)(901)
            ' The list stays empty until a lock type is chosen and searched.
            Assert.Equal(0, list.GridEX1.RowCount)
            list.ucfGN_Fix_LockedRecordsType.ID = Enums.GN_Fix_LockedRecordsType.AC_DocH
            list.ucWhere1.btnSearch.Press()
            Application.DoEvents()
            SelectRow(list.GridEX1, "RowID", lockID)
            list.btnUnLockRecords.Press()
            Application.DoEvents()
            ' Dialogs answers the first box with OK, so the unlock goes ahead and a second box
            ' follows.
            Assert.Equal({"تایید حذف: آیا از حذف قفل رکوردهای انتخاب شده مطمئن هستید", "توجه: تعداد 1 رکورد حذف گردید "}, dlg.Shown)
            ' Counts the whole table, so this holds only while no other lock rows exist.
            Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM GN_LockedRecords")))
            Assert.Equal(0, list.GridEX1.RowCount)
            list.Close()
        End Using
        AssertNoErrors()
    End Sub

    ''' <summary>
    ''' Changes the colour scheme from the main toolbar and checks both the saved setting and the
    ''' ribbon.
    ''' </summary>
    <Fact>
    Public Sub GraphicalSettings_AreSavedAndApplied_FromTheMainToolbar()
        ' Kept so that the Finally block can restore the user's setting, even after a failed
        ' assertion.
        Dim before = ERP_WinFormApp.My.Settings.Office2007Colortable
        Try
            Using dlg As New Dialogs(Main)
                Dim frm = OpenedBy(Of GN_FrmAppGraphicalSettings)(Main.tolAppGraphicalSetting)
                ' Index 1 is expected to be the Black scheme, as the checks below assert.
                frm.cboOffice2007colorTable.SelectedIndex = 1
                frm.btnSave.Press()
                Application.DoEvents()
                Assert.Empty(dlg.Shown)
                Assert.True(frm.IsDisposed, "the settings screen stays open after save")
            End Using
            AssertNoErrors()
            Assert.Equal(DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme.Black, ERP_WinFormApp.My.Settings.Office2007Colortable)
            ' The scheme is applied to the open ribbon right away, not only saved.
            Assert.Equal(DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme.Black, Main.RibbonControl1.Office2007ColorTable)
        Finally
            ' Saved again so the restored value also outlasts the run.
            ERP_WinFormApp.My.Settings.Office2007Colortable = before
            ERP_WinFormApp.My.Settings.Save()
        End Try
    End Sub
#End Region

#Region "Rules"
    ''' <summary>
    ''' Each case tries one bad entry and expects exactly one refusal box, an open screen and no new
    ''' row.
    ''' </summary>
    <Theory>
    <InlineData("8201", "Ali", "", "خطا: نام خانوادگی شخص را وارد کنید")>
    <InlineData("82x1", "Ali", "Rahimi", "خطا: کد صحیح نمی باشد")>
    <InlineData("82.5", "Ali", "Rahimi", "خطا: کد صحیح نمی باشد")>
    <InlineData("8200", "Ali", "Rahimi", "خطا: کد تکراری می باشد")>
    Public Sub PersonScreen_RefusesAMissingName_ABadCode_AndATakenCode(ByVal Code As String, ByVal First As String, ByVal Last As String, ByVal Refusal As String)
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of GN_FrmSelectPerson)(900)
            ' Code 8200 is added only when it is absent, so the taken-code case always has a clash
            ' and later cases do not add it twice.
            If F.Scalar("SELECT RowID FROM GN_Person WHERE RowCode = '8200'") Is Nothing Then NewPerson(list, "8200", "Taken", "Code")
            ' Counted after the seeding, so only the refused save is compared.
            Dim count = CLng(F.Scalar("SELECT COUNT(*) FROM GN_Person"))
            Dim frm = NewPerson(list, Code, First, Last)
            Assert.Equal(Refusal, Assert.Single(dlg.Shown))
            ' A refused screen stays open so the user can correct it.
            Assert.False(frm.IsDisposed, "the refused screen closed")
            Assert.Equal(count, CLng(F.Scalar("SELECT COUNT(*) FROM GN_Person")))
            frm.Close()
            list.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Refuses an opening balance without a balance type, then saves it as debtor once the type is
    ''' chosen.
    ''' </summary>
    <Fact>
    Public Sub PersonsOpeningBalance_IsRefusedWithoutAType_AndSavedAsDebtor()
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of GN_FrmSelectPerson)(900)
            Dim frm = OpenedBy(Of GN_FrmNewPerson)(list.UcGridToolBar1.btnNew)
            frm.txtRowCode.Text = "8601"
            frm.txtFirstName.Text = "Hamid"
            frm.txtLastName.Text = "Rostami"
            frm.ucmRemainedTot.Value = 2500000
            ' The default type is the no-balance choice, which a non-zero balance may not keep.
            Assert.Equal("بدون مانده", frm.cboAC_Fix_RemainedType.Text)
            Save(frm.btnSaveAndClose)
            Assert.Equal("خطا: نوع مانده اول دوره را مشخص سازید", Assert.Single(dlg.Shown))
            frm.cboAC_Fix_RemainedType.SelectedIndex = frm.cboAC_Fix_RemainedType.FindStringExact("بدهکار")
            Save(frm.btnSaveAndClose)
            ' Still one box: the second save succeeds without adding one.
            Assert.Single(dlg.Shown)
            AssertNoErrors()
            Assert.True(frm.IsDisposed, "the person screen stays open after save")
            Dim row = F.Rows("SELECT RemainedTot, AC_Fix_RemainedType_ID FROM GN_Person WHERE RowCode = '8601'").Rows(0)
            ' Both columns are compared as decimals: the balance and the stored type ID 2.
            Assert.Equal({2500000D, 2D}, {CDec(row(0)), CDec(row(1))})
            SelectRow(list.GridEX1, "RowCode", "8601")
            Assert.Equal("بدهکار", list.GridEX1.CurrentRow.Cells("AC_Fix_RemainedType_ID_N").Value)
            list.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Choosing company makes the person-name fields read-only and the company name writable;
    ''' saving without a name is refused.
    ''' </summary>
    <Fact>
    Public Sub CompanyEntry_AsksForTheCompanyName_AndSavesIt()
        Using dlg As New Dialogs(Main)
            Dim list = OpenMenu(Of GN_FrmSelectPerson)(900)
            Dim frm = OpenedBy(Of GN_FrmNewPerson)(list.UcGridToolBar1.btnNew)
            frm.cboGN_Fix_PersonOrCompany_ID.SelectedValue = Enums.GN_Fix_PersonOrCompany.شرکت
            Assert.True(frm.txtFirstName.ReadOnly AndAlso Not frm.txtRowName.ReadOnly, "the company choice leaves the person fields open")
            frm.txtRowCode.Text = "8301"
            ' Save-and-new goes through the same check and is refused in the same way.
            Save(frm.btnSaveAndNew)
            Assert.Equal("خطا: نام شرکت را وارد کنید", Assert.Single(dlg.Shown))
            frm.txtRowName.Text = "Pars Steel"
            Save(frm.btnSaveAndClose)
            ' The second save adds no box, so it succeeded.
            Assert.Single(dlg.Shown)
            Assert.Equal("Pars Steel", F.Scalar("SELECT RowName FROM GN_Person WHERE RowCode = '8301'"))
            list.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Puts one person on the staff list twice, then tries to delete that person.
    ''' </summary>
    <Fact>
    Public Sub PersonOnTheStaffList_IsNotDeleted_AndIsRefusedASecondStaffEntry()
        Using dlg As New Dialogs(Main)
            Dim persons = OpenMenu(Of GN_FrmSelectPerson)(900)
            NewPerson(persons, "8401", "Mina", "Sadeghi")
            Dim personID = IdOf("GN_Person", "RowCode = '8401'")
            Dim list = OpenMenu(Of GN_FrmSelectPerson_PersonType)(401102)
            ' The first code saves; the second entry is refused and its screen is closed by the
            ' loop.
            For Each code In {"601", "602"}
                Dim frm = OpenedBy(Of GN_FrmNewPerson_PersonType)(list.UcGridToolBar1.btnNew)
                frm.ucfGN_Person.ID = personID
                frm.txtRowCode.Text = code
                Save(frm.btnSaveAndClose)
                If Not frm.IsDisposed Then frm.Close()
            Next
            ' Across both entries there is exactly one box, the refusal of the second.
            Assert.Equal("خطا: شخص تکراری می باشد", Assert.Single(dlg.Shown))
            Assert.Equal(1L, CLng(F.Scalar("SELECT COUNT(*) FROM GN_Person_GN_Fix_PersonType WHERE GN_Person_ID = " & personID)))

            ' Reloads the persons list before its row is selected.
            persons.Fill_Grid()
            SelectRow(persons.GridEX1, "RowID", personID)
            persons.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            ' The confirmation is answered with OK, yet the person row remains because it is on
            ' the staff list.
            Assert.Equal("تائید حذف: آیا از حذف رکوردهای انتخاب شده مطمئن هستید", dlg.Shown.Last())
            Assert.Equal(1L, CLng(F.Scalar("SELECT COUNT(*) FROM GN_Person WHERE RowID = " & personID)))
            list.Close()
            persons.Close()
        End Using
        AssertNoErrors()
    End Sub

    ''' <summary>
    ''' Adds the same type name twice; the second time is refused.
    ''' </summary>
    <Fact>
    Public Sub CategoryTypeName_IsRefusedTwice()
        Using dlg As New Dialogs(Main)
            NewCategoryType("Grade").Close()
            Dim types = NewCategoryType("Grade")
            Assert.Equal("خطا: نام تکراری می باشد", Assert.Single(dlg.Shown))
            Assert.Equal(1L, CLng(F.Scalar("SELECT COUNT(*) FROM GN_PersonCategoryType WHERE RowName = N'Grade'")))
            ' The refused entry screen is still open, so every such screen is closed here.
            For Each frm In OpenForms(Of GN_FrmNewPersonCategoryType)()
                frm.Close()
            Next
            types.Close()
        End Using
    End Sub

    ''' <summary>
    ''' In SQL LIKE an underscore matches any single character, so "Level_1" would match "Level 1"
    ''' in a LIKE check; both names must be saved.
    ''' </summary>
    <Fact>
    Public Sub CategoryTypeNameWithAnUnderscore_IsNotTakenForASimilarName()
        Using dlg As New Dialogs(Main)
            Try
                NewCategoryType("Level 1").Close()
                NewCategoryType("Level_1").Close()
                Assert.Empty(dlg.Shown)
                Assert.Equal(2L, CLng(F.Scalar("SELECT COUNT(*) FROM GN_PersonCategoryType WHERE RowName IN (N'Level 1', N'Level_1')")))
            Finally
                ' In the Finally block so that entry screens left open by a refusal are closed
                ' even when an assertion fails.
                For Each frm In OpenForms(Of GN_FrmNewPersonCategoryType)()
                    frm.Close()
                Next
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub PersonTypeLists_OfUnlicensedModulesStayHidden_WhileTheStaffListsShow()
        ' The base-info and staff menus must show without the other modules' licences.
        Assert.True(Main.mnuBaseInfo_HO.Visible AndAlso Main.mnuGN_FrmSelectPerson_PersonType_Personal.Visible AndAlso Main.mnuGN_FrmSelectPersonCategoryType_Personal.Visible)
        ' Customers and marketers sit in the sale menu, vendors and suppliers in the purchase menu.
        Assert.False(GetSysCode.GetSySCode_SL() OrElse GetSysCode.GetSySCode_PR())
        ' Since neither licence check passes, both menus must be hidden.
        Assert.False(Main.mnuBaseInfo_SL.Visible OrElse Main.mnuBaseInfo_PR.Visible)
        Assert.False(Main.mnuBaseInfo_Banking.Visible, "the banking menu with its special accounts shows")
    End Sub
#End Region
End Class
