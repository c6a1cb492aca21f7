' Drives the ERP's workflow screens through their own buttons, grids and selectors to check how
' workflows are defined and how processes move through the cartable. Shared helpers build a
' workflow on the 700100 list in a fixed order: the workflow first, then its nodes, then relations
' whose ends are looked up by node name. Other helpers make rows of other modules through the
' database layer, give roles the nodes they may hold, and start processes and send their steps on.
' Screen actions that raise messages or selectors run inside a Dialogs scope, and the helpers
' return its Shown list so tests compare the exact messages. The fixture's error list is cleared
' for each test and checked with AssertNoErrors, and the test that logs in as a second user brings
' the admin session back in a Finally block.
Imports ERP_Common
Imports ERP_WinFormApp
Imports Janus.Windows.GridEX
Imports F = ERP.Tests.DatabaseFixture

''' <summary>
''' The workflow jobs behind the module's licence check: 700100 workflows with their nodes,
''' relations and graph, and the cartable (902) where a process is started and carried through its
''' steps by the users whose roles hold them.
''' </summary>
Public Class WorkflowJobTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' The fixture's list, so every test of the class sees the same instance; AssertNoErrors fails
    ''' a test when anything was collected in it during that test.
    ''' </summary>
    Private ReadOnly Errors As List(Of Exception)

    Public Sub New(ByVal Fixture As MainWindowFixture)
        Errors = Fixture.Errors
        ' xUnit makes a new instance of the class for each test while the class fixture lives on,
        ' so without this clear an error left by one test would fail the next.
        Errors.Clear()
    End Sub

    ''' <summary>The main window that is up now (the second user's test brings up a new one).</summary>
    Private Shared ReadOnly Property Main As GN_FrmMainERP
        Get
            ' Read again on every use rather than kept in a field, so after DisposeMainWindow and
            ' StartAs the helpers' Dialogs scopes attach to the window that is up now.
            Return Forms.GN_FrmMainERP
        End Get
    End Property

    Private Sub AssertNoErrors()
        ' Each collected exception goes on its own line of the failure message, so a failure shows
        ' all of them at once rather than only the first.
        Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
    End Sub

    ''' <summary>Picks the row RowID in the selector's dialog, as a user does with its button.</summary>
    Private Shared Sub Pick(ByVal Dlg As Dialogs, ByVal Selector As MelriRia.ucFKSelector2, ByVal RowID As Long)
        ' The handler is registered before the button is pressed, because the selector's dialog
        ' opens during the press and has to be answered there, choosing the row and returning it.
        Dlg.Screens(GetType(MelriRia.FrmForienKeySelector)) = Sub(f)
                                                                  Dim sel = CType(f, MelriRia.FrmForienKeySelector)
                                                                  SelectRow(sel.GridEX1, "RowID", RowID)
                                                                  sel.btnReturn.Press()
                                                              End Sub
        Selector.btnSelect.Press()
        ' DoEvents lets the selector take in the returned row before ReturnId is read.
        Application.DoEvents()
        ' ReturnId is compared as a Double, hence the CDbl; a pick of RowID 7 expects 7.0.
        Assert.Equal(CDbl(RowID), Selector.ReturnId)
    End Sub

    ''' <summary>Types a workflow into the list's New screen and saves it; returns the messages shown.</summary>
    Private Shared Function NewWorkflow(ByVal List As WF_FrmSelectWorkflow, ByVal Name As String) As List(Of String)
        ' The scope is tied to Main so the save's messages are collected; an accepted save is
        ' expected to return an empty list and a refused one its error message, which callers
        ' assert.
        Using dlg As New Dialogs(Main)
            Dim frm = OpenedBy(Of WF_FrmNewWorkflow)(List.UcGridToolBar1.btnNew)
            frm.txtRowName.Text = Name
            frm.btnSaveAndClose.Press()
            Application.DoEvents()
            ' Disposed only when the save did not already close it, so a refused save leaves no
            ' stray New screen behind for the next call.
            If Not frm.IsDisposed Then frm.Dispose()
            Return dlg.Shown
        End Using
    End Function

    ''' <summary>Picks a function (-1: none) and types a node's name on the node list's New screen, and saves; returns the messages shown.</summary>
    Private Shared Function NewNode(ByVal Nodes As WF_FrmSelectWorkflowFix_Function, ByVal FixFunction As Long, ByVal Name As String) As List(Of String)
        Using dlg As New Dialogs(Main)
            Dim frm = OpenedBy(Of WF_FrmNewWorkflowFix_Function)(Nodes.UcGridToolBar1.btnNew)
            ' -1 leaves the function selector untouched, which lets a test see the screen refuse a
            ' node that has no function.
            If FixFunction <> -1 Then Pick(dlg, frm.ucfWF_Fix_Function, FixFunction)
            frm.txtRowName.Text = Name
            frm.btnSaveAndClose.Press()
            Application.DoEvents()
            If Not frm.IsDisposed Then frm.Dispose()
            Return dlg.Shown
        End Using
    End Function

    ''' <summary>
    ''' Picks the left and right nodes and, where the left node takes one (-1: none), the accept
    ''' condition on the relation list's New screen, and saves; returns the messages shown.
    ''' </summary>
    Private Shared Function NewRelation(ByVal Relations As WF_FrmSelectWorkflowRelations, ByVal Left As Long, ByVal Right As Long, ByVal Condition As Long) As List(Of String)
        Using dlg As New Dialogs(Main)
            Dim frm = OpenedBy(Of WF_FrmNewWorkflowRelations)(Relations.UcGridToolBar1.btnNew)
            ' The left node is picked first because the state of the condition's button depends on
            ' it; for example a relation leaving Check receipt must find it enabled, one leaving
            ' Receive cash disabled.
            Pick(dlg, frm.ucfWF_WorkflowFix_Function_1, Left)
            ' The condition's button is open only for a node of the Condition type.
            Assert.Equal(Condition <> -1, frm.ucfWF_Fix_AcceptCondition.btnSelect.Enabled)
            Pick(dlg, frm.ucfWF_WorkflowFix_Function_2, Right)
            ' The condition is picked last, only when one is given, after the assertion above has
            ' shown its button is open.
            If Condition <> -1 Then Pick(dlg, frm.ucfWF_Fix_AcceptCondition, Condition)
            frm.btnSaveAndClose.Press()
            Application.DoEvents()
            ' A refused save may leave the screen open, so it is disposed here when still alive.
            If Not frm.IsDisposed Then frm.Dispose()
            Return dlg.Shown
        End Using
    End Function

    ''' <summary>
    ''' Reads a node's RowID by its name inside one workflow; the node screen refuses a taken name,
    ''' so the name picks one row, and a missing name fails the cast.
    ''' </summary>
    Private Shared Function NodeID(ByVal Workflow As Long, ByVal Name As String) As Long
        Return CLng(F.Scalar("SELECT RowID FROM WF_WorkflowFix_Function WHERE WF_Workflow_ID = " & Workflow & " AND RowName = N'" & Name & "'"))
    End Function

    ''' <summary>
    ''' A workflow defined on the 700100 list's node and relation screens: its nodes (function,
    ''' name) and its relations (left, right, accept condition or -1). Returns its RowID.
    ''' </summary>
    Private Shared Function DefineWorkflow(ByVal Name As String, ByVal Nodes As Tuple(Of Long, String)(), ByVal Relations As Tuple(Of String, String, Long)()) As Long
        Dim list = OpenMenu(Of WF_FrmSelectWorkflow)(700100)
        Assert.Empty(NewWorkflow(list, Name))
        ' The new workflow is found again by its name, so each test passes a workflow name no
        ' other test uses.
        Dim wf = CLng(F.Scalar("SELECT RowID FROM WF_Workflow WHERE RowName = N'" & Name & "'"))
        ' The row must be current in the list because the node and relation buttons open their
        ' lists for the selected workflow.
        SelectRow(list.GridEX1, "RowID", wf)
        Dim nodeList = OpenedBy(Of WF_FrmSelectWorkflowFix_Function)(list.btnWF_WorkflowFix_Function)
        ' All nodes are saved before any relation, since relations refer to node RowIDs that
        ' NodeID can read only once the node rows exist.
        For Each n In Nodes
            Assert.Empty(NewNode(nodeList, n.Item1, n.Item2))
        Next
        ' The node list's count must equal the nodes given, for example 5 for CashWorkflow, so
        ' every NewNode saved a row.
        Assert.Equal(Nodes.Length, nodeList.GridEX1.RowCount)
        nodeList.Close()
        Dim relationList = OpenedBy(Of WF_FrmSelectWorkflowRelations)(list.btnWF_WorkflowRelations)
        For Each r In Relations
            ' Each relation's node names become RowIDs of this workflow; the third value must be a
            ' condition exactly when the left node takes one, or NewRelation's button check fails.
            Assert.Empty(NewRelation(relationList, NodeID(wf, r.Item1), NodeID(wf, r.Item2), r.Item3))
        Next
        ' Likewise the relation list holds one row per relation given, 5 for CashWorkflow.
        Assert.Equal(Relations.Length, relationList.GridEX1.RowCount)
        relationList.Close()
        list.Close()
        ' The caller gets the RowID to look up nodes with NodeID and to grant them to roles.
        Return wf
    End Function

    ''' <summary>
    ''' A cash receipt's workflow: Start, the receipt typed in (INSERT TR Cash Rec), its check
    ''' (SELECT TR Cash Rec, a Condition node) that leads to Done (an end node) when accepted and to
    ''' the receipt's correction (EDIT TR Cash Rec) when not, the correction going back to the check.
    ''' </summary>
    Private Shared Function CashWorkflow(ByVal Name As String) As Long
        ' Start and Done are given by their function numbers and the other three through the enum;
        ' the two relations from Check receipt carry conditions 1 and 2, the rest none, so a not
        ' accepted check goes to the correction and from there back to the check, looping until it
        ' is accepted.
        Return DefineWorkflow(Name,
            {Tuple.Create(316L, "Start"), Tuple.Create(CLng(Enums.WF_Fix_Function.INSERT_TR_Cash_Rec), "Receive cash"),
             Tuple.Create(CLng(Enums.WF_Fix_Function.SELECT_TR_Cash_Rec), "Check receipt"),
             Tuple.Create(CLng(Enums.WF_Fix_Function.EDIT_TR_Cash_Rec), "Correct receipt"), Tuple.Create(317L, "Done")},
            {Tuple.Create("Start", "Receive cash", -1L), Tuple.Create("Receive cash", "Check receipt", -1L), Tuple.Create("Check receipt", "Done", 1L),
             Tuple.Create("Check receipt", "Correct receipt", 2L), Tuple.Create("Correct receipt", "Check receipt", -1L)})
    End Function

    ''' <summary>Inserts a row of another module through the layer, as that module's screens make it, and returns its RowID.</summary>
    Private Shared Function Made(ByVal Table As String, ByVal Insert As Func(Of SqlClient.SqlTransaction, SqlClient.SqlConnection, String, Boolean)) As Long
        ' The layer's Insert_ returns only success, so a fresh identifier is stored with the row
        ' and used afterwards to read back whatever RowID the table gave it.
        Dim uid = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString()
        ' An insert that returns False fails the test, with the table's name as the message.
        F.InTransaction(Sub(tr, cn) Assert.True(Insert(tr, cn, uid), Table))
        Return ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier(Table, uid)
    End Function

    ''' <summary>An account of the chart, made the posting account of Kind of a coffer or person (as the accounting screens make them).</summary>
    Private Shared Function PostingAccount(ByVal Code As String, ByVal Owner As Long, ByVal Kind As Integer) As Long
        ' The account row is made through Made so its RowID is known for the link that follows.
        Dim id = Made("AC_AccountTree", Function(tr, cn, uid) New ERP_DatabaseLayer.Accounting.AC_AccountTree(tr, cn).Insert_(-1, -1, Code, "Account " & Code, "", uid))
        ' A second transaction links the new account to its owner and kind, as the accounting
        ' screens do.
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Accounting.AC_AccountTree_ForOtherParts(tr, cn).Insert_(Owner, Kind, id)))
        Return id
    End Function

    ''' <summary>A role with the given users, through the layer (the security jobs test the role and user screens).</summary>
    Private Shared Function NewRole(ByVal Name As String, ByVal ParamArray Users As Long()) As Long
        ' A fresh Guid is given so each role row gets its own identifier.
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Security.SC_Roles(tr, cn).Insert_(Name, "", Guid.NewGuid())))
        ' The role is read back by its name, so each test uses a role name of its own, such as
        ' Cashiers B and Cashiers C.
        Dim role = CLng(F.Scalar("SELECT RowID FROM SC_Roles WHERE RowName = N'" & Name & "'"))
        For Each u In Users
            ' Each user goes in with its own transaction; a failed link fails the test.
            F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Security.SC_UserInfoRoles(tr, cn).Insert_(role, u)))
        Next
        Return role
    End Function

    ''' <summary>On the role list's workflow-functions screen, moves the given nodes of the workflow to the role.</summary>
    Private Shared Sub GrantNodes(ByVal Role As Long, ByVal Workflow As Long, ByVal ParamArray Names As String())
        Dim roles = OpenMenu(Of SC_FrmSelectRoles)(600101)
        SelectRow(roles.GridEX1, "RowID", Role)
        ' The screen opens for the role that is current in the role list, hence the selection just
        ' before.
        Dim frm = OpenedBy(Of SC_FrmSelectRolesWorkflowFix_Function)(roles.btnSC_Roles_WF_WorkflowFix_Function)
        ' Choosing the workflow fills both grids with its nodes; DoEvents lets them reload before
        ' rows are looked up.
        frm.cboWF_Workflow.SelectedValue = Workflow
        Application.DoEvents()
        For Each n In Names
            ' GridEX1 lists the nodes not yet given and is searched by RowID, so each name goes
            ' through NodeID first.
            SelectRow(frm.GridEX1, "RowID", NodeID(Workflow, n))
            frm.btnAdd.Press()
            Application.DoEvents()
            ' The node leaves the list of those to give and shows among the role's.
            Assert.False(frm.GridEX1.Find(frm.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, NodeID(Workflow, n), -1, 1))
        Next
        ' GridEX2 lists the role's nodes of this workflow; its count equals the names given only
        ' because each test grants to a role newly made, which holds none before.
        Assert.Equal(Names.Length, frm.GridEX2.RowCount)
        frm.Close()
        roles.Close()
    End Sub

    <Fact>
    Public Sub Menu700100_Workflow_IsAdded_Edited_RefusedWithoutOrWithATakenName_AndDeleted()
        ' The list opens on its default filter; the filter combo's index is set back to 0 each
        ' time it is changed, so later steps and tests find the list as it opened.
        Dim list = OpenMenu(Of WF_FrmSelectWorkflow)(700100)
        Assert.Empty(NewWorkflow(list, "Leave request"))
        Assert.Empty(NewWorkflow(list, "Mission request"))
        ' An empty name is refused with a single error message and no row.
        Assert.Equal({"خطا: نام گردش کار را وارد کنید"}, NewWorkflow(list, ""))
        ' The name saved two lines above is refused as taken, so the name is unique among
        ' workflows.
        Assert.Equal({"خطا: نام گردش کار تکراری می باشد"}, NewWorkflow(list, "Leave request"))
        AssertNoErrors()
        Dim leave = CLng(F.Scalar("SELECT RowID FROM WF_Workflow WHERE RowName = N'Leave request'"))
        Dim mission = CLng(F.Scalar("SELECT RowID FROM WF_Workflow WHERE RowName = N'Mission request'"))
        ' Both accepted saves made a row, so the refused ones added nothing between them.
        Assert.Equal(2, CInt(F.Scalar("SELECT COUNT(*) FROM WF_Workflow WHERE RowID IN (" & leave & ", " & mission & ")")))

        Using dlg As New Dialogs(Main)
            ' Edit: the list's Edit opens the row; the name is changed and the workflow set inactive.
            SelectRow(list.GridEX1, "RowID", leave)
            Dim frm = OpenedBy(Of WF_FrmNewWorkflow)(list.UcGridToolBar1.btnEdit)
            ' The Edit screen opens with the saved name, so it loads the selected row.
            Assert.Equal("Leave request", frm.txtRowName.Text)
            frm.txtRowName.Text = "Annual leave"
            frm.chkIsActive.Checked = False
            frm.btnSaveAndClose.Press()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
            Dim row = F.Rows("SELECT RowName, IsActive, RowUpdateVersion FROM WF_Workflow WHERE RowID = " & leave).Rows(0)
            Assert.Equal("Annual leave", row("RowName"))
            Assert.False(CBool(row("IsActive")))
            ' One edit brings RowUpdateVersion to 2.
            Assert.Equal(2, CInt(row("RowUpdateVersion")))
            ' The list of active workflows leaves it out; that of the inactive ones shows it.
            Assert.False(list.GridEX1.Find(list.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, leave, -1, 1))
            ' Index 1 lists the inactive workflows, where the renamed one now appears with its new
            ' name.
            list.cboIsActive_WF_Workflow.SelectedIndex = 1
            SelectRow(list.GridEX1, "RowID", leave)
            Assert.Equal("Annual leave", list.GridEX1.CurrentRow.Cells("RowName").Value)
            list.cboIsActive_WF_Workflow.SelectedIndex = 0

            ' Delete: the question is answered yes, the count is shown.
            SelectRow(list.GridEX1, "RowID", mission)
            list.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            ' Delete asks its question first, then reports a count of 1, for the single selected
            ' row.
            Assert.Equal({"تائید حذف: آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "توجه: تعداد 1 رکورد حذف گردید "}, dlg.Shown)
        End Using
        ' The row is gone from the table as well as from the list's grid.
        Assert.Equal(0, CInt(F.Scalar("SELECT COUNT(*) FROM WF_Workflow WHERE RowID = " & mission)))
        Assert.False(list.GridEX1.Find(list.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, mission, -1, 1))

        ' Find among all workflows, and the print button's report list with the list's rows.
        list.cboIsActive_WF_Workflow.SelectedIndex = 2
        ' Field index 1 is searched for Annual; only the renamed workflow matches, so the grid
        ' holds 1 row, and it is that workflow.
        list.ucWhere1.cboFields.SelectedIndex = 1
        list.ucWhere1.txtSearch1.Text = "Annual"
        list.ucWhere1.btnSearch.Press()
        Application.DoEvents()
        Assert.Equal(1, list.GridEX1.RowCount)
        Assert.Equal(leave, CLng(list.GridEX1.GetRow(0).Cells("RowID").Value))
        ' The report table behind the print button takes the grid's captions and its one row.
        Assert.Equal("نام گردش کار", list.UcGridToolBar1.DataTableFastReport.Columns("RowName").Caption)
        Assert.Equal(1, list.UcGridToolBar1.DataTableFastReport.Rows.Count)
        list.UcGridToolBar1.btnFastReports.Press()
        Application.DoEvents()
        ' Exactly one report list opens, and it is closed at once so it does not stay among the
        ' open forms.
        Assert.Single(OpenForms(Of MelriRia.FrmTblFastReports)()).Close()
        list.cboIsActive_WF_Workflow.SelectedIndex = 0
        AssertNoErrors()
        list.Close()
    End Sub

    <Fact>
    Public Sub Menu700100_TheListShowsTheCaptionsItsCodeGives_AndNoRowID()
        Dim list = OpenMenu(Of WF_FrmSelectWorkflow)(700100)
        Assert.Empty(NewWorkflow(list, "Travel request"))
        ' Selecting by name shows the new row was loaded into the grid before its headers are
        ' read.
        SelectRow(list.GridEX1, "RowName", "Travel request")
        Dim headers = UserSteps.Headers(list.GridEX1)
        ' The first three headers appear in this order, with the captions the code gives the
        ' columns.
        Assert.Equal({"نام گردش کار", "فعال", "توضیحات"}, headers.Take(3))
        Assert.DoesNotContain("RowID", headers)
        ' Neither RowID nor the company column appears among the headers.
        Assert.DoesNotContain("GN_Company_ID", headers)
        AssertNoErrors()
        list.Close()
    End Sub

    <Fact>
    Public Sub Menu700100_NodesAndRelations_AreDefined_WithTheScreensRefusals_AndTheGraphDrawsThemFromTheStart()
        Dim wf = CashWorkflow("Cash receipt A")
        AssertNoErrors()
        ' Joining each node to its function gives the function's type, and ordering by RowID keeps
        ' the order the nodes were saved in.
        Dim rows = F.Rows("SELECT A.RowName, F.WF_Fix_FunctionType_ID FROM WF_WorkflowFix_Function A JOIN WF_Fix_Function F ON A.WF_Fix_Function_ID = F.RowID WHERE A.WF_Workflow_ID = " & wf & " ORDER BY A.RowID")
        ' Each node is compared as a name:type string, so one list checks both names and types in
        ' order.
        Assert.Equal({"Start:1", "Receive cash:33", "Check receipt:3", "Correct receipt:28", "Done:40"}, rows.Rows.Cast(Of DataRow)().Select(Function(r) r(0).ToString() & ":" & r(1).ToString()))
        ' Only the two relations that leave the check carry a condition, 1 and 2; the other three
        ' have none.
        Assert.Equal({1L, 2L}, F.Rows("SELECT WF_Fix_AcceptCondition_ID FROM WF_WorkflowRelations WHERE WF_Workflow_ID = " & wf & " AND WF_Fix_AcceptCondition_ID IS NOT NULL ORDER BY 1").Rows.Cast(Of DataRow)().Select(Function(r) CLng(r(0))))

        Dim list = OpenMenu(Of WF_FrmSelectWorkflow)(700100)
        SelectRow(list.GridEX1, "RowID", wf)
        Dim nodes = OpenedBy(Of WF_FrmSelectWorkflowFix_Function)(list.btnWF_WorkflowFix_Function)
        ' A node without a function is refused, the node-name duplicate rule is checked next
        ' against Check receipt, and the grid still holds its 5 rows.
        Assert.Equal({"خطا: کارکرد را انتخاب کنید"}, NewNode(nodes, -1, "Archive"))
        Assert.Equal({"خطا: نام نود را وارد کنید"}, NewNode(nodes, CLng(Enums.WF_Fix_Function.VIEW_TR_Cash_Rec), ""))
        Assert.Equal({"خطا: نام نود تکراری می باشد"}, NewNode(nodes, CLng(Enums.WF_Fix_Function.VIEW_TR_Cash_Rec), "Check receipt"))
        Assert.Equal(5, nodes.GridEX1.RowCount)
        nodes.Close()
        Dim relations = OpenedBy(Of WF_FrmSelectWorkflowRelations)(list.btnWF_WorkflowRelations)
        ' A relation from a node to itself is refused, then a relation that already exists, and
        ' the grid and table both still count 5.
        Assert.Equal({"خطا: این رابطه صحیح نمی باشد، نود سمت چپ و راست نمیتوانند یکی باشند"}, NewRelation(relations, NodeID(wf, "Receive cash"), NodeID(wf, "Receive cash"), -1))
        Assert.Equal({"خطا: رابطه تکراری می باشد"}, NewRelation(relations, NodeID(wf, "Receive cash"), NodeID(wf, "Check receipt"), -1))
        Assert.Equal(5, relations.GridEX1.RowCount)
        Assert.Equal(5, CInt(F.Scalar("SELECT COUNT(*) FROM WF_WorkflowRelations WHERE WF_Workflow_ID = " & wf)))
        ' Watch mode keeps the accept condition locked, also on a relation that leaves a Condition node.
        SelectRow(relations.GridEX1, "RowID", CLng(F.Scalar("SELECT RowID FROM WF_WorkflowRelations WHERE WF_Workflow_ID = " & wf & " AND WF_Fix_AcceptCondition_ID = 1")))
        Dim watch = OpenedBy(Of WF_FrmNewWorkflowRelations)(relations.UcGridToolBar1.btnView)
        Assert.False(watch.ucfWF_Fix_AcceptCondition.btnSelect.Enabled)
        watch.Close()
        relations.Close()
        AssertNoErrors()

        ' The graph starts at the Start node (level 1, drawn at x 110), the check at level 3 (x 330);
        ' a click on a node names it and lists the relations that leave it.
        Dim graph = OpenedBy(Of WF_WorkflowGraph)(list.btnWorkflowGraph)
        Assert.Equal("Cash receipt A", graph.lblWorkflowName.Text)
        Shows(graph.PictureBox1, "the graph")
        ' OnMouseClick is protected, so reflection calls it to deliver a click at a chosen point
        ' of the picture box; MouseEventArgs takes button, clicks, x, y and wheel delta.
        Dim click = GetType(PictureBox).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        click.Invoke(graph.PictureBox1, {New MouseEventArgs(MouseButtons.Left, 1, 110, 60, 0)})
        Assert.Equal("Start", graph.txtFunctionInstanceName.Text)
        Assert.Equal("Start", graph.txtFunctionTypeName.Text)
        ' One relation leaves Start, to Receive cash, so the grid holds one row.
        Assert.Equal(1, graph.GridEX1.RowCount)
        click.Invoke(graph.PictureBox1, {New MouseEventArgs(MouseButtons.Left, 1, 330, 60, 0)})
        Assert.Equal("Check receipt", graph.txtFunctionInstanceName.Text)
        Assert.Equal("SELECT TR Cash Rec", graph.txtFunctionName.Text)
        ' Two relations leave the check, to Done and to the correction, so the grid holds two.
        Assert.Equal(2, graph.GridEX1.RowCount)
        ' Refresh makes the box draw again with a node selected, before errors are checked.
        graph.PictureBox1.Refresh()
        AssertNoErrors()
        graph.Close()
        list.Close()
    End Sub

    <Fact>
    Public Sub Menu700100_ANodeIsRenamed_AndTheCorrectionsRelationsAndNodeAreDeleted()
        Dim wf = CashWorkflow("Cash receipt D")
        Dim list = OpenMenu(Of WF_FrmSelectWorkflow)(700100)
        SelectRow(list.GridEX1, "RowID", wf)
        ' The RowID is read before the rename, because NodeID looks a node up by its name and the
        ' name is about to change.
        Dim correct = NodeID(wf, "Correct receipt")
        Using dlg As New Dialogs(Main)
            Dim nodes = OpenedBy(Of WF_FrmSelectWorkflowFix_Function)(list.btnWF_WorkflowFix_Function)
            SelectRow(nodes.GridEX1, "RowID", correct)
            Dim frm = OpenedBy(Of WF_FrmNewWorkflowFix_Function)(nodes.UcGridToolBar1.btnEdit)
            Assert.Equal("Correct receipt", frm.txtRowName.Text)
            frm.txtRowName.Text = "Fix receipt"
            frm.btnSaveAndClose.Press()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
            ' The grid row is selected again by RowID so the renamed value is read from the
            ' reloaded row.
            SelectRow(nodes.GridEX1, "RowID", correct)
            Assert.Equal("Fix receipt", nodes.GridEX1.CurrentRow.Cells("RowName").Value)
            Assert.Equal("Fix receipt", F.Scalar("SELECT RowName FROM WF_WorkflowFix_Function WHERE RowID = " & correct))

            ' The two relations of the correction, selected together, go in one delete.
            Dim relations = OpenedBy(Of WF_FrmSelectWorkflowRelations)(list.btnWF_WorkflowRelations)
            ' Selection is cleared first so only the rows added below are deleted.
            relations.GridEX1.SelectedItems.Clear()
            For i = 0 To relations.GridEX1.RowCount - 1
                Dim r = relations.GridEX1.GetRow(i)
                ' A relation belongs to the correction when either end is it: Check receipt to
                ' Correct receipt and back, 2 rows, so 5 less 2 leaves 3.
                If {CLng(r.Cells("WF_WorkflowFix_Function_ID_Left").Value), CLng(r.Cells("WF_WorkflowFix_Function_ID_Right").Value)}.Contains(correct) Then relations.GridEX1.SelectedItems.Add(i)
            Next
            relations.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            Assert.Equal(3, relations.GridEX1.RowCount)
            relations.Close()
            ' The node is deleted only after its relations are gone; 5 nodes less 1 leaves 4.
            SelectRow(nodes.GridEX1, "RowID", correct)
            nodes.UcGridToolBar1.btnDelete.Press()
            Application.DoEvents()
            Assert.Equal(4, nodes.GridEX1.RowCount)
            nodes.Close()
            ' The messages come in order: question and count 2 for the relations, then question
            ' and count 1 for the node.
            Assert.Equal({"تائید حذف: آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "توجه: تعداد 2 رکورد حذف گردید ",
                          "تائید حذف: آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "توجه: تعداد 1 رکورد حذف گردید "}, dlg.Shown)
        End Using
        Assert.Equal(3L, CLng(F.Scalar("SELECT COUNT(*) FROM WF_WorkflowRelations WHERE WF_Workflow_ID = " & wf)))
        Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM WF_WorkflowFix_Function WHERE RowID = " & correct)))
        AssertNoErrors()
        list.Close()
    End Sub

    ''' <summary>The program's start as that user, with company 1 and an existing financial year.</summary>
    Private Shared Sub StartAs(ByVal User As String, ByVal Password As String, ByVal Year As Long)
        ' No main window exists yet at login, so the scope is made without one.
        Using dlg As New Dialogs()
            LogIn(User, Password)
            Dim sel = Forms.GN_FrmCompanySelect
            ' Find makes company 1 and the given year current in the two grids before the login
            ' button is pressed.
            Assert.True(sel.GridEX1.Find(sel.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, 1L, -1, 1))
            Assert.True(sel.GridEX2.Find(sel.GridEX2.CurrentTable.Columns("RowID"), ConditionOperator.Equal, Year, -1, 1))
            sel.btnLogin.Press()
            Application.DoEvents()
            ' A login that raises any message fails here.
            Assert.Empty(dlg.Shown)
        End Using
    End Sub

    ''' <summary>
    ''' From the cartable's start button: picks the workflow's start relation and the receiver of
    ''' its first step, types a note and starts the process; returns the process's RowID.
    ''' </summary>
    Private Shared Function StartProcess(ByVal Cartable As WF_FrmCartable, ByVal Workflow As Long, ByVal Receiver As Long, ByVal Note As String) As Long
        Dim start = OpenedBy(Of WF_FrmStartNewProcess)(Cartable.btnStartProcess)
        ' Each row of GridEX1 is a workflow's start relation, and its left node must be named
        ' Start.
        SelectRow(start.GridEX1, "WF_Workflow_ID", Workflow)
        Assert.Equal("Start", start.GridEX1.CurrentRow.Cells("WF_WorkflowFix_Function_ID_Left_N").Value)
        ' The start screen's graph button draws the chosen workflow under its name.
        Dim graph = OpenedBy(Of WF_WorkflowGraph)(start.btnWorkflowGraph)
        ' The graph takes its title from the workflow's row, so the label matches its RowName.
        Assert.Equal(F.Scalar("SELECT RowName FROM WF_Workflow WHERE RowID = " & Workflow), graph.lblWorkflowName.Text)
        graph.Close()
        ' The receiver is the row of GridEX2 whose user is the given one.
        SelectRow(start.GridEX2, "SC_UserInfo_ID_To", Receiver)
        start.txtRowDesc.Text = Note
        Using dlg As New Dialogs(Main)
            start.btnSave.Press()
            Application.DoEvents()
            Assert.Equal({"ایجاد گردش کار جدید: آیا گردش کار انتخاب شده آغاز گردد", "توجه: گردش کار انتخاب شده با موفقیت آغاز شد"}, dlg.Shown)
        End Using
        start.Close()
        ' Fill_Grid reloads the cartable so the new step is there for StepsOf.
        Cartable.Fill_Grid()
        ' The highest process RowID of the workflow is taken as the process just started.
        Return CLng(F.Scalar("SELECT MAX(RowID) FROM WF_Process WHERE WF_Workflow_ID = " & Workflow))
    End Function

    ''' <summary>Sends the cartable's current step on to the next step's receiver (GridEX2's row of that user) with a note; returns the messages shown.</summary>
    Private Shared Function SendOn(ByVal Cartable As WF_FrmCartable, ByVal Receiver As Object, ByVal Note As String) As List(Of String)
        ' Nothing keeps GridEX2's current row, which callers use when only one way on is left, as
        ' toward Done.
        If Receiver IsNot Nothing Then SelectRow(Cartable.GridEX2, "SC_UserInfo_ID_To", Receiver)
        Cartable.txtRowDesc.Text = Note
        Using dlg As New Dialogs(Main)
            Cartable.btnSave.Press()
            Application.DoEvents()
            Return dlg.Shown
        End Using
    End Function

    ''' <summary>The cartable's rows of the process, as GridEX1 shows them.</summary>
    Private Shared Function StepsOf(ByVal Cartable As WF_FrmCartable, ByVal Process As Long) As List(Of GridEXRow)
        ' GridEX1 can hold steps of other processes, so rows are kept only when their
        ' WF_Process_ID is the given one.
        Return Enumerable.Range(0, Cartable.GridEX1.RowCount).Select(Function(i) Cartable.GridEX1.GetRow(i)).Where(Function(r) CLng(r.Cells("WF_Process_ID").Value) = Process).ToList()
    End Function

    <Fact>
    Public Sub Cartable_AProcessIsStarted_ItsReceiptTypedIn_SentToTheAuditor_WhoAcceptsIt_AndItEnds()
        Dim wf = CashWorkflow("Cash receipt B")
        ' The admin's user and year are kept to log the admin back in at the end.
        Dim admin = PublicVariables.CurrentUserInfo_.RowID
        Dim year = PublicVariables.CurrentFinancialYearInfo_.RowID
        ' A second user, the auditor, is inserted through the layer with login reza and password
        ' pw.
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Security.SC_UserInfo(tr, cn).Insert_("Reza Ahmadi", "reza", "pw", "", False, Guid.NewGuid())))
        Dim reza = CLng(F.Scalar("SELECT RowID FROM SC_UserInfo WHERE UserLoginName = 'reza'"))
        ' The cashier role holds Start, the receipt and its correction, and the auditor role only
        ' the check, so the check can be sent only to the auditor.
        GrantNodes(NewRole("Cashiers B", admin), wf, "Start", "Receive cash", "Correct receipt")
        GrantNodes(NewRole("Auditors B", reza), wf, "Check receipt")
        Dim person = Made("GN_Person", Function(tr, cn, uid) New ERP_DatabaseLayer.General.GN_Person(tr, cn).Insert_(Enums.GN_Fix_PersonOrCompany.شخص, "7001", "Ali", "Karimi", "", Enums.AC_Fix_RemainedType.None, 0, "", -1, uid))
        Dim coffer = Made("TR_Coffer", Function(tr, cn, uid) New ERP_DatabaseLayer.Treasury.TR_Coffer(tr, cn).Insert_("Main box", 1, 0D, "", uid))
        ' The receipt posts its accounting document to the coffer's and the person's accounts.
        Dim cashAccount = PostingAccount("1101", coffer, Enums.GN_Fix_AC_AccountTreeType.Machin_Cash)
        Dim receivable = PostingAccount("2101", person, Enums.GN_Fix_AC_AccountTreeType.AccountsReceivable)

        ' The cashier starts a process; the first step (the receipt) is his.
        Dim cartable = OpenMenu(Of WF_FrmCartable)(902)
        Dim process = StartProcess(cartable, wf, admin, "March receipts")
        AssertNoErrors()
        ' Starting makes exactly two steps: the start step and the first waiting one, read in
        ' RowID order.
        Dim steps = F.Rows("SELECT RowID, WF_Fix_ProcessStepStatus_ID, WF_Fix_ProcessStepResult_ID, SC_UserInfo_ID_Reciver, RowDesc FROM WF_ProcessStep WHERE WF_Process_ID = " & process & " ORDER BY RowID").Rows
        Assert.Equal(2, steps.Count)
        Assert.Equal({2L, 65L}, {CLng(steps(0)(1)), CLng(steps(0)(2))})
        ' The waiting step has status 1, is the admin's and carries the note typed on the start
        ' screen.
        Assert.Equal({1L, admin}, {CLng(steps(1)(1)), CLng(steps(1)(3))})
        Assert.Equal("March receipts", steps(1)("RowDesc"))
        Dim first = CLng(steps(1)("RowID"))
        ' Only the waiting step is in the cashier's cartable, not the start step.
        Dim row = Assert.Single(StepsOf(cartable, process))
        Assert.Equal(first, CLng(row.Cells("RowID").Value))
        Assert.Equal("Receive cash", row.Cells("WF_WorkflowFix_Function_N_Current").Value)
        cartable.GridEX1.MoveTo(row)
        Application.DoEvents()
        ' MoveTo makes the step current; DoEvents lets the cartable show its buttons, among them
        ' btnNotDo.
        Assert.True(cartable.btnNotDo.Visible)

        ' Its work: the cash receipt screen that the step opens, saved with the receipt.
        Dim cash = OpenedBy(Of TR_FrmNewCash)(cartable.btnDoWork)
        Using dlg As New Dialogs(Main)
            ' The coffer goes through its selector, while the person's ID is set on its control
            ' directly.
            Pick(dlg, cash.ucfTR_Coffer, coffer)
            cash.ucfGN_Person.ID = person
            cash.txtDocNo.Text = "1"
            cash.ucFDate.Value = "1404/02/15"
            cash.ucTot.Value = 500000D
            cash.btnSaveAndClose.Press()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
        End Using
        AssertNoErrors()
        Dim receipt = CLng(F.Scalar("SELECT RowID FROM TR_Cash WHERE GN_Person_ID = " & person & " AND Tot = 500000"))
        ' The receipt of 500000 posts two articles: 500000 in BedTot on the coffer's account and
        ' 500000 in BesTot on the person's, ordered by AutoDoc_Recognition, as
        ' account:BedTot/BesTot strings.
        Assert.Equal({cashAccount & ":500000/0", receivable & ":0/500000"}, F.Rows("SELECT AC_AccountTree_ID, BedTot, BesTot FROM AC_DocD WHERE AC_Fix_AutoDoc_ID = " & CLng(Enums.AC_Fix_AutoDoc.TR_Cash_1) & " AND AutoDocID = " & receipt & " ORDER BY AutoDoc_Recognition").Rows.Cast(Of DataRow)().Select(Function(r) CLng(r(0)) & ":" & CDec(r(1)).ToString("0") & "/" & CDec(r(2)).ToString("0")))
        ' The step now holds the receipt's RowID and the result Completed_OK.
        Assert.Equal({receipt, CLng(Enums.WF_Fix_ProcessStepResult.Completed_OK)}, F.Rows("SELECT RecordRowID, WF_Fix_ProcessStepResult_ID FROM WF_ProcessStep WHERE RowID = " & first).Rows(0).ItemArray.Select(Function(v) CLng(v)))
        SelectRow(cartable.GridEX1, "RowID", first)
        ' Once done, the step no longer offers btnNotDo.
        Assert.False(cartable.btnNotDo.Visible)
        ' The next step: the check, whose role holds the auditor.
        Assert.Equal(1, cartable.GridEX2.RowCount)
        Assert.Equal("Check receipt", cartable.GridEX2.GetRow(0).Cells("WF_WorkflowFix_Function_ID_Right_N_To").Value)
        Assert.Equal({"ارسال کار به نفر بعدی: آیا کار انتخاب شده به نفر بعدی ارسال گردد", "توجه: کار انتخاب شده با موفقیت به نفر بعدی ارسال شد"}, SendOn(cartable, reza, "Please check"))
        ' The new step belongs to the auditor, so nothing of the process is left in the admin's
        ' cartable.
        Assert.Empty(StepsOf(cartable, process))
        Dim sent = F.Rows("SELECT RowID, WF_Fix_ProcessStepStatus_ID, SC_UserInfo_ID_Reciver, RecordRowID, WF_ProcessStep_ID_Previous FROM WF_ProcessStep WHERE WF_Process_ID = " & process & " AND RowID > " & first).Rows
        ' Skip(1) drops the RowID; the new step has status 1, the auditor as receiver, the same
        ' receipt and the first step as its previous.
        Assert.Equal({1L, reza, receipt, first}, Assert.Single(sent.Cast(Of DataRow)()).ItemArray.Skip(1).Select(Function(v) CLng(v)))
        ' The step that was sent on now has status 2, like the start step.
        Assert.Equal(2L, CLng(F.Scalar("SELECT WF_Fix_ProcessStepStatus_ID FROM WF_ProcessStep WHERE RowID = " & first)))
        AssertNoErrors()

        ' The auditor logs in: the step is in his cartable with the receipt; he accepts it, and the
        ' only way on is the end, where the process closes.
        DisposeMainWindow()
        Try
            StartAs("reza", "pw", year)
            cartable = OpenMenu(Of WF_FrmCartable)(902)
            row = Assert.Single(StepsOf(cartable, process))
            Assert.Equal("Check receipt", row.Cells("WF_WorkflowFix_Function_N_Current").Value)
            Assert.Equal("Please check", row.Cells("RowDesc").Value)
            ' The cartable shows the sender's RowName; the lookup turns it back into the login
            ' name admin.
            Assert.Equal("admin", F.Scalar("SELECT UserLoginName FROM SC_UserInfo WHERE RowName = N'" & row.Cells("SC_UserInfo_N_Previous").Value.ToString() & "'"))
            Assert.Equal(receipt, CLng(row.Cells("RecordRowID").Value))
            cartable.GridEX1.MoveTo(row)
            Application.DoEvents()
            ' A check step offers both accept and not accept.
            Assert.True(cartable.btnAccepted.Visible AndAlso cartable.btnNotAccepted.Visible)
            ' His work: the receipt picked on the cash receipts' list that the step opens.
            Using dlg As New Dialogs(Main)
                dlg.Screens(GetType(TR_FrmReturnCash)) = Sub(f)
                                                             Dim sel = CType(f, TR_FrmReturnCash)
                                                             ' It lists today's receipts; the auditor searches from the receipt's day.
                                                             sel.UcFarsiDate1.Value = "1404/02/15"
                                                             sel.ucWhere1.btnSearch.Press()
                                                             SelectRow(sel.GridEX1, "RowID", receipt)
                                                             sel.btnSelect.Press()
                                                         End Sub
                cartable.btnDoWork.Press()
                Application.DoEvents()
                Assert.Empty(dlg.Screens)
                Assert.Empty(dlg.Shown)
            End Using
            ' Picking the receipt sets the auditor's step to Register.
            Assert.Equal(CLng(Enums.WF_Fix_ProcessStepResult.Register), CLng(F.Scalar("SELECT WF_Fix_ProcessStepResult_ID FROM WF_ProcessStep WHERE WF_Process_ID = " & process & " AND SC_UserInfo_ID_Reciver = " & reza)))
            SelectRow(cartable.GridEX1, "WF_Process_ID", process)
            ' Until he decides, no relation leaves the check.
            Assert.Equal(0, cartable.GridEX2.RowCount)
            Using dlg As New Dialogs(Main)
                cartable.btnAccepted.Press()
                Application.DoEvents()
                Assert.Equal({"توجه: کار پذیرفته شد"}, dlg.Shown)
            End Using
            SelectRow(cartable.GridEX1, "WF_Process_ID", process)
            ' After accepting, the one way offered is the relation with condition 1, to Done.
            Assert.Equal("Done", Assert.Single(Enumerable.Range(0, cartable.GridEX2.RowCount).Select(Function(i) cartable.GridEX2.GetRow(i).Cells("WF_WorkflowFix_Function_ID_Right_N_To").Value)))
            ' Nothing is passed because only one receiver row exists.
            Assert.Equal({"ارسال کار به نفر بعدی: آیا کار انتخاب شده به نفر بعدی ارسال گردد", "توجه: کار انتخاب شده با موفقیت به نفر بعدی ارسال شد"}, SendOn(cartable, Nothing, "Accepted"))
            Assert.Empty(StepsOf(cartable, process))
            ' Reaching Done completes the process, and no step is left with status 1.
            Assert.Equal(CLng(Enums.WF_Fix_ProcessStatus.Completed), CLng(F.Scalar("SELECT WF_Fix_ProcessStatus_ID FROM WF_Process WHERE RowID = " & process)))
            Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM WF_ProcessStep WHERE WF_Process_ID = " & process & " AND WF_Fix_ProcessStepStatus_ID = 1")))
            AssertNoErrors()
        Finally
            ' Runs even when an assertion failed, so later tests start again with the admin's main
            ' window.
            DisposeMainWindow()
            StartAs("admin", "admin", year)
        End Try
    End Sub

    <Fact>
    Public Sub Cartable_ADeleteStepDeletesAPostedCashReceipt_AndItsArticlesLeaveTheAccountingDocument()
        ' Three nodes and no end node: the delete step is the last one.
        Dim wf = DefineWorkflow("Cash receipt E",
            {Tuple.Create(316L, "Start"), Tuple.Create(CLng(Enums.WF_Fix_Function.INSERT_TR_Cash_Rec), "Receive cash"),
             Tuple.Create(CLng(Enums.WF_Fix_Function.TR_Cash_Rec), "Delete receipt")},
            {Tuple.Create("Start", "Receive cash", -1L), Tuple.Create("Receive cash", "Delete receipt", -1L)})
        Dim admin = PublicVariables.CurrentUserInfo_.RowID
        ' One role holds all three nodes, so the admin does every step himself.
        GrantNodes(NewRole("Cashiers E", admin), wf, "Start", "Receive cash", "Delete receipt")
        Dim person = Made("GN_Person", Function(tr, cn, uid) New ERP_DatabaseLayer.General.GN_Person(tr, cn).Insert_(Enums.GN_Fix_PersonOrCompany.شخص, "7005", "Sara", "Amini", "", Enums.AC_Fix_RemainedType.None, 0, "", -1, uid))
        Dim coffer = Made("TR_Coffer", Function(tr, cn, uid) New ERP_DatabaseLayer.Treasury.TR_Coffer(tr, cn).Insert_("Box E", 1, 0D, "", uid))
        PostingAccount("1105", coffer, Enums.GN_Fix_AC_AccountTreeType.Machin_Cash)
        PostingAccount("2105", person, Enums.GN_Fix_AC_AccountTreeType.AccountsReceivable)
        Dim cartable = OpenMenu(Of WF_FrmCartable)(902)
        Dim process = StartProcess(cartable, wf, admin, "Wrong receipt")
        cartable.GridEX1.MoveTo(Assert.Single(StepsOf(cartable, process)))
        Dim cash = OpenedBy(Of TR_FrmNewCash)(cartable.btnDoWork)
        Using dlg As New Dialogs(Main)
            Pick(dlg, cash.ucfTR_Coffer, coffer)
            cash.ucfGN_Person.ID = person
            cash.txtDocNo.Text = "5"
            cash.ucFDate.Value = "1404/02/25"
            cash.ucTot.Value = 70000D
            cash.btnSaveAndClose.Press()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
        End Using
        Dim receipt = CLng(F.Scalar("SELECT RowID FROM TR_Cash WHERE GN_Person_ID = " & person))
        ' The query counts the receipt's articles by its auto document kind and RowID; it is kept
        ' to be run again after the delete.
        Dim articles = "SELECT COUNT(*) FROM AC_DocD WHERE AC_Fix_AutoDoc_ID = " & CLng(Enums.AC_Fix_AutoDoc.TR_Cash_1) & " AND AutoDocID = " & receipt
        Assert.Equal(2L, CLng(F.Scalar(articles)))
        SelectRow(cartable.GridEX1, "WF_Process_ID", process)
        ' Two messages mean the send was asked and carried out.
        Assert.Equal(2, SendOn(cartable, admin, "Delete it").Count)

        ' The delete step holds the receipt; its button deletes it with its articles.
        Dim deleteStep = CLng(Assert.Single(StepsOf(cartable, process)).Cells("RowID").Value)
        SelectRow(cartable.GridEX1, "RowID", deleteStep)
        Using dlg As New Dialogs(Main)
            cartable.btnDeleteRecord.Press()
            Application.DoEvents()
            Assert.Equal({"توجه: رکورد گزینش شده با موفقیت حذف گردید"}, dlg.Shown)
        End Using
        ' Deleting takes the receipt's row and its two articles, and the step's result becomes
        ' Deleted.
        Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM TR_Cash WHERE RowID = " & receipt)))
        Assert.Equal(0L, CLng(F.Scalar(articles)))
        Assert.Equal(CLng(Enums.WF_Fix_ProcessStepResult.Deleted), CLng(F.Scalar("SELECT WF_Fix_ProcessStepResult_ID FROM WF_ProcessStep WHERE RowID = " & deleteStep)))
        AssertNoErrors()
        cartable.Close()
    End Sub

    ''' <summary>
    ''' A workflow Start → Insert → Delete of a cheque: the insert step's screen (T), typed by Type
    ''' and saved, posts two articles to the given accounts; the delete step's حذف رکورد deletes
    ''' the cheque (Table's row) and its articles.
    ''' </summary>
    Private Shared Sub DeleteStepTakesTheArticles(Of T As Form)(ByVal Name As String, ByVal Insert As Enums.WF_Fix_Function, ByVal Delete As Enums.WF_Fix_Function, ByVal Type As Action(Of T), ByVal Table As String, ByVal Accounts As Long())
        ' The workflow's name also names the role and the process's note, so each caller passes a
        ' name of its own.
        Dim wf = DefineWorkflow(Name, {Tuple.Create(316L, "Start"), Tuple.Create(CLng(Insert), "Insert"), Tuple.Create(CLng(Delete), "Delete")},
                                {Tuple.Create("Start", "Insert", -1L), Tuple.Create("Insert", "Delete", -1L)})
        Dim admin = PublicVariables.CurrentUserInfo_.RowID
        GrantNodes(NewRole(Name, admin), wf, "Start", "Insert", "Delete")
        Dim cartable = OpenMenu(Of WF_FrmCartable)(902)
        Dim process = StartProcess(cartable, wf, admin, Name)
        cartable.GridEX1.MoveTo(Assert.Single(StepsOf(cartable, process)))
        ' The screen the insert step opens must be of type T, which Type then fills in.
        Dim frm = OpenedBy(Of T)(cartable.btnDoWork)
        Using dlg As New Dialogs(Main)
            Type(frm)
            ' The button is found by name through nested containers, and Single requires exactly
            ' one such button.
            CType(frm.Controls.Find("btnSaveAndClose", True).Single(), Button).Press()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
        End Using
        ' Articles are counted by the given accounts, which each test makes newly, so only this
        ' cheque's posting reaches them; two are expected.
        Dim articles = "SELECT COUNT(*) FROM AC_DocD WHERE AC_AccountTree_ID IN (" & String.Join(",", Accounts) & ")"
        Assert.Equal(2L, CLng(F.Scalar(articles)))
        SelectRow(cartable.GridEX1, "WF_Process_ID", process)
        ' Two messages mean the send was asked and carried out.
        Assert.Equal(2, SendOn(cartable, admin, "Delete it").Count)
        Dim deleteStep = Assert.Single(StepsOf(cartable, process))
        ' The delete step's RecordRowID is the cheque's row in Table, used below to see it gone.
        Dim cheque = CLng(deleteStep.Cells("RecordRowID").Value)
        SelectRow(cartable.GridEX1, "RowID", deleteStep.Cells("RowID").Value)
        Using dlg As New Dialogs(Main)
            cartable.btnDeleteRecord.Press()
            Application.DoEvents()
            Assert.Equal({"توجه: رکورد گزینش شده با موفقیت حذف گردید"}, dlg.Shown)
        End Using
        ' Both the cheque's row and its articles must be gone after the delete.
        Assert.Equal(0L, CLng(F.Scalar("SELECT COUNT(*) FROM " & Table & " WHERE RowID = " & cheque)))
        Assert.Equal(0L, CLng(F.Scalar(articles)))
        cartable.Close()
    End Sub

    <Fact>
    Public Sub Cartable_ADeleteStepDeletesAPaidCheque_AndItsArticles()
        Dim bank = Made("TR_BankAccount", Function(tr, cn, uid) New ERP_DatabaseLayer.Treasury.TR_BankAccount(tr, cn).Insert_("3001", "Bank P", Enums.AC_Fix_RemainedType.None, 0, "", uid))
        Dim book = Made("TR_ChequeBook", Function(tr, cn, uid) New ERP_DatabaseLayer.Treasury.TR_ChequeBook(tr, cn).Insert_(bank, "Book P", 5001, "X", 1, "", uid))
        ' The book gets one page, numbered 5001, which the cheque screen below picks.
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Treasury.TR_ChequeBookPage(tr, cn).Insert_(book, 5001)))
        ' A detail row more than headers, as a cheque's later operations leave: the cheque's detail RowID, which its posting is keyed by, is not its header's.
        F.Scalar("INSERT INTO TR_ChequePayD (Tot) VALUES (0)")
        Dim person = Made("GN_Person", Function(tr, cn, uid) New ERP_DatabaseLayer.General.GN_Person(tr, cn).Insert_(Enums.GN_Fix_PersonOrCompany.شخص, "7006", "Nima", "Rahimi", "", Enums.AC_Fix_RemainedType.None, 0, "", -1, uid))
        Dim coffer = Made("TR_Coffer", Function(tr, cn, uid) New ERP_DatabaseLayer.Treasury.TR_Coffer(tr, cn).Insert_("Box P", 1, 0D, "", uid))
        ' The bank account is the first account's owner and the person the second's; they are the
        ' accounts whose articles are counted.
        Dim accounts = {PostingAccount("1106", bank, 2), PostingAccount("2106", person, Enums.GN_Fix_AC_AccountTreeType.AccountPayable)}
        DeleteStepTakesTheArticles(Of TR_FrmNewChequePayH)("Paid cheque", Enums.WF_Fix_Function.INSERT_TR_ChequePayH, Enums.WF_Fix_Function.TR_ChequePayH,
            Sub(frm)
                ' The cheque is typed in as the screen asks, its page chosen by the RowID of the
                ' book's one page.
                frm.cboTR_Fix_ChequeType.SelectedValue = CLng(Enums.TR_Fix_ChequeType.Pecuniary)
                frm.ucfTR_Coffer.ID = coffer
                frm.ucfTR_BankAccount.ID = bank
                frm.ucfTR_ChequeBook.ID = book
                frm.cboTR_ChequeBookPage_ID.SelectedValue = CLng(F.Scalar("SELECT RowID FROM TR_ChequeBookPage WHERE TR_ChequeBook_ID = " & book))
                frm.ucfGN_Person.ID = person
                frm.ucFDate1.Value = "1404/02/26"
                frm.ucFDate2.Value = "1404/04/10"
                frm.ucTot.Value = 2500000D
            End Sub, "TR_ChequePayH", accounts)
        AssertNoErrors()
    End Sub

    <Fact>
    Public Sub Cartable_ADeleteStepDeletesAReceivedCheque_AndItsArticles()
        Dim person = Made("GN_Person", Function(tr, cn, uid) New ERP_DatabaseLayer.General.GN_Person(tr, cn).Insert_(Enums.GN_Fix_PersonOrCompany.شخص, "7007", "Leila", "Navabi", "", Enums.AC_Fix_RemainedType.None, 0, "", -1, uid))
        Dim coffer = Made("TR_Coffer", Function(tr, cn, uid) New ERP_DatabaseLayer.Treasury.TR_Coffer(tr, cn).Insert_("Box R", 1, 0D, "", uid))
        ' The coffer and the person own the two accounts the received cheque posts to.
        Dim accounts = {PostingAccount("1107", coffer, 6), PostingAccount("2107", person, Enums.GN_Fix_AC_AccountTreeType.AccountsReceivable)}
        DeleteStepTakesTheArticles(Of TR_FrmNewChequeRecH)("Received cheque", Enums.WF_Fix_Function.INSERT_TR_ChequeRecH, Enums.WF_Fix_Function.TR_ChequeRecH,
            Sub(frm)
                frm.cboTR_Fix_ChequeType.SelectedValue = CLng(Enums.TR_Fix_ChequeType.Pecuniary)
                frm.ucfTR_Coffer.ID = coffer
                frm.ucfGN_Person.ID = person
                frm.txtBankName.Text = "Mellat"
                frm.txtShobeName.Text = "Central"
                frm.txtBankAccountNo.Text = "55-7"
                frm.txtSerial.Text = "7007"
                frm.ucFDate1.Value = "1404/02/26"
                frm.ucFDate2.Value = "1404/04/20"
                frm.ucTot.Value = 1800000D
            End Sub, "TR_ChequeRecH", accounts)
        AssertNoErrors()
    End Sub

    <Fact>
    Public Sub Cartable_OpensFromTheMainWindowsMenu_AsOneScreenInTheMainWindow()
        ' The menu item is in the unlicensed edition; the toolbar button is the module's and stays
        ' hidden behind its check. A second click brings the same screen forward.
        Assert.True(Main.mnuWF_FrmCartable.Visible)
        Assert.False(Main.tolCartable.Visible)
        Main.mnuWF_FrmCartable.Press()
        Application.DoEvents()
        ' The menu opens exactly one cartable, as a child of the main window.
        Dim frm = Assert.Single(OpenForms(Of WF_FrmCartable)())
        Assert.Same(Main, frm.MdiParent)
        Main.mnuWF_FrmCartable.Press()
        Application.DoEvents()
        ' The second press leaves that same one form, not a second.
        Assert.Same(frm, Assert.Single(OpenForms(Of WF_FrmCartable)()))
        AssertNoErrors()
        frm.Close()
    End Sub

    <Fact>
    Public Sub Cartable_RefusesToSendUndoneWork_AndANotAcceptedCheckGoesToTheCorrection()
        Dim wf = CashWorkflow("Cash receipt C")
        Dim admin = PublicVariables.CurrentUserInfo_.RowID
        ' One role holds every node but Done, so the admin takes each step himself.
        GrantNodes(NewRole("Cashiers C", admin), wf, "Start", "Receive cash", "Check receipt", "Correct receipt")
        Dim cartable = OpenMenu(Of WF_FrmCartable)(902)
        Dim process = StartProcess(cartable, wf, admin, "April receipts")
        Dim first = CLng(Assert.Single(StepsOf(cartable, process)).Cells("RowID").Value)
        SelectRow(cartable.GridEX1, "RowID", first)

        ' Work not done is not sent on; the receiver may mark it not done, and then send it.
        Assert.Equal({"خطا: کار انجام نشده است ، امکان ارسال به نفر بعدی وجود ندارد"}, SendOn(cartable, admin, ""))
        ' The refusal made no step: the process still has its two first ones.
        Assert.Equal(2L, CLng(F.Scalar("SELECT COUNT(*) FROM WF_ProcessStep WHERE WF_Process_ID = " & process)))
        Using dlg As New Dialogs(Main)
            cartable.btnNotDo.Press()
            Application.DoEvents()
            Assert.Equal({"توجه: وضعیت کار به انجام نشد ، بروز رسانی گردید"}, dlg.Shown)
        End Using
        ' Not done is stored as the step's result NotDo.
        Assert.Equal(CLng(Enums.WF_Fix_ProcessStepResult.NotDo), CLng(F.Scalar("SELECT WF_Fix_ProcessStepResult_ID FROM WF_ProcessStep WHERE RowID = " & first)))
        SelectRow(cartable.GridEX1, "RowID", first)
        ' With a result set, the step can be sent on; two messages mean it went.
        Assert.Equal(2, SendOn(cartable, admin, "").Count)

        ' Not accepted: the only way on is the correction, and the process stays open.
        Dim check = CLng(Assert.Single(StepsOf(cartable, process)).Cells("RowID").Value)
        SelectRow(cartable.GridEX1, "RowID", check)
        Using dlg As New Dialogs(Main)
            cartable.btnNotAccepted.Press()
            Application.DoEvents()
            Assert.Equal({"توجه: کار رد شد"}, dlg.Shown)
        End Using
        SelectRow(cartable.GridEX1, "RowID", check)
        ' After not accepting, the one way offered is the relation with condition 2, to the
        ' correction.
        Assert.Equal("Correct receipt", Assert.Single(Enumerable.Range(0, cartable.GridEX2.RowCount).Select(Function(i) cartable.GridEX2.GetRow(i).Cells("WF_WorkflowFix_Function_ID_Right_N_To").Value)))
        Assert.Equal(2, SendOn(cartable, admin, "Sum is wrong").Count)
        Dim row = Assert.Single(StepsOf(cartable, process))
        Assert.Equal("Correct receipt", row.Cells("WF_WorkflowFix_Function_N_Current").Value)
        ' The new step records the check's result, IsNotAccepted, as its previous result.
        Assert.Equal(CLng(Enums.WF_Fix_ProcessStepResult.IsNotAccepted), CLng(row.Cells("WF_Fix_ProcessStepResult_ID_Previous").Value))
        ' The process stays in progress, as it has not reached Done.
        Assert.Equal(CLng(Enums.WF_Fix_ProcessStatus.InProgress), CLng(F.Scalar("SELECT WF_Fix_ProcessStatus_ID FROM WF_Process WHERE RowID = " & process)))
        AssertNoErrors()
        cartable.Close()
    End Sub

    <Fact>
    Public Sub Cartable_AViewStepIsMarkedSeenAndSentToTheEnd_ItsGraphOpens_AndATakenBackStartNodeIsNoLongerOffered()
        Dim wf = DefineWorkflow("Receipt notice",
            {Tuple.Create(316L, "Start"), Tuple.Create(CLng(Enums.WF_Fix_Function.VIEW_TR_Cash_Rec), "See receipt"), Tuple.Create(317L, "Done")},
            {Tuple.Create("Start", "See receipt", -1L), Tuple.Create("See receipt", "Done", -1L)})
        Dim admin = PublicVariables.CurrentUserInfo_.RowID
        Dim readers = NewRole("Readers", admin)
        GrantNodes(readers, wf, "Start", "See receipt")
        Dim cartable = OpenMenu(Of WF_FrmCartable)(902)
        Dim process = StartProcess(cartable, wf, admin, "For your eyes")
        Dim row = Assert.Single(StepsOf(cartable, process))
        cartable.GridEX1.MoveTo(row)
        Application.DoEvents()
        ' A view step offers only the seen button, neither not done nor accept.
        Assert.True(cartable.btnViewed.Visible)
        Assert.False(cartable.btnNotDo.Visible OrElse cartable.btnAccepted.Visible)

        Dim graph = OpenedBy(Of WF_WorkflowGraph)(cartable.btnWorkflowGraph)
        Assert.Equal("Receipt notice", graph.lblWorkflowName.Text)
        graph.Close()

        Using dlg As New Dialogs(Main)
            cartable.btnViewed.Press()
            Application.DoEvents()
            Assert.Equal({"توجه: کار مشاهده شد"}, dlg.Shown)
        End Using
        ' Marking it seen stores ViewRecord as the step's result.
        Assert.Equal(CLng(Enums.WF_Fix_ProcessStepResult.ViewRecord), CLng(F.Scalar("SELECT WF_Fix_ProcessStepResult_ID FROM WF_ProcessStep WHERE RowID = " & CLng(row.Cells("RowID").Value))))
        SelectRow(cartable.GridEX1, "WF_Process_ID", process)
        Assert.False(cartable.btnViewed.Visible)
        ' Nothing keeps the only way on, to Done, which then completes the process.
        Assert.Equal(2, SendOn(cartable, Nothing, "Seen").Count)
        Assert.Empty(StepsOf(cartable, process))
        Assert.Equal(CLng(Enums.WF_Fix_ProcessStatus.Completed), CLng(F.Scalar("SELECT WF_Fix_ProcessStatus_ID FROM WF_Process WHERE RowID = " & process)))

        ' The role's Start node taken back on its workflow-functions screen: the start screen no longer offers the workflow.
        Dim roles = OpenMenu(Of SC_FrmSelectRoles)(600101)
        SelectRow(roles.GridEX1, "RowID", readers)
        Dim frm = OpenedBy(Of SC_FrmSelectRolesWorkflowFix_Function)(roles.btnSC_Roles_WF_WorkflowFix_Function)
        frm.cboWF_Workflow.SelectedValue = wf
        Application.DoEvents()
        ' The role's Start node is chosen in GridEX2 by its name column.
        SelectRow(frm.GridEX2, "WF_WorkflowFix_Function_ID_N", "Start")
        frm.btnDelete.Press()
        Application.DoEvents()
        ' Only See receipt is left with the role.
        Assert.Equal(1, frm.GridEX2.RowCount)
        ' Start is back among the nodes the role can be given.
        Assert.True(frm.GridEX1.Find(frm.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, NodeID(wf, "Start"), -1, 1))
        frm.Close()
        roles.Close()
        Dim start = OpenedBy(Of WF_FrmStartNewProcess)(cartable.btnStartProcess)
        ' Without Start, the role's user is no longer offered this workflow on the start screen.
        Assert.False(start.GridEX1.Find(start.GridEX1.CurrentTable.Columns("WF_Workflow_ID"), ConditionOperator.Equal, wf, -1, 1))
        start.Close()
        AssertNoErrors()
        cartable.Close()
    End Sub

    <Fact>
    Public Sub Cartable_AnInsertStepOpensTheWarehouseRequestReadyToType_ItsHeaderIsSaved_AndTheStepHoldsIt()
        ' The warehouse type is made first, inside the warehouse's insert, so the warehouse can
        ' take its RowID.
        Dim store = Made("WH_Warehouse", Function(tr, cn, uid) New ERP_DatabaseLayer.Warehouse.WH_Warehouse(tr, cn).Insert_(
                             Made("WH_WarehouseType", Function(t, c, u) New ERP_DatabaseLayer.Warehouse.WH_WarehouseType(t, c).Insert_("Stores W", "", u)), "Store W", "", uid))
        Dim office = Made("HO_OrganizationChart", Function(tr, cn, uid) New ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart(tr, cn).Insert_(-1, "10", "Workshop W", "", uid))
        Dim wf = DefineWorkflow("Warehouse request",
            {Tuple.Create(316L, "Start"), Tuple.Create(CLng(Enums.WF_Fix_Function.INSERT_WH_RequestFromWarehouseH), "Request goods")},
            {Tuple.Create("Start", "Request goods", -1L)})
        Dim admin = PublicVariables.CurrentUserInfo_.RowID
        GrantNodes(NewRole("Requesters W", admin), wf, "Start", "Request goods")
        Dim cartable = OpenMenu(Of WF_FrmCartable)(902)
        Dim process = StartProcess(cartable, wf, admin, "Screws")
        Dim first = CLng(Assert.Single(StepsOf(cartable, process)).Cells("RowID").Value)
        ' The step is made current so btnDoWork opens its screen.
        SelectRow(cartable.GridEX1, "RowID", first)

        ' The step's screen starts in header entry; the header typed in is saved and linked to the step.
        Dim frm = OpenedBy(Of WH_FrmNewRequestFromWarehouseH)(cartable.btnDoWork)
        Using dlg As New Dialogs(Main)
            Pick(dlg, frm.ucfWH_Warehouse, store)
            frm.ucfHO_OrganizationChart.ID = office
            frm.btnSaveHeader.Press()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
        End Using
        ' The saved header is found by its warehouse, which is new to this test.
        Dim request = CLng(F.Scalar("SELECT RowID FROM WH_RequestFromWarehouseH WHERE WH_Warehouse_ID = " & store))
        ' The screen keeps the saved header's RowID.
        Assert.Equal(request, frm.RowID_)
        ' The step holds the header's RowID and the result Confirmed.
        Assert.Equal({request, CLng(Enums.WF_Fix_ProcessStepResult.Confirmed)}, F.Rows("SELECT RecordRowID, WF_Fix_ProcessStepResult_ID FROM WF_ProcessStep WHERE RowID = " & first).Rows(0).ItemArray.Select(Function(v) CLng(v)))
        ' One step takes one request: a second is not offered.
        Assert.False(frm.btnNewHeader.Visible)
        frm.Close()
        AssertNoErrors()
        cartable.Close()
    End Sub

    <Fact>
    Public Sub DisjunctCartable_ARequestsItemsAreSentOnOneByOne_EachAStepOfItsOwn()
        ' A purchase request of two items (the purchase module's data, through the layer).
        Dim store = Made("WH_Warehouse", Function(tr, cn, uid) New ERP_DatabaseLayer.Warehouse.WH_Warehouse(tr, cn).Insert_(
                             Made("WH_WarehouseType", Function(t, c, u) New ERP_DatabaseLayer.Warehouse.WH_WarehouseType(t, c).Insert_("Stores", "", u)), "Main store", "", uid))
        ' The person goes in through the person screens, and the clerk is linked to it by its code
        ' 7101.
        Dim persons = OpenMenu(Of GN_FrmSelectPerson)(900)
        NewPerson(persons, "7101", "Hamid", "Rad")
        persons.Close()
        Dim clerk = Made("WH_StockClerk", Function(tr, cn, uid) New ERP_DatabaseLayer.Warehouse.WH_StockClerk(tr, cn).Insert_(store, CLng(F.Scalar("SELECT RowID FROM GN_Person WHERE RowCode = '7101'")), "", uid))
        Dim group = Made("CM_MeasureGroup", Function(tr, cn, uid) New ERP_DatabaseLayer.CommodityManagement.CM_MeasureGroup(tr, cn).Insert_("Count", "", uid))
        Dim piece = Made("CM_MeasureUnit", Function(tr, cn, uid) New ERP_DatabaseLayer.CommodityManagement.CM_MeasureUnit(tr, cn).Insert_(group, "Piece", "", uid))
        ' Two goods, each with the same unit for both of its unit fields.
        Dim goods = {"Pen", "Paper"}.Select(Function(g) Made("CM_Good", Function(tr, cn, uid) New ERP_DatabaseLayer.CommodityManagement.CM_Good(tr, cn).Insert_(g, "", "", -1, piece, piece, Enums.CM_Fix_GoodType1.Commodity, True, False, "", uid))).ToArray()
        Dim office = Made("HO_OrganizationChart", Function(tr, cn, uid) New ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart(tr, cn).Insert_(-1, "9", "Purchasing", "", uid))
        Dim request = Made("PR_RequestForPurchaseH", Function(tr, cn, uid) New ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseH(tr, cn).Insert_(store, clerk, office, 901, "1404/01/20", "", uid))
        ' One request item per good, so the request has two items.
        Dim items = goods.Select(Function(g) Made("PR_RequestForPurchaseD", Function(tr, cn, uid) New ERP_DatabaseLayer.Purchase.PR_RequestForPurchaseD(tr, cn).Insert_(request, g, -1, piece, -1, 5, 1000, "", uid))).ToArray()

        ' Start, the request picked and accepted, its items sent on one by one to their confirmation.
        Dim wf = DefineWorkflow("Purchase request",
            {Tuple.Create(316L, "Start"), Tuple.Create(CLng(Enums.WF_Fix_Function.SELECT_PR_RequestForPurchaseH), "Pick request"),
             Tuple.Create(CLng(Enums.WF_Fix_Function.DISJUNCT_PR_RequestForPurchaseH), "Send items"),
             Tuple.Create(CLng(Enums.WF_Fix_Function.CONFIRM_PR_RequestForPurchaseD), "Confirm item")},
            {Tuple.Create("Start", "Pick request", -1L), Tuple.Create("Pick request", "Send items", 1L), Tuple.Create("Send items", "Confirm item", -1L)})
        Dim admin = PublicVariables.CurrentUserInfo_.RowID
        GrantNodes(NewRole("Buyers", admin), wf, "Start", "Pick request", "Send items", "Confirm item")
        Dim cartable = OpenMenu(Of WF_FrmCartable)(902)
        Dim process = StartProcess(cartable, wf, admin, "Stationery")
        SelectRow(cartable.GridEX1, "WF_Process_ID", process)
        Using dlg As New Dialogs(Main)
            ' DoWork opens the request selector, which this handler answers with the request made
            ' above.
            dlg.Screens(GetType(PR_FrmReturnRequestForPurchaseH)) = Sub(f)
                                                                         Dim sel = CType(f, PR_FrmReturnRequestForPurchaseH)
                                                                         SelectRow(sel.GridEX1, "RowID", request)
                                                                         sel.btnSelect.Press()
                                                                     End Sub
            cartable.btnDoWork.Press()
            Application.DoEvents()
            Assert.Empty(dlg.Screens)
            ' The process's step is selected again so the accept acts on it.
            SelectRow(cartable.GridEX1, "WF_Process_ID", process)
            cartable.btnAccepted.Press()
            Application.DoEvents()
        End Using
        SelectRow(cartable.GridEX1, "WF_Process_ID", process)
        Assert.Equal(2, SendOn(cartable, admin, "").Count)
        Dim sendStep = Assert.Single(StepsOf(cartable, process))
        ' The send step carries the picked request's RowID from the pick step.
        Assert.Equal(request, CLng(sendStep.Cells("RecordRowID").Value))

        ' Its work: the request, shown with its items and the send button; each item goes on
        ' through the disjunct cartable.
        cartable.GridEX1.MoveTo(sendStep)
        Dim frm = OpenedBy(Of PR_FrmNewRequestForPurchaseH)(cartable.btnDoWork)
        ' The request screen shows the send button and both items.
        Assert.True(frm.btnDisjunct.Visible)
        Assert.Equal(2, frm.GridEX1.RowCount)
        For Each item In items
            Using dlg As New Dialogs(Main)
                ' For each item the disjunct screen's first way on must be Confirm item; the note
                ' Item and the item's RowID marks the step for the query below.
                dlg.Screens(GetType(WF_FrmCartableDisjunct)) = Sub(f)
                                                                   Dim d = CType(f, WF_FrmCartableDisjunct)
                                                                   Assert.Equal("Confirm item", d.GridEX2.GetRow(0).Cells("WF_WorkflowFix_Function_ID_Right_N_To").Value)
                                                                   SelectRow(d.GridEX2, "SC_UserInfo_ID_To", admin)
                                                                   d.txtRowDesc.Text = "Item " & item
                                                                   d.btnSave.Press()
                                                                   d.Close()
                                                               End Sub
                SelectRow(frm.GridEX1, "RowID", item)
                frm.btnDisjunct.Press()
                Application.DoEvents()
                Assert.Empty(dlg.Screens)
                ' Each item gives the same two messages, asked and carried out.
                Assert.Equal({"ارسال کار به نفر بعدی: آیا کار انتخاب شده به نفر بعدی ارسال گردد", "توجه: کار انتخاب شده با موفقیت به نفر بعدی ارسال شد"}, dlg.Shown)
            End Using
        Next
        frm.Close()
        AssertNoErrors()
        ' The notes written above select just the two item steps, in RowID order.
        Dim sent = F.Rows("SELECT RecordRowID, WF_ProcessStep_ID_Previous, SC_UserInfo_ID_Reciver, WF_Fix_ProcessStepStatus_ID FROM WF_ProcessStep WHERE WF_Process_ID = " & process & " AND RowDesc LIKE N'Item %' ORDER BY RowID").Rows
        ' The steps hold the items' RowIDs in the order sent.
        Assert.Equal(items, sent.Cast(Of DataRow)().Select(Function(r) CLng(r(0))))
        ' Each item step comes from the send step, goes to the admin and has status 1.
        Assert.All(sent.Cast(Of DataRow)(), Sub(r) Assert.Equal({CLng(sendStep.Cells("RowID").Value), admin, 1L}, {CLng(r(1)), CLng(r(2)), CLng(r(3))}))
        cartable.Fill_Grid()
        ' After Fill_Grid the cartable shows two Confirm item steps of the process, one per item.
        Assert.Equal(2, StepsOf(cartable, process).Where(Function(r) r.Cells("WF_WorkflowFix_Function_N_Current").Value.ToString() = "Confirm item").Count())
        cartable.Close()
    End Sub
End Class
