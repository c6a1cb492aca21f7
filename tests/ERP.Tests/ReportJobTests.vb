' Tests two kinds of report definition. The first is the fixed report list that menu 800 opens,
' with its designer. The second is the report list that a list screen's print button opens, with
' its entry and designer screens. OnDialog runs a test's steps on a modal form while the click
' that opened it is still blocked, Answer collects the message boxes a step shows, and Preview
' waits for the preview window and copies each tab's grid into a DataTable. Each test then
' compares what the screens showed with the rows read back through the database fixture.
Imports ERP_WinFormApp
Imports MelriRia
Imports F = ERP.Tests.DatabaseFixture

''' <summary>
''' The report jobs: the fixed report definitions of menu 800 and their designer, and a list
''' screen's print button with MelriRia's report list and designer; each definition is saved into
''' the database and previewed with the data registered with it.
''' </summary>
Public Class ReportJobTests
    Implements IClassFixture(Of MainWindowFixture)

    Private ReadOnly Main As GN_FrmMainERP
    ''' <summary>
    ''' The fixture's list of exceptions raised while the screens run. It is shared by every test of
    ''' the class, which is why the constructor empties it.
    ''' </summary>
    Private ReadOnly Errors As List(Of Exception)

    Public Sub New(ByVal Fixture As MainWindowFixture)
        Main = Fixture.Main
        Errors = Fixture.Errors
        ' xUnit makes a new instance of the class for each test but keeps one fixture for the
        ' whole class. Clearing the list here means AssertNoErrors sees only the exceptions of the
        ' running test.
        Errors.Clear()
    End Sub

    Private Sub AssertNoErrors()
        ' The failure message joins every collected exception with line feeds, so all of them are
        ' reported, not only the first.
        Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
    End Sub

    ''' <summary>
    ''' Clicks a button that opens a form of type T with ShowDialog, and while it waits runs Work
    ''' on that form, which is closed after Work unless Work closed it.
    ''' </summary>
    Private Shared Sub OnDialog(Of T As Form)(ByVal Click As Action, ByVal Work As Action(Of T))
        ' The handler registered by WhenOpen lasts only for this Using block. It is therefore
        ' bound to the dialog that this click opens and is dropped afterwards.
        Using WhenOpen(Of T)(Sub(f)
                                 Dim closing = False
                                 ' FormClosing records a close that Work itself started, such as a
                                 ' save-and-close button. The form is then closed only once.
                                 AddHandler f.FormClosing, Sub() closing = True
                                 Work(f)
                                 If Not closing Then f.Close()
                             End Sub)
            ' ShowDialog inside the click blocks until the form closes. The handler above runs
            ' while the click waits.
            Click()
        End Using
        ' Handles the messages the closed dialog left behind before the test goes on.
        Application.DoEvents()
    End Sub

    ''' <summary>Runs Act, answers the message boxes it shows over Owner and returns them.</summary>
    Private Shared Function Answer(ByVal Owner As Form, ByVal Act As Action) As List(Of String)
        Using dlg As New Dialogs(Owner)
            Act()
            ' Read inside the Using block, while dlg still holds the messages that were shown.
            Return dlg.Shown
        End Using
    End Function

    ''' <summary>
    ''' What the preview window that Report.Show opens from Click shows: for each tab, its grid's
    ''' rows by column (the field each column shows).
    ''' </summary>
    Private Shared Function Preview(ByVal Click As Action) As Dictionary(Of String, DataTable)
        Dim tabs As New Dictionary(Of String, DataTable)
        ' The preview opens modally from Click, so the test cannot act after Click returns.
        ' Instead, a timer looks for the window every 100 ms; its ticks still run inside the modal
        ' loop.
        Using tick As New Timer With {.Interval = 100}
            AddHandler tick.Tick, Sub()
                                      ' The preview is found by its full type name as a string, so
                                      ' the test needs no reference to that type.
                                      Dim f = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(o) o.GetType().FullName = "FastReport.PreviewForm")
                                      If f Is Nothing Then Exit Sub
                                      ' The timer is stopped before the grids are read, so no
                                      ' later tick works on a form that is already closing.
                                      tick.Stop()
                                      For Each page In f.Controls.OfType(Of TabControl)().Single().TabPages.Cast(Of TabPage)()
                                          Dim grid = page.Controls.OfType(Of DataGridView)().Single()
                                          Dim t As New DataTable
                                          For Each c As DataGridViewColumn In grid.Columns
                                              ' Columns are named by the field each grid column is
                                              ' bound to, not by its caption. For example, the
                                              ' person report's ReportData tab gets a RowName
                                              ' column.
                                              t.Columns.Add(c.DataPropertyName)
                                          Next
                                          For Each r As DataGridViewRow In grid.Rows
                                              ' Each row's cell values are added in column order,
                                              ' which matches the columns added above.
                                              t.Rows.Add(r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value).ToArray())
                                          Next
                                          ' Tables are keyed by tab caption. A second tab with the
                                          ' same caption would replace the first.
                                          tabs(page.Text) = t
                                      Next
                                      ' Closing the preview ends its modal loop, so Click can
                                      ' return.
                                      f.Close()
                                  End Sub
            tick.Start()
            Click()
        End Using
        ' The dictionary is empty if no preview window appeared during Click.
        Return tabs
    End Function

    Private Shared Function DefinitionText(ByVal Designer As FastReport.Design.StandardDesigner.DesignerControl) As TextBox
        ' Single throws unless the designer control holds exactly one TextBox, the box that
        ' carries the definition's text.
        Return Designer.Controls.OfType(Of TextBox)().Single()
    End Function

    <Fact>
    Public Sub Menu800_AFixedReportIsDesignedSavedLoadedAgainAndPreviewed()
        ERP_WinFormApp.General.GN_MenuClickEvent.Do_Functions(800)
        Application.DoEvents()
        ' Menu 800 opens its list non-modally, so the test finds it among the open forms.
        Dim list = Assert.Single(OpenForms(Of GN_FrmSelectFix_Report)())
        Try
            ' The fixed report list holds a single row: the voucher report, checked by its
            ' RowName.
            Assert.Equal(1, list.GridEX1.RowCount)
            Assert.Equal("سند حسابداری معمولی", list.GridEX1.CurrentRow.Cells("RowName").Value)

            Dim tabs As Dictionary(Of String, DataTable) = Nothing
            Dim shown As List(Of String) = Nothing
            OnDialog(Of GN_FrmFix_ReportDesiner)(
                Sub() list.UcGridToolBar1.btnEdit.Press(),
                Sub(d)
                    DefinitionText(d.DesignerControl1).Text = "<Report Title=""Voucher"" />"
                    ' Setting Text in code does not mark a WinForms text box as modified the way
                    ' typing does. The flag is set here so the save sees a changed definition.
                    DefinitionText(d.DesignerControl1).Modified = True
                    shown = Answer(d, Sub() d.btnSaveReport.Press())
                    tabs = Preview(Sub() d.btnPrintPreview.Press())
                End Sub)
            Assert.Equal({"توجه: اطلاعات با موفقیت ذخیره شد"}, shown)
            AssertNoErrors()
            ' The definition is stored as UTF-8 bytes in the ReportFile column of fixed report row
            ' 1.
            Dim saved = CType(F.Scalar("SELECT ReportFile FROM GN_Fix_Report WHERE RowID = 1"), Byte())
            Assert.Equal("<Report Title=""Voucher"" />", Text.Encoding.UTF8.GetString(saved))
            ' The preview has one tab for each data table registered with the fixed report: the
            ' voucher header and its lines.
            Assert.Equal({"سند", "آرتیکلهای سند"}, tabs.Keys)

            ' opened again, the designer shows the saved definition and previews it with its data
            tabs = Nothing
            OnDialog(Of GN_FrmFix_ReportDesiner)(
                Sub() list.UcGridToolBar1.btnEdit.Press(),
                Sub(d)
                    Assert.Equal("<Report Title=""Voucher"" />", DefinitionText(d.DesignerControl1).Text)
                    tabs = Preview(Sub() d.btnPrintPreview.Press())
                End Sub)
            AssertNoErrors()
            Assert.Equal({"سند", "آرتیکلهای سند"}, tabs.Keys)
        Finally
            list.Close()
        End Try
    End Sub

    <Fact>
    Public Sub PersonListPrintButton_AReportIsAddedDesignedSavedAndShownWithTheListsRows()
        Main.mnuGN_FrmSelectPerson.Press()
        Application.DoEvents()
        Dim list = Assert.Single(OpenForms(Of GN_FrmSelectPerson)())
        Try
            ' Two known persons are added so the report's data can be checked against rows the
            ' test typed.
            NewPerson(list, "8101", "Sara", "Karimi")
            NewPerson(list, "8102", "Reza", "Ahmadi")
            ' The print button opens this screen's report list non-modally.
            list.UcGridToolBar1.btnFastReports.Press()
            Application.DoEvents()
            Dim reports = Assert.Single(OpenForms(Of FrmTblFastReports)())

            Dim shown As List(Of String) = Nothing
            OnDialog(Of FrmTblFastReportsNewEdit)(
                Sub() reports.tolNew.Press(),
                Sub(f)
                    f.txtRowName.Text = "People"
                    f.txtDes.Text = "All persons"
                    shown = Answer(f, Sub() f.btnSaveAndClose.Press())
                End Sub)
            Assert.Equal({"توجه: اطلاعات با موفقیت ثبت شد"}, shown)
            ' The new report is stored with the opening screen's name in UniqName. Its RowID
            ' identifies the row whose ReportFile the designer fills below.
            Dim id = CLng(F.Scalar("SELECT RowID FROM _WelmeviaUcSelectOtherReports WHERE UniqName = N'GN_FrmSelectPerson' AND RowName = N'People'"))
            Assert.Equal(1, reports.GridEX_FastReports.RowCount)

            Dim definition As String = Nothing
            OnDialog(Of FrmFastReportDesiner)(
                Sub() reports.tolDesignReport.Press(),
                Sub(d)
                    ' The designer shows the definition for the new report, and the test saves it
                    ' without changes. The stored bytes must therefore equal this text.
                    definition = DefinitionText(d.DesignerControl1).Text
                    shown = Answer(d, Sub() d.btnSaveReport.Press())
                End Sub)
            Assert.Equal({"توجه: اطلاعات با موفقیت ذخیره شد"}, shown)
            ' The definition names the ReportData source, which carries the rows registered from
            ' the list screen.
            Assert.Contains("ReportData", definition)
            Dim saved = CType(F.Scalar("SELECT ReportFile FROM _WelmeviaUcSelectOtherReports WHERE RowID = " & id), Byte())
            Assert.Equal(definition, Text.Encoding.UTF8.GetString(saved))

            Dim tabs = Preview(Sub() reports.tolViewReport.Press())
            Dim names = tabs("ReportData").Rows.Cast(Of DataRow)().Select(Function(r) r("RowName")).ToList()
            Assert.Contains("Sara Karimi", names)
            Assert.Contains("Reza Ahmadi", names)
            ' ReportData holds one row for each row of the person list, not only the two added
            ' here.
            Assert.Equal(list.GridEX1.RowCount, names.Count)
            AssertNoErrors()

            ' opened again on the saved layout, the designer previews it with the list's rows
            tabs = Nothing
            OnDialog(Of FrmFastReportDesiner)(
                Sub() reports.tolDesignReport.Press(),
                Sub(d) tabs = Preview(Sub() d.btnPrintPreview.Press()))
            AssertNoErrors()
            ' Reopened on the saved layout, the designer's own preview gets the same rows as the
            ' list.
            Assert.Equal(list.GridEX1.RowCount, tabs("ReportData").Rows.Count)
            reports.Close()
        Finally
            list.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ReportList_RefusesAnEmptyName_ListsOnlyItsScreensReports_RenamesAndDeletes()
        ERP_WinFormApp.General.GN_MenuClickEvent.Do_Functions(800)
        Application.DoEvents()
        Dim list = Assert.Single(OpenForms(Of GN_FrmSelectFix_Report)())
        Try
            list.UcGridToolBar1.btnFastReports.Press()
            Application.DoEvents()
            Dim reports = Assert.Single(OpenForms(Of FrmTblFastReports)())
            Dim shown As New List(Of String)
            ' The empty name comes first. Its save is refused and OnDialog closes the entry screen
            ' that stays open; the second name is then saved.
            For Each name In {"", "Fixed list"}
                OnDialog(Of FrmTblFastReportsNewEdit)(
                    Sub() reports.tolNew.Press(),
                    Sub(f)
                        f.txtRowName.Text = name
                        shown.AddRange(Answer(f, Sub() f.btnSaveAndClose.Press()))
                    End Sub)
            Next
            ' The refusal comes first and the success message second, in the order of the two
            ' names.
            Assert.Equal({"خطا: نام گزارش صحیح نیست", "توجه: اطلاعات با موفقیت ثبت شد"}, shown)
            ' Only reports whose UniqName is this screen's name are listed, so the person list's
            ' report from another test does not appear.
            Assert.Equal(1, reports.GridEX_FastReports.RowCount)
            Assert.Equal("GN_FrmSelectFix_Report", reports.GridEX_FastReports.CurrentRow.Cells("UniqName").Value)
            Dim id = CLng(reports.GridEX_FastReports.CurrentRow.Cells("RowID").Value)

            OnDialog(Of FrmTblFastReportsNewEdit)(
                Sub() reports.tolEdit.Press(),
                Sub(f)
                    Assert.Equal("Fixed list", f.txtRowName.Text)
                    f.txtRowName.Text = "Fixed reports"
                    ' The save's message is answered but not checked; the renamed row in the table
                    ' is checked instead.
                    Answer(f, Sub() f.btnSaveAndClose.Press())
                End Sub)
            Assert.Equal("Fixed reports", F.Scalar("SELECT RowName FROM _WelmeviaUcSelectOtherReports WHERE RowID = " & id))

            ' Delete shows exactly one message, which Answer answers.
            Assert.Single(Answer(reports, Sub() reports.tolDelete.Press()))
            Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM _WelmeviaUcSelectOtherReports WHERE RowID = " & id)))
            Assert.Equal(0, reports.GridEX_FastReports.RowCount)
            AssertNoErrors()
            reports.Close()
        Finally
            list.Close()
        End Try
    End Sub
End Class
