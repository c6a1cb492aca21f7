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

    Private ReadOnly Errors As List(Of Exception)

    Public Sub New(ByVal Fixture As MainWindowFixture)
        Errors = Fixture.Errors
        Errors.Clear()
    End Sub

    ''' <summary>The main window that is up now (the second user's test brings up a new one).</summary>
    Private Shared ReadOnly Property Main As GN_FrmMainERP
        Get
            Return Forms.GN_FrmMainERP
        End Get
    End Property

    Private Sub AssertNoErrors()
        Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
    End Sub

    ''' <summary>Picks the row RowID in the selector's dialog, as a user does with its button.</summary>
    Private Shared Sub Pick(ByVal Dlg As Dialogs, ByVal Selector As MelriRia.ucFKSelector2, ByVal RowID As Long)
        Dlg.Screens(GetType(MelriRia.FrmForienKeySelector)) = Sub(f)
                                                                  Dim sel = CType(f, MelriRia.FrmForienKeySelector)
                                                                  SelectRow(sel.GridEX1, "RowID", RowID)
                                                                  sel.btnReturn.PerformClick()
                                                              End Sub
        Selector.btnSelect.PerformClick()
        Application.DoEvents()
        Assert.Equal(CDbl(RowID), Selector.ReturnId)
    End Sub

    ''' <summary>Types a workflow into the list's New screen and saves it; returns the messages shown.</summary>
    Private Shared Function NewWorkflow(ByVal List As WF_FrmSelectWorkflow, ByVal Name As String) As List(Of String)
        Using dlg As New Dialogs(Main)
            Dim frm = OpenedBy(Of WF_FrmNewWorkflow)(List.UcGridToolBar1.btnNew)
            frm.txtRowName.Text = Name
            frm.btnSaveAndClose.PerformClick()
            Application.DoEvents()
            If Not frm.IsDisposed Then frm.Dispose()
            Return dlg.Shown
        End Using
    End Function

    ''' <summary>Picks a function (-1: none) and types a node's name on the node list's New screen, and saves; returns the messages shown.</summary>
    Private Shared Function NewNode(ByVal Nodes As WF_FrmSelectWorkflowFix_Function, ByVal FixFunction As Long, ByVal Name As String) As List(Of String)
        Using dlg As New Dialogs(Main)
            Dim frm = OpenedBy(Of WF_FrmNewWorkflowFix_Function)(Nodes.UcGridToolBar1.btnNew)
            If FixFunction <> -1 Then Pick(dlg, frm.ucfWF_Fix_Function, FixFunction)
            frm.txtRowName.Text = Name
            frm.btnSaveAndClose.PerformClick()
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
            Pick(dlg, frm.ucfWF_WorkflowFix_Function_1, Left)
            ' The condition's button is open only for a node of the Condition type.
            Assert.Equal(Condition <> -1, frm.ucfWF_Fix_AcceptCondition.btnSelect.Enabled)
            Pick(dlg, frm.ucfWF_WorkflowFix_Function_2, Right)
            If Condition <> -1 Then Pick(dlg, frm.ucfWF_Fix_AcceptCondition, Condition)
            frm.btnSaveAndClose.PerformClick()
            Application.DoEvents()
            If Not frm.IsDisposed Then frm.Dispose()
            Return dlg.Shown
        End Using
    End Function

    Private Shared Function NodeID(ByVal Workflow As Long, ByVal Name As String) As Long
        Return CLng(F.Scalar("SELECT RowID FROM WF_WorkflowFix_Function WHERE WF_Workflow_ID = " & Workflow & " AND RowName = N'" & Name & "'"))
    End Function

    ''' <summary>
    ''' A cash receipt's workflow, defined on the 700100 list's node and relation screens: Start, the
    ''' receipt typed in (INSERT TR Cash Rec), its check (SELECT TR Cash Rec, a Condition node)
    ''' that leads to Done (an end node) when accepted and to the receipt's correction (EDIT TR Cash
    ''' Rec) when not, the correction going back to the check. Returns the workflow's RowID.
    ''' </summary>
    Private Shared Function CashWorkflow(ByVal Name As String) As Long
        Dim list = OpenMenu(Of WF_FrmSelectWorkflow)(700100)
        Assert.Empty(NewWorkflow(list, Name))
        Dim wf = CLng(F.Scalar("SELECT RowID FROM WF_Workflow WHERE RowName = N'" & Name & "'"))
        SelectRow(list.GridEX1, "RowID", wf)
        Dim nodes = OpenedBy(Of WF_FrmSelectWorkflowFix_Function)(list.btnWF_WorkflowFix_Function)
        For Each n In {Tuple.Create(316L, "Start"), Tuple.Create(CLng(Enums.WF_Fix_Function.INSERT_TR_Cash_Rec), "Receive cash"),
                       Tuple.Create(CLng(Enums.WF_Fix_Function.SELECT_TR_Cash_Rec), "Check receipt"),
                       Tuple.Create(CLng(Enums.WF_Fix_Function.EDIT_TR_Cash_Rec), "Correct receipt"), Tuple.Create(317L, "Done")}
            Assert.Empty(NewNode(nodes, n.Item1, n.Item2))
        Next
        Assert.Equal(5, nodes.GridEX1.RowCount)
        nodes.Close()
        Dim relations = OpenedBy(Of WF_FrmSelectWorkflowRelations)(list.btnWF_WorkflowRelations)
        Assert.Empty(NewRelation(relations, NodeID(wf, "Start"), NodeID(wf, "Receive cash"), -1))
        Assert.Empty(NewRelation(relations, NodeID(wf, "Receive cash"), NodeID(wf, "Check receipt"), -1))
        Assert.Empty(NewRelation(relations, NodeID(wf, "Check receipt"), NodeID(wf, "Done"), 1))
        Assert.Empty(NewRelation(relations, NodeID(wf, "Check receipt"), NodeID(wf, "Correct receipt"), 2))
        Assert.Empty(NewRelation(relations, NodeID(wf, "Correct receipt"), NodeID(wf, "Check receipt"), -1))
        Assert.Equal(5, relations.GridEX1.RowCount)
        relations.Close()
        list.Close()
        Return wf
    End Function

    ''' <summary>A role with the given users, through the layer (the security jobs test the role and user screens).</summary>
    Private Shared Function NewRole(ByVal Name As String, ByVal ParamArray Users As Long()) As Long
        F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Security.SC_Roles(tr, cn).Insert_(Name, "", Guid.NewGuid())))
        Dim role = CLng(F.Scalar("SELECT RowID FROM SC_Roles WHERE RowName = N'" & Name & "'"))
        For Each u In Users
            F.InTransaction(Sub(tr, cn) Assert.True(New ERP_DatabaseLayer.Security.SC_UserInfoRoles(tr, cn).Insert_(role, u)))
        Next
        Return role
    End Function

    ''' <summary>On the role list's workflow-functions screen, moves the given nodes of the workflow to the role.</summary>
    Private Shared Sub GrantNodes(ByVal Role As Long, ByVal Workflow As Long, ByVal ParamArray Names As String())
        Dim roles = OpenMenu(Of SC_FrmSelectRoles)(600101)
        SelectRow(roles.GridEX1, "RowID", Role)
        Dim frm = OpenedBy(Of SC_FrmSelectRolesWorkflowFix_Function)(roles.btnSC_Roles_WF_WorkflowFix_Function)
        frm.cboWF_Workflow.SelectedValue = Workflow
        Application.DoEvents()
        ' The nodes the role does not have yet: those of the workflow but the end node (its
        ' function type applies a rule, which no user does).
        Dim before = frm.GridEX2.RowCount
        frm.GridEX1.SelectedItems.Clear()
        For Each n In Names
            Assert.True(frm.GridEX1.Find(frm.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, NodeID(Workflow, n), -1, 1), n & " is not offered")
            frm.GridEX1.SelectedItems.Add(frm.GridEX1.CurrentRow.RowIndex)
        Next
        frm.btnAdd.PerformClick()
        Application.DoEvents()
        Assert.Equal(before + Names.Length, frm.GridEX2.RowCount)
        frm.Close()
        roles.Close()
    End Sub

    <Fact>
    Public Sub Menu700100_Workflow_IsAdded_Edited_RefusedWithoutOrWithATakenName_AndDeleted()
        Dim list = OpenMenu(Of WF_FrmSelectWorkflow)(700100)
        Assert.Empty(NewWorkflow(list, "Leave request"))
        Assert.Empty(NewWorkflow(list, "Mission request"))
        Assert.Equal({"خطا: نام گردش کار را وارد کنید"}, NewWorkflow(list, ""))
        Assert.Equal({"خطا: نام گردش کار تکراری می باشد"}, NewWorkflow(list, "Leave request"))
        AssertNoErrors()
        Dim leave = CLng(F.Scalar("SELECT RowID FROM WF_Workflow WHERE RowName = N'Leave request'"))
        Dim mission = CLng(F.Scalar("SELECT RowID FROM WF_Workflow WHERE RowName = N'Mission request'"))
        Assert.Equal(2, CInt(F.Scalar("SELECT COUNT(*) FROM WF_Workflow WHERE RowID IN (" & leave & ", " & mission & ")")))

        Using dlg As New Dialogs(Main)
            ' Edit: the list's Edit opens the row; the name is changed and the workflow set inactive.
            SelectRow(list.GridEX1, "RowID", leave)
            Dim frm = OpenedBy(Of WF_FrmNewWorkflow)(list.UcGridToolBar1.btnEdit)
            Assert.Equal("Leave request", frm.txtRowName.Text)
            frm.txtRowName.Text = "Annual leave"
            frm.chkIsActive.Checked = False
            frm.btnSaveAndClose.PerformClick()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
            Dim row = F.Rows("SELECT RowName, IsActive, RowUpdateVersion FROM WF_Workflow WHERE RowID = " & leave).Rows(0)
            Assert.Equal("Annual leave", row("RowName"))
            Assert.False(CBool(row("IsActive")))
            Assert.Equal(2, CInt(row("RowUpdateVersion")))
            ' The list of active workflows leaves it out; that of the inactive ones shows it.
            Assert.False(list.GridEX1.Find(list.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, leave, -1, 1))
            list.cboIsActive_WF_Workflow.SelectedIndex = 1
            SelectRow(list.GridEX1, "RowID", leave)
            Assert.Equal("Annual leave", list.GridEX1.CurrentRow.Cells("RowName").Value)
            list.cboIsActive_WF_Workflow.SelectedIndex = 0

            ' Delete: the question is answered yes, the count is shown.
            SelectRow(list.GridEX1, "RowID", mission)
            list.UcGridToolBar1.btnDelete.RaiseClick()
            Application.DoEvents()
            Assert.Equal({"تائید حذف: آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "توجه: تعداد 1 رکورد حذف گردید "}, dlg.Shown)
        End Using
        Assert.Equal(0, CInt(F.Scalar("SELECT COUNT(*) FROM WF_Workflow WHERE RowID = " & mission)))
        Assert.False(list.GridEX1.Find(list.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, mission, -1, 1))
        AssertNoErrors()
        list.Close()
    End Sub

    <Fact>
    Public Sub Menu700100_NodesAndRelations_AreDefined_WithTheScreensRefusals_AndTheGraphDrawsThemFromTheStart()
        Dim wf = CashWorkflow("Cash receipt A")
        AssertNoErrors()
        Dim rows = F.Rows("SELECT A.RowName, F.WF_Fix_FunctionType_ID FROM WF_WorkflowFix_Function A JOIN WF_Fix_Function F ON A.WF_Fix_Function_ID = F.RowID WHERE A.WF_Workflow_ID = " & wf & " ORDER BY A.RowID")
        Assert.Equal({"Start:1", "Receive cash:33", "Check receipt:3", "Correct receipt:28", "Done:40"}, rows.Rows.Cast(Of DataRow)().Select(Function(r) r(0).ToString() & ":" & r(1).ToString()))
        Assert.Equal({1L, 2L}, F.Rows("SELECT WF_Fix_AcceptCondition_ID FROM WF_WorkflowRelations WHERE WF_Workflow_ID = " & wf & " AND WF_Fix_AcceptCondition_ID IS NOT NULL ORDER BY 1").Rows.Cast(Of DataRow)().Select(Function(r) CLng(r(0))))

        Dim list = OpenMenu(Of WF_FrmSelectWorkflow)(700100)
        SelectRow(list.GridEX1, "RowID", wf)
        Dim nodes = OpenedBy(Of WF_FrmSelectWorkflowFix_Function)(list.btnWF_WorkflowFix_Function)
        Assert.Equal({"خطا: کارکرد را انتخاب کنید"}, NewNode(nodes, -1, "Archive"))
        Assert.Equal({"خطا: نام نود را وارد کنید"}, NewNode(nodes, CLng(Enums.WF_Fix_Function.VIEW_TR_Cash_Rec), ""))
        Assert.Equal({"خطا: نام نود تکراری می باشد"}, NewNode(nodes, CLng(Enums.WF_Fix_Function.VIEW_TR_Cash_Rec), "Check receipt"))
        Assert.Equal(5, nodes.GridEX1.RowCount)
        nodes.Close()
        Dim relations = OpenedBy(Of WF_FrmSelectWorkflowRelations)(list.btnWF_WorkflowRelations)
        Assert.Equal({"خطا: این رابطه صحیح نمی باشد، نود سمت چپ و راست نمیتوانند یکی باشند"}, NewRelation(relations, NodeID(wf, "Receive cash"), NodeID(wf, "Receive cash"), -1))
        Assert.Equal({"خطا: رابطه تکراری می باشد"}, NewRelation(relations, NodeID(wf, "Receive cash"), NodeID(wf, "Check receipt"), -1))
        Assert.Equal(5, relations.GridEX1.RowCount)
        Assert.Equal(5, CInt(F.Scalar("SELECT COUNT(*) FROM WF_WorkflowRelations WHERE WF_Workflow_ID = " & wf)))
        relations.Close()
        AssertNoErrors()

        ' The graph starts at the Start node (level 1, drawn at x 110), the check at level 3 (x 330);
        ' a click on a node names it and lists the relations that leave it.
        Dim graph = OpenedBy(Of WF_WorkflowGraph)(list.btnWorkflowGraph)
        Assert.Equal("Cash receipt A", graph.lblWorkflowName.Text)
        Dim click = GetType(PictureBox).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        click.Invoke(graph.PictureBox1, {New MouseEventArgs(MouseButtons.Left, 1, 110, 60, 0)})
        Assert.Equal("Start", graph.txtFunctionInstanceName.Text)
        Assert.Equal("Start", graph.txtFunctionTypeName.Text)
        Assert.Equal(1, graph.GridEX1.RowCount)
        click.Invoke(graph.PictureBox1, {New MouseEventArgs(MouseButtons.Left, 1, 330, 60, 0)})
        Assert.Equal("Check receipt", graph.txtFunctionInstanceName.Text)
        Assert.Equal("SELECT TR Cash Rec", graph.txtFunctionName.Text)
        Assert.Equal(2, graph.GridEX1.RowCount)
        graph.PictureBox1.Refresh()
        AssertNoErrors()
        graph.Close()
        list.Close()
    End Sub
End Class
