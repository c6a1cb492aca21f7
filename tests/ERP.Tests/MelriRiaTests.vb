' Supplies helpers and test classes for the shared list-screen controls: a money box, a Farsi
' calendar and date box, three where-clause builders, a grid toolbar and a key selector. NewGrid
' binds a three-column table to a grid on a host form, and most tests build their control over
' that grid. Click raises a control's click through reflection. WhenOpen lets a test drive a modal
' form that a button press opens: a timer ticks inside the dialog's message loop while the press
' waits. The key selector tests each create their own person table in the test database, so no
' test reads another's rows.
Imports MelriRia
Imports Janus.Windows.GridEX

''' <summary>Builds a host form with a grid over a small table, as the list screens do.</summary>
Friend Module MelriRiaHost
    ''' <summary>
    ''' Each row array gives its values in column order Name, Amount, Active, so {"ali", 5D, True}
    ''' is one row. With no rows the grid is bound to an empty table that still has all three
    ''' columns, which several tests use for a grid with no current row.
    ''' </summary>
    Public Function NewGrid(ByVal host As Form, ByVal ParamArray rows()() As Object) As GridEX
        Dim dt As New DataTable
        dt.Columns.Add("Name", GetType(String))
        dt.Columns.Add("Amount", GetType(Decimal))
        dt.Columns.Add("Active", GetType(Boolean))
        For Each r In rows
            dt.Rows.Add(r)
        Next
        Dim g As New GridEX
        host.Controls.Add(g)
        g.DataSource = dt
        Return g
    End Function

    ''' <summary>Clicks a control that has no PerformClick, such as a day label.</summary>
    Public Sub Click(ByVal c As Control)
        Shows(c, c.Name)
        ' OnClick is protected, so it is found and invoked through reflection; this raises the
        ' control's Click event just as a user's click would.
        c.GetType().GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>Runs act on the first form of type T that opens, while the caller waits in ShowDialog.</summary>
    Public Function WhenOpen(Of T As Form)(ByVal act As Action(Of T)) As Timer
        ' This is a Windows Forms timer, so its ticks run on the UI thread, inside the message
        ' loop of whatever dialog is open. It polls every 100 ms because the caller is blocked in
        ' ShowDialog until the dialog closes.
        Dim tick As New Timer With {.Interval = 100}
        AddHandler tick.Tick, Sub()
                                  Dim f = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                  If f Is Nothing Then Exit Sub
                                  ' The timer stops before act runs, so act runs once only, even
                                  ' if the form stays open or act opens another dialog.
                                  tick.Stop()
                                  act(f)
                              End Sub
        tick.Start()
        ' The timer is returned so that the caller can dispose it with Using. If no form of type T
        ' ever opens, it keeps polling until it is disposed.
        Return tick
    End Function
End Module

Public Class MoneyBoxTests

    <Fact>
    Public Sub AnAmount_IsShownWithSeparatorsAndReadBack()
        Using f As New Form, m As New ucMoney
            f.Controls.Add(m)
            f.Show()
            ' 1234567 is shown as "1,234,567" with thousands separators, and Value parses that
            ' text back to the same decimal.
            m.Value = 1234567
            Assert.Equal("1,234,567", m.txtMoney.Text)
            Assert.Equal(1234567D, m.Value)
        End Using
    End Sub

    ''' <summary>
    ''' Per the data, a trailing * scales the typed number by 1000 (12 gives 12000) and a trailing /
    ''' scales it by 100 (5 gives 500). Text that is not a number reads as 0.
    ''' </summary>
    <Theory>
    <InlineData("12*", 12000)>
    <InlineData("5/", 500)>
    <InlineData("abc", 0)>
    Public Sub TypedShortcutsAndNonNumbers_AreParsed(ByVal typed As String, ByVal expected As Decimal)
        Using f As New Form, m As New ucMoney
            f.Controls.Add(m)
            f.Show()
            m.txtMoney.Text = typed
            Assert.Equal(expected, m.Value)
        End Using
    End Sub

    <Fact>
    Public Sub ClearingTheTypedAmount_RaisesValueChanged()
        Using f As New Form, m As New ucMoney
            f.Controls.Add(m)
            f.Show()
            m.txtMoney.Focus()
            m.txtMoney.Text = "1500"
            Dim changed As Integer = 0
            ' The handler is attached only after "1500" has been typed, so the count covers the
            ' clearing alone, and exactly one event is expected for it.
            AddHandler m.ValueChanged, Sub() changed += 1
            m.txtMoney.Text = ""
            Assert.Equal(0D, m.Value)
            Assert.Equal(1, changed)
        End Using
    End Sub
End Class

Public Class FarsiDateTests

    <Fact>
    Public Sub TheCalendar_OpensOnThePresetDateAndReturnsTheClickedDay()
        Using cal As New FrmFarsiCalendar
            cal.FarsiDateForSet = "1398/07/15"
            cal.Show()
            Assert.Equal("1398", cal.txtYear.Text)
            ' The month list is zero-based, so month 07 selects index 6.
            Assert.Equal(6, cal.ListBox1.SelectedIndex)
            ' 1398/07/01 is a Monday: the Saturday and Sunday cells stay empty.
            Assert.False(cal.lblDay1.Visible)
            Assert.Equal("1", cal.lblDay2.Text)
            ' The day cells are labels whose names start with lblDay. The cell is found by its
            ' text because a day's cell moves with the weekday of the month's first day.
            Dim day20 = cal.PanelBackground.Controls.OfType(Of Label)().First(Function(l) l.Name.StartsWith("lblDay") AndAlso l.Text = "20")
            Click(day20)
            Assert.Equal("1398/07/20", cal.FarsiDateForReturn)
        End Using
    End Sub

    <Fact>
    Public Sub TheCalendar_TodayButtonReturnsToday()
        Using cal As New FrmFarsiCalendar
            cal.Show()
            cal.cmdToday.Press()
            Assert.Equal(WelmeviaLibrary.FarsiDate.strFarsiDate, cal.FarsiDateForReturn)
        End Using
    End Sub

    <Fact>
    Public Sub TheDateBox_TakesTheDayPickedInTheCalendar()
        Using f As New Form, d As New ucFarsiDate
            f.Controls.Add(d)
            f.Show()
            d.Value = "1398/07/15"
            Dim changed As Integer = 0
            AddHandler d.ValueChanged, Sub() changed += 1
            ' The press blocks in the calendar's ShowDialog. The timer clicks day 3 of the preset
            ' month 1398/07, which gives 1398/07/03 and exactly one ValueChanged.
            Using WhenOpen(Of FrmFarsiCalendar)(Sub(cal) Click(cal.PanelBackground.Controls.OfType(Of Label)().First(Function(l) l.Name.StartsWith("lblDay") AndAlso l.Text = "3")))
                d.btnSelectFarsiDate.Press()
            End Using
            Assert.Equal("1398/07/03", d.Value)
            Assert.Equal(1, changed)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingTheCalendarWithoutAPick_LeavesTheDateBoxAlone()
        Using f As New Form, d As New ucFarsiDate
            f.Controls.Add(d)
            f.Show()
            d.Value = "1398/07/15"
            Dim changed As Integer = 0
            AddHandler d.ValueChanged, Sub() changed += 1
            ' Closing the calendar without clicking a day must keep 1398/07/15 and raise no
            ' ValueChanged.
            Using WhenOpen(Of FrmFarsiCalendar)(Sub(cal) cal.Close())
                d.btnSelectFarsiDate.Press()
            End Using
            Assert.Equal("1398/07/15", d.Value)
            Assert.Equal(0, changed)
        End Using
    End Sub
End Class

Public Class WhereBuilderTests

    ''' <summary>Picks a field and a condition in a ucWhereBuilder over Name, Amount, Active, types the text and searches.</summary>
    Private Function Search(ByVal field As Integer, ByVal condition As Integer, ByVal text1 As String,
                            Optional ByVal text2 As String = "", Optional ByVal check As Boolean = False,
                            Optional ByVal configure As Action(Of ucWhereBuilder) = Nothing) As String
        Using f As New Form, w As New ucWhereBuilder
            Dim g = NewGrid(f, {"ali", 5D, True})
            f.Controls.Add(w)
            w.GridEX_Source = g
            w.DefaultSearchField = ""
            w.FieldNamesCommaSeprated = ""
            If configure IsNot Nothing Then configure(w)
            f.Show()
            ' UserControl_Load is called directly, after Show, so that the combos are filled from
            ' the grid that is already bound.
            w.UserControl_Load()
            Dim got As String = Nothing
            AddHandler w.Search_Click, Sub(s) got = s
            w.cboFields.SelectedIndex = field
            If condition >= 0 Then w.cboCondition.SelectedIndex = condition
            w.txtSearch1.Text = text1
            w.txtSearch2.Text = text2
            w.chkSearch.Checked = check
            w.btnSearch.Press()
            Assert.Equal(w.WhereClause, got)
            Return got
        End Using
    End Function

    <Fact>
    Public Sub AContainsSearch_GivesTheLikeFragmentTheListScreensAppend()
        ' Field 2 with condition 2 wraps the text in % on both sides: ali becomes Name Like
        ' N'%ali%'.
        Assert.StartsWith(" and ((Name Like N'%ali%' ) ", Search(2, 2, "ali"))
    End Sub

    <Theory>
    <InlineData(0, -1, "", False, "")>
    <InlineData(3, 1, "5", False, " and (Amount > 5 ) ")>
    <InlineData(3, 0, "abc", False, " and (Amount = -1 ) ")>
    <InlineData(4, 0, "", True, " and (Active = 1 ) ")>
    Public Sub ShowAllNumbersAndFlags_GiveTheirFragments(ByVal field As Integer, ByVal condition As Integer, ByVal text1 As String, ByVal check As Boolean, ByVal expected As String)
        Assert.Equal(expected, Search(field, condition, text1, check:=check))
    End Sub

    <Fact>
    Public Sub TextConditions_QuoteTheValueAndSearchBothSpellingsOfYeAndKaf()
        ' The apostrophe is doubled, so O'علي becomes O''علي. The clause searches both the Arabic
        ' ye and kaf spelling and the Persian one, so علي also matches علی.
        Dim clause = Search(2, 3, "O'علي")
        Assert.Contains("Name Like N'O''علي' ", clause)
        Assert.Contains("Name Like N'O''علی' ", clause)
        Assert.DoesNotContain("O'ع", clause)
        Assert.Contains(" between N'a' and N'm' ", Search(2, 5, "a", "m"))
        Assert.Contains("Name Like N'ab%' ", Search(2, 1, "ab"))
        Assert.Contains("Name <> N'ab' ", Search(2, 4, "ab"))
    End Sub

    <Fact>
    Public Sub SmartSearch_NeedsEveryWordAndMatchesNothingWhenBlank()
        ' Condition 0 splits the text on spaces, skipping the empty word between the two spaces,
        ' and ANDs one Like per word after a (1=1) seed. Text that is all blanks gives (0=1),
        ' which matches no row.
        Dim clause = Search(2, 0, "ali  reza")
        Assert.StartsWith(" and ((1=1) ", clause)
        Assert.Contains(" and ((Name Like N'%ali%') ", clause)
        Assert.Contains(" and ((Name Like N'%reza%') ", clause)
        Assert.StartsWith(" and ((0=1) ", Search(2, 0, "  "))
    End Sub

    <Fact>
    Public Sub SearchingAllColumns_TakesTheGridColumnsOrTheNamedFields()
        ' Field 1 searches every column: each one is cast to NVARCHAR(2000) and ORed after a (1=0)
        ' seed. In the FromFieldNamesCommaSeprated mode the names A and B replace the grid's
        ' columns.
        Dim fromGrid = Search(1, -1, "x")
        Assert.StartsWith("and((1=0)  OR ((CAST(Name AS NVARCHAR(2000)) Like N'%x%' ) ", fromGrid)
        Assert.Contains("CAST(Amount AS NVARCHAR(2000))", fromGrid)
        Dim fromNames = Search(1, -1, "x", configure:=Sub(w)
                                                          w.SearchAllFieldsSource = ucWhereBuilder.SearchAllFieldsMode.FromFieldNamesCommaSeprated
                                                          w.FieldNamesCommaSeprated = "A,B"
                                                      End Sub)
        Assert.Contains("CAST(A AS NVARCHAR(2000))", fromNames)
        Assert.Contains("CAST(B AS NVARCHAR(2000))", fromNames)
        Assert.DoesNotContain("Name", fromNames)
    End Sub

    <Fact>
    Public Sub LeavingBetween_GivesTheSearchBoxItsOwnSizeBack()
        Using f As New Form, w As New ucWhereBuilder
            Dim g = NewGrid(f)
            f.Controls.Add(w)
            w.GridEX_Source = g
            w.DefaultSearchField = ""
            f.Show()
            ' The size is taken before the between condition shows txtSearch2 and shrinks the
            ' first box; choosing condition 0 must restore it.
            Dim size = w.txtSearch1.Size
            w.UserControl_Load()
            w.cboFields.SelectedIndex = 3
            w.cboCondition.SelectedIndex = 3
            Assert.True(w.txtSearch2.Visible)
            w.cboCondition.SelectedIndex = 0
            Assert.Equal(size, w.txtSearch1.Size)
            Assert.False(w.txtSearch2.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub TheMultiFieldBuilder_JoinsTheConditionsOfItsRows()
        Using f As New Form, w As New ucWhereBuilder2
            Dim g = NewGrid(f)
            f.Controls.Add(w)
            w.GridEX_Source = g
            f.Show()
            w.UserControl_Load()
            ' The builder has one row per grid column, here Name, Amount and Active.
            Assert.Equal(3, w.GridEX1.RowCount)
            Dim got As String = Nothing
            AddHandler w.Search_Click, Sub(s) got = s
            Dim setRow = Sub(i As Integer, condition As String, value As String)
                             ' BeginEdit and EndEdit make the grid commit the two cell values
                             ' before the search reads them.
                             With w.GridEX1.GetRow(i)
                                 .BeginEdit()
                                 .Cells("Condition").Value = condition
                                 .Cells("Value1").Value = value
                                 .EndEdit()
                             End With
                         End Sub
            setRow(0, "Contain", "O'a")
            setRow(1, "GraterThan", "3")
            setRow(2, "Contain", "x")
            w.btnSearch.Press()
            Assert.StartsWith(" and ((Name Like N'%O''a%' ) ", got)
            Assert.Contains(" and (Amount > 3 ) ", got)
            ' A text condition on a flag is not allowed: its row is cleared and adds nothing.
            Assert.DoesNotContain("Active", got)
            Assert.Equal("", w.GridEX1.GetRow(2).Cells("Condition").Value)
            ' Clearing raises Search_Click with an empty clause.
            w.btnClearSearch.Press()
            Assert.Equal("", got)
        End Using
    End Sub

    <Fact>
    Public Sub TheOneBoxBuilder_SearchesEveryVisibleColumn()
        Using f As New Form, w As New ucWhereBuilder3
            Dim g = NewGrid(f)
            ' The hidden Active column must be left out. Every visible column, Amount included, is
            ' matched with Like on the quoted text a''b.
            g.CurrentTable.Columns("Active").Visible = False
            f.Controls.Add(w)
            w.GridEX_Source = g
            f.Show()
            w.UserControl_Load()
            Dim got As String = Nothing
            AddHandler w.Search_Click, Sub(s) got = s
            w.txtSearch1.Text = "a'b"
            w.btnSearch.Press()
            Assert.StartsWith("and((1=0)  OR ((Name Like N'%a''b%' ) ", got)
            Assert.Contains(" OR ((Amount Like N'%a''b%' ) ", got)
            Assert.DoesNotContain("Active", got)
        End Using
    End Sub
End Class

Public Class GridToolBarTests

    ''' <summary>
    ''' Each toolbar event appends a tag to events, so a test can check both which events fired and
    ''' their order.
    ''' </summary>
    Private Function NewToolBar(ByVal f As Form, ByVal g As GridEX, ByVal events As List(Of String)) As ucGridToolBar
        Dim tb As New ucGridToolBar
        f.Controls.Add(tb)
        tb.Grid_EX = g
        tb.OwenerForm = f
        AddHandler tb.Add_Click, Sub() events.Add("add")
        AddHandler tb.Edit_Click, Sub() events.Add("edit")
        AddHandler tb.Delete_Click, Sub() events.Add("delete")
        AddHandler tb.View_Click, Sub() events.Add("view")
        AddHandler tb.Search_Click, Sub() events.Add("search")
        Return tb
    End Function

    <Fact>
    Public Sub TheButtons_RaiseTheirEventsToTheScreen()
        Using f As New Form
            Dim events As New List(Of String)
            Dim tb = NewToolBar(f, NewGrid(f, {"ali", 5D, True}), events)
            f.Show()
            For Each b In {tb.btnNew, tb.btnEdit, tb.btnDelete, tb.btnView, tb.btnSearch}
                b.Press()
            Next
            Assert.Equal({"add", "edit", "delete", "view", "search"}, events.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub EditDeleteAndView_WaitForARow()
        Using f As New Form
            Dim events As New List(Of String)
            ' On an empty grid only add fires, because edit, delete and view need a current row.
            ' With no grid at all, edit still raises nothing.
            Dim tb = NewToolBar(f, NewGrid(f), events)
            f.Show()
            For Each b In {tb.btnNew, tb.btnEdit, tb.btnDelete, tb.btnView}
                b.Press()
            Next
            Assert.Equal({"add"}, events.ToArray())
            tb.Grid_EX = Nothing
            tb.btnEdit.Press()
            Assert.Equal({"add"}, events.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub TheGridSettings_SwitchTheViewAndTheGroupByBox()
        Using f As New Form
            Dim g = NewGrid(f, {"ali", 5D, True})
            Dim tb = NewToolBar(f, g, New List(Of String))
            f.Show()
            tb.btnCardView.Press()
            Assert.Equal(View.CardView, g.View)
            tb.btnGridView.Press()
            Assert.Equal(View.TableView, g.View)
            tb.btnGridEXGroupByBoxVisible.Press()
            Assert.True(g.GroupByBoxVisible)
            tb.btnGridEXGroupByBoxVisible.Press()
            Assert.False(g.GroupByBoxVisible)
        End Using
    End Sub

    <Fact>
    Public Sub Exit_ClosesTheScreen()
        ' There is no Using here because Exit itself must close and dispose the form, which the
        ' assert checks.
        Dim f As New Form
        Dim tb = NewToolBar(f, NewGrid(f), New List(Of String))
        f.Show()
        tb.btnExit.Press()
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub TheChartButton_SummarisesTheTableByGroup()
        Using f As New Form
            ' Grouping by Name (index 0) with function 0, a sum, over Amount (index 1): a gives
            ' 5+2 = 7 and b gives 7, so there are two rows of 7.
            Dim g = NewGrid(f, {"a", 5D, True}, {"b", 7D, False}, {"a", 2D, False})
            Dim tb = NewToolBar(f, g, New List(Of String))
            tb.DataTableChart = CType(g.DataSource, DataTable)
            f.Show()
            tb.btnChart.Press()
            Using frm = Application.OpenForms.OfType(Of FrmSummorizeDataTable)().Single()
                frm.cboGroupByColumn.SelectedIndex = 0
                frm.cboAggregateColumn.SelectedIndex = 1
                frm.cboAggregateFunction.SelectedIndex = 0
                frm.btnOK.Press()
                Assert.Equal(2, frm.GridEX1.RowCount)
                Assert.Equal("a", frm.GridEX1.GetRow(0).Cells("GroupByColumn").Value)
                Assert.Equal(7D, CDec(frm.GridEX1.GetRow(0).Cells("AggregateColumn").Value))
                Assert.Equal(7D, CDec(frm.GridEX1.GetRow(1).Cells("AggregateColumn").Value))
                ' A sum over a text column is refused with a message and leaves the grid alone.
                frm.cboAggregateColumn.SelectedIndex = 0
                ' With Amount's index replaced by Name's, the summary is refused: exactly one
                ' message must be shown, and the grid keeps its two rows.
                Using dlg As New Dialogs(frm)
                    frm.btnOK.Press()
                    Assert.Single(dlg.Shown)
                End Using
                Assert.Equal(2, frm.GridEX1.RowCount)
            End Using
        End Using
    End Sub
End Class

Public Class KeySelectorTests
    Private ReadOnly Cn As String = Server.ConnectionString("ERPTests")

    ''' <summary>A fresh table of two people, so that each test reads its own rows.</summary>
    Private Function NewTable() As String
        ' A table name with eight random hex digits keeps each test's rows apart.
        Dim t = "T_Person" & Guid.NewGuid().ToString("N").Substring(0, 8)
        WelmeviaLibrary.WelmeviaSQL.SQL_Direct.ExecuteNonQuery_(Cn, "CREATE TABLE " & t & " (RowID BIGINT NOT NULL, PCode NVARCHAR(20), PName NVARCHAR(100))")
        WelmeviaLibrary.WelmeviaSQL.SQL_Direct.ExecuteNonQuery_(Cn, "INSERT INTO " & t & " VALUES (1, N'P1', N'علی رضایی')")
        ' This name uses the Arabic kaf and ye, so the dialog test finds it by the Persian
        ' spelling کریمی.
        WelmeviaLibrary.WelmeviaSQL.SQL_Direct.ExecuteNonQuery_(Cn, "INSERT INTO " & t & " VALUES (2, N'P2', N'مریم كريمي')")
        Return t
    End Function

    Private Function NewSelector(ByVal f As Form) As ucFKSelector
        Dim k As New ucFKSelector With {.ConnectionString = Cn, .TableName = NewTable(), .FieldId = "RowID", .FieldCode = "PCode", .FieldDesc = "PName"}
        f.Controls.Add(k)
        f.Show()
        Return k
    End Function

    <Fact>
    Public Sub TypingACode_FindsTheRow()
        Using f As New Form
            Dim k = NewSelector(f)
            ' A typed code is looked up at once. P2 gives RowID 2 and its name, an unknown code
            ' gives -1 and an empty name, and setting ID fills the code back in.
            k.txtCode.Text = "P2"
            Assert.Equal(2, k.ReturnId)
            Assert.Equal("مریم كريمي", k.txtDesc.Text)
            k.txtCode.Text = "P9"
            Assert.Equal(-1, k.ReturnId)
            Assert.Equal("", k.txtDesc.Text)
            k.ID = 1
            Assert.Equal("P1", k.txtCode.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TheSelectorDialog_FindsEitherSpellingAndReturnsTheRow()
        Using f As New Form
            Dim k = NewSelector(f)
            Dim rows As Integer = -1
            ' btnSelect blocks in the selector dialog. The timer types the Persian spelling,
            ' records the grid's row count and returns the chosen row, which must be the one
            ' person, RowID 2, code P2.
            Using WhenOpen(Of FrmForienKeySelector)(Sub(s)
                                                        s.txtSearch.Text = "کریمی"
                                                        rows = s.GridEX1.RowCount
                                                        s.btnReturn.Press()
                                                    End Sub)
                k.btnSelect.Press()
            End Using
            Assert.Equal(1, rows)
            Assert.Equal(2, k.ReturnId)
            Assert.Equal("P2", k.txtCode.Text)
        End Using
    End Sub
End Class
