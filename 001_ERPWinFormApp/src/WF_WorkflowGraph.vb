' Builds and draws a graph of workflow function nodes reachable from the root id in
' WF_WorkflowFix_Function_ID_Left_, which must be set before the form loads. AddNodes walks the
' database relations level by level, filling dtNodes with one row per node and dtRelation with one
' row per edge, and Init_Nodes then builds the Nodes array whose index matches each dtNodes row
' index. The paint handler draws edges from dtRelation and nodes from Nodes. A click writes the
' hit node's row id into txtSelectedNodeRowID, whose change handler fills the grid and enables
' opening a new graph window rooted at that node.
Imports DevComponents.AdvTree
Imports ERP_DatabaseLayer
Imports ERP_Common
Imports WelmeviaLibrary
Imports System.Drawing.Printing
Imports ERP_WinFormApp.Workflow.Graph

Public Class WF_WorkflowGraph

    ''' <summary>
    ''' One row per discovered node, in discovery order; row index N describes Nodes(N), and the
    ''' paint and click handlers rely on that alignment.
    ''' </summary>
    Private dtNodes As DataTable
    ''' <summary>
    ''' One row per distinct (left, right) edge found while walking the graph, with its cycle flag
    ''' and accept condition.
    ''' </summary>
    Private dtRelation As DataTable

    ''' <summary>
    ''' Root node row id for the walk; it stays -1 unless the caller sets it before Show, because
    ''' Load reads it.
    ''' </summary>
    Public WF_WorkflowFix_Function_ID_Left_ As Long = -1
    ''' <summary>
    ''' Starts with one empty slot; Init_Nodes fills slot 0 and grows the array by one for each
    ''' further dtNodes row.
    ''' </summary>
    Dim Nodes(0) As WF_Graph_Node
    Dim AcceptImage_ As Bitmap = My.Resources.check21
    Dim RejectImage_ As Bitmap = My.Resources.delete21
    Dim WorkflowName_ As String = ""

    Public WriteOnly Property WorkflowName() As String
        Set(ByVal value As String)
            WorkflowName_ = value
            lblWorkflowName.Text = WorkflowName_
        End Set
    End Property

    ''' <summary>
    ''' Set while RefreshWorkflowGraph rebuilds the tables, so a paint during the rebuild only
    ''' clears the background instead of reading tables that are Nothing.
    ''' </summary>
    Dim StopPainting_ As Boolean = False
#Region "Form Events"


    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        SaveSettings()

    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        FormLoadEvents()

    End Sub

    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode

            Case Keys.Escape

                Me.Close()

        End Select

    End Sub

    ''' <summary>
    ''' Hit-tests the click against each node rectangle in array order, using strict inequalities so
    ''' a click on the border misses, and stops at the first match. The matched index is also used
    ''' as the dtNodes row index to fetch the row id. Without a hit, -1 is written. Writing the text
    ''' box raises its TextChanged handler, and the invalidate redraws the selection highlight.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick

        Dim Node_RowID As Long = -1

        txtFunctionInstanceName.Text = ""
        txtFunctionName.Text = ""
        txtFunctionTypeName.Text = ""

        For index = LBound(Nodes) To UBound(Nodes)

            Dim B_Left As Boolean = e.Location.X > Nodes(index).Get_Rectangle.Location.X
            Dim B_Right As Boolean = e.Location.X < Nodes(index).Get_Rectangle.Location.X + Nodes(index).Get_Rectangle.Size.Width
            Dim B_Top As Boolean = e.Location.Y > Nodes(index).Get_Rectangle.Location.Y
            Dim B_Bottom As Boolean = e.Location.Y < Nodes(index).Get_Rectangle.Location.Y + Nodes(index).Get_Rectangle.Size.Height

            If B_Left And B_Right And B_Top And B_Bottom Then

                txtFunctionInstanceName.Text = Nodes(index).FunctionInstanceName
                txtFunctionName.Text = Nodes(index).FunctionName
                txtFunctionTypeName.Text = Nodes(index).FunctionTypeName

                Node_RowID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(dtNodes.Rows(index).Item("Node_RowID"), -1))
                Exit For

            End If

        Next

        txtSelectedNodeRowID.Text = Node_RowID

        PictureBox1.Invalidate()
    End Sub

    ''' <summary>
    ''' Paints in two passes: all edges first and then all nodes, so node ellipses cover the line
    ''' ends. Edges map row ids to array indexes through Get_Node_ArrayIndex_By_NodeRowID. Every
    ''' arrowhead size comes from Nodes(0).NodeSize, so all nodes are treated as the size of the
    ''' first one.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint

        e.Graphics.FillRectangle(Brushes.White, New Rectangle(New Point(0, 0), PictureBox1.Size))

        If StopPainting_ = True Then Exit Sub

        Dim arrowPoints() As System.Drawing.Point

        Dim Start_, End_ As System.Drawing.Point
        Dim Node_RowID_Left_CLng, Node_RowID_Right_CLng As Long
        Dim IndexLeft_, IndexRight_ As Integer
        Dim Center_ As Point
        Dim IsCycle_ As Boolean

        For i = 0 To dtRelation.Rows.Count - 1

            Node_RowID_Left_CLng = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(dtRelation.Rows(i).Item("Node_RowID_Left"), -1))
            Node_RowID_Right_CLng = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(dtRelation.Rows(i).Item("Node_RowID_Right"), -1))
            IsCycle_ = WelmeviaValidation.Validating.GetBooleanValue(dtRelation.Rows(i).Item("IsCycle"), False)

            IndexLeft_ = Get_Node_ArrayIndex_By_NodeRowID(Node_RowID_Left_CLng)
            IndexRight_ = Get_Node_ArrayIndex_By_NodeRowID(Node_RowID_Right_CLng)

            Start_ = Nodes(IndexLeft_).NodeLocation
            End_ = Nodes(IndexRight_).NodeLocation
            ' Midpoint of the edge, where the condition icon goes; the Double result is converted
            ' to Integer with banker's rounding, so (110 + 215) / 2 = 162.5 becomes 162.
            Center_ = New Point((Start_.X + End_.X) / 2, (Start_.Y + End_.Y) / 2)

            Dim WF_Fix_AcceptCondition_ID_ As Integer

            WF_Fix_AcceptCondition_ID_ = Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(dtRelation.Rows(i).Item("WF_Fix_AcceptCondition_ID"), -1))

            ' Ordinary edges are straight purple lines. Condition id 1 draws the accept icon and 2
            ' draws the reject icon; any other id draws no icon.
            If IsCycle_ = False Then

                e.Graphics.DrawLine(Pens.Purple, Start_, End_)

                If WF_Fix_AcceptCondition_ID_ = 1 Then

                    e.Graphics.DrawImage(AcceptImage_, New Point(Center_.X, Center_.Y - 5))

                ElseIf WF_Fix_AcceptCondition_ID_ = 2 Then

                    e.Graphics.DrawImage(RejectImage_, New Point(Center_.X, Center_.Y - 5))

                End If

            Else

                ' Cycle edges are drawn as a yellow-green curve through a control point 20 px
                ' above the midpoint, or 20 px to its right when both ends share an X, so they
                ' don't overlap the straight edge.
                If Start_.X <> End_.X Then

                    arrowPoints = New System.Drawing.Point() {Start_, New Point(Center_.X, Center_.Y - 20), End_}

                Else

                    arrowPoints = New System.Drawing.Point() {Start_, New Point(Center_.X + 20, Center_.Y), End_}

                End If

                e.Graphics.DrawCurve(Pens.YellowGreen, arrowPoints)

                If WF_Fix_AcceptCondition_ID_ = 1 Then

                    e.Graphics.DrawImage(AcceptImage_, arrowPoints(1))

                ElseIf WF_Fix_AcceptCondition_ID_ = 2 Then

                    e.Graphics.DrawImage(RejectImage_, arrowPoints(1))

                End If

            End If

            Dim Basep As Point
            Dim Point1 As Point
            Dim Point2 As Point

            ' Basep is the arrow tip and Point1 and Point2 are the two back corners, each 7 px
            ' away on both axes. By default the tip sits half a node width left of the target's
            ' NodeLocation. For example, with End_ at (220, 60) and a node width of 40, the tip is
            ' at (200, 60) and the corners are at (193, 53) and (193, 67), giving an arrow that
            ' points right.
            Basep = New Point(End_.X - Nodes(0).NodeSize.Width / 2, End_.Y)
            Point1 = End_
            Point2 = End_

            If IsCycle_ = False Then

                If ((Start_.X <> End_.X) And (Start_.Y = End_.Y)) Then

                    Point1 = New Point(Basep.X - 7, Basep.Y - 7)
                    Point2 = New Point(Basep.X - 7, Basep.Y + 7)

                ElseIf ((Start_.X = End_.X) And (Start_.Y <> End_.Y)) Then

                    ' On a vertical edge, a target above the source gets the tip half a node
                    ' height below its location with the corners below, so the arrow points up.
                    ' Otherwise the tip goes on the top side, pointing down.
                    If (End_.Y < Start_.Y) Then

                        Basep = New Point(End_.X, End_.Y + Nodes(0).NodeSize.Height / 2)
                        Point1 = New Point(Basep.X - 7, Basep.Y + 7)
                        Point2 = New Point(Basep.X + 7, Basep.Y + 7)

                    ElseIf (End_.Y >= Start_.Y) Then

                        Basep = New Point(End_.X, End_.Y - Nodes(0).NodeSize.Height / 2)
                        Point1 = New Point(Basep.X - 7, Basep.Y - 7)
                        Point2 = New Point(Basep.X + 7, Basep.Y - 7)

                    End If
                Else
                    Point1 = New Point(Basep.X - 7, Basep.Y - 7)
                    Point2 = New Point(Basep.X - 7, Basep.Y + 7)
                End If

            Else


                ' Horizontal and diagonal cycle edges put the tip on the right side of the target
                ' with the corners further right, so the arrow points left, back toward the
                ' earlier level.
                If ((Start_.X <> End_.X) And (Start_.Y = End_.Y)) Then

                    Basep = New Point(End_.X + Nodes(0).NodeSize.Width / 2, End_.Y)
                    Point1 = New Point(Basep.X + 7, Basep.Y - 7)
                    Point2 = New Point(Basep.X + 7, Basep.Y + 7)

                ElseIf ((Start_.X = End_.X) And (Start_.Y <> End_.Y)) Then

                    If (End_.Y < Start_.Y) Then

                        Basep = New Point(End_.X, End_.Y + Nodes(0).NodeSize.Height / 2)
                        Point1 = New Point(Basep.X - 7, Basep.Y + 7)
                        Point2 = New Point(Basep.X + 7, Basep.Y + 7)

                    ElseIf (End_.Y >= Start_.Y) Then

                        Basep = New Point(End_.X, End_.Y - Nodes(0).NodeSize.Height / 2)
                        Point1 = New Point(Basep.X - 7, Basep.Y - 7)
                        Point2 = New Point(Basep.X + 7, Basep.Y - 7)

                    End If
                Else

                    Basep = New Point(End_.X + Nodes(0).NodeSize.Width / 2, End_.Y)
                    Point1 = New Point(Basep.X + 7, Basep.Y - 7)
                    Point2 = New Point(Basep.X + 7, Basep.Y + 7)

                End If

            End If

            Dim arrowPointsTriangle() As System.Drawing.Point = New System.Drawing.Point() {Basep, Point1, Point2}

            If IsCycle_ = False Then

                e.Graphics.FillPolygon(Brushes.Purple, arrowPointsTriangle)

            Else

                e.Graphics.FillPolygon(Brushes.YellowGreen, arrowPointsTriangle)

            End If

        Next

        ' Fills each node with its brush and writes its type name 10 px left of and 30 px above
        ' NodeLocation. The node whose dtNodes row id equals the selected id gets a tomato
        ' underline 6 px below it and a box 1 px outside its rectangle.
        For index = LBound(Nodes) To UBound(Nodes)

            e.Graphics.FillEllipse(Nodes(index).NodeBrush, Nodes(index).Get_Rectangle)
            e.Graphics.DrawString(Nodes(index).FunctionTypeName, Me.Font, Brushes.Black, New Point(Nodes(index).NodeLocation.X - 10, Nodes(index).NodeLocation.Y - 30))

            If WelmeviaValidation.Validating.GetNumericValue(dtNodes.Rows(index).Item("Node_RowID"), -1) = WelmeviaValidation.Validating.GetNumericValue(txtSelectedNodeRowID.Text, -1) Then

                e.Graphics.DrawLine(Pens.Tomato, New Point(Nodes(index).Get_Rectangle.X, Nodes(index).Get_Rectangle.Bottom + 6), New Point(Nodes(index).Get_Rectangle.Right, Nodes(index).Get_Rectangle.Bottom + 6))

                Dim r As Rectangle
                r = New Rectangle(New Point(Nodes(index).Get_Rectangle.X - 1, Nodes(index).Get_Rectangle.Y - 1), New Size(Nodes(index).Get_Rectangle.Size.Width + 2, Nodes(index).Get_Rectangle.Size.Height + 2))
                e.Graphics.DrawRectangle(Pens.Tomato, r)

            End If

        Next

    End Sub

    ''' <summary>
    ''' Enables the open-graph button only for a positive row id. The next-functions query still
    ''' runs for -1, and any failure clears the grid and shows the error message.
    ''' </summary>
    Private Sub txtSelectedNodeRowID_TextChanged(sender As Object, e As EventArgs) Handles txtSelectedNodeRowID.TextChanged
        Try

            btnViewSelectedNodesGraph.Enabled = False
            Dim NodeRowID_ As Long = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(txtSelectedNodeRowID.Text, -1))

            If NodeRowID_ > 0 Then
                btnViewSelectedNodesGraph.Enabled = True
            End If

            Dim wf As New ERP_DatabaseLayer.Workflow.WF_WorkflowRelations

            Dim dt As DataTable
            dt = wf.Select_NextFunctions(Enums.IsActive.All, NodeRowID_, "")

            GridEX1.DataSource = dt

        Catch ex As Exception

            GridEX1.DataSource = Nothing
            Msg.Err(ex.Message, "خطا")

        End Try
    End Sub

    ''' <summary>
    ''' Opens a new instance of this form rooted at the selected node and passes on the workflow
    ''' name; that instance builds its own graph when it loads. Exceptions are swallowed.
    ''' </summary>
    Private Sub btnViewSelectedNodesGraph_Click(sender As Object, e As EventArgs) Handles btnViewSelectedNodesGraph.Click

        Try
            Dim RowID_ As Long

            RowID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(txtSelectedNodeRowID.Text, -1))

            If RowID_ = -1 Then Exit Sub

            Dim objfrm As WF_WorkflowGraph = New WF_WorkflowGraph
            With objfrm
                .WF_WorkflowFix_Function_ID_Left_ = RowID_
                .WorkflowName = WorkflowName_
                .Show()
                .Focus()
            End With

        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        RefreshWorkflowGraph()
    End Sub
#End Region

#Region "Form Functions"

    ''' <summary>
    ''' The graph is built before the icons are made transparent, so the tables exist before any
    ''' paint.
    ''' </summary>
    Private Sub FormLoadEvents()
        CreateWorkflowGraph()
        AcceptImage_.MakeTransparent(Color.White)
        RejectImage_.MakeTransparent(Color.White)
        SetUserAccess()
        LoadSettings()
    End Sub


    ''' <summary>
    ''' Order matters: both tables must exist before AddNodes fills them, and Init_Nodes reads the
    ''' finished dtNodes.
    ''' </summary>
    Private Sub CreateWorkflowGraph()
        Create_dtNodes()
        Create_dtRelation()
        AddNodes()
        Init_Nodes()
    End Sub

    ''' <summary>
    ''' Clears the selection fields and rebuilds from the same root. Setting the id to "-1" runs the
    ''' TextChanged handler, which disables the button and reloads the grid.
    ''' </summary>
    Private Sub RefreshWorkflowGraph()
        StopPainting_ = True

        txtFunctionInstanceName.Text = ""
        txtFunctionName.Text = ""
        txtFunctionTypeName.Text = ""
        txtSelectedNodeRowID.Text = "-1"
        ReDim Nodes(0)
        dtRelation = Nothing
        dtNodes = Nothing
        CreateWorkflowGraph()
        StopPainting_ = False
        PictureBox1.Invalidate()
    End Sub

    ''' <summary>
    ''' Columns are added without a type, so they hold strings; that is why the Select filters below
    ''' quote the id, as in Node_RowID = '5'.
    ''' </summary>
    Private Sub Create_dtNodes()

        dtNodes = New DataTable
        dtNodes.Columns.Add("Node_RowID")
        dtNodes.Columns.Add("Node_Level")
        dtNodes.Columns.Add("IsSearched")

    End Sub

    Private Sub Create_dtRelation()

        dtRelation = New DataTable
        dtRelation.Columns.Add("Node_RowID_Left")
        dtRelation.Columns.Add("Node_RowID_Right")
        dtRelation.Columns.Add("IsCycle")
        dtRelation.Columns.Add("WF_Fix_AcceptCondition_ID")
    End Sub

    ''' <summary>
    ''' Appends an unsearched or searched node row; returns False only if adding the row throws.
    ''' </summary>
    Private Function AddRecord_To_dtNodes(ByVal Node_RowID_ As Long, ByVal Node_Level_ As Integer, ByVal IsSearched_ As Boolean) As Boolean

        AddRecord_To_dtNodes = False

        Try

            Dim dr As DataRow
            dr = dtNodes.NewRow

            With dr
                .Item("Node_RowID") = Node_RowID_
                .Item("Node_Level") = Node_Level_
                .Item("IsSearched") = IsSearched_

            End With

            dtNodes.Rows.Add(dr)

            AddRecord_To_dtNodes = True

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Sets the level of the first row whose id text matches; if there is no match, dr(0) throws
    ''' and the function returns False.
    ''' </summary>
    Private Function Update_dtNodes_Node_Level(ByVal Node_RowID_ As Long, ByVal Node_Level_ As Integer) As Boolean

        Update_dtNodes_Node_Level = False

        Try

            Dim dr() As DataRow = dtNodes.Select("Node_RowID = '" & Node_RowID_ & "' ")

            With dr(0)
                .Item("Node_Level") = Node_Level_
            End With

            Update_dtNodes_Node_Level = True

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Marks a node as expanded so Get_Node_RowID_ForSearch moves past it; returns False when the
    ''' id is absent.
    ''' </summary>
    Private Function Update_dtNodes_IsSearched(ByVal Node_RowID_ As Long, ByVal IsSearched_ As Boolean) As Boolean

        Update_dtNodes_IsSearched = False

        Try

            Dim dr() As DataRow = dtNodes.Select("Node_RowID = '" & Node_RowID_ & "' ")

            With dr(0)
                .Item("IsSearched") = IsSearched_
            End With

            Update_dtNodes_IsSearched = True

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Returns -1 when the id is not in dtNodes or its level is not numeric.
    ''' </summary>
    Private Function Select_dtNodes_Node_Level(ByVal Node_RowID_ As Long) As Integer

        Select_dtNodes_Node_Level = -1

        Try

            Dim dr() As DataRow = dtNodes.Select("Node_RowID = '" & Node_RowID_ & "' ")

            If dr.Length > 0 Then
                Select_dtNodes_Node_Level = Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(dr(0).Item("Node_Level"), -1))
            End If

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns the first row, in table order, still flagged unsearched. Because new nodes are
    ''' appended, the walk expands nodes first in, first out, level by level. It returns -1 once all
    ''' are searched, which ends the loop in AddNodes.
    ''' </summary>
    Private Function Get_Node_RowID_ForSearch() As Long

        Get_Node_RowID_ForSearch = -1

        Try

            For index = 0 To dtNodes.Rows.Count - 1

                If WelmeviaValidation.Validating.GetBooleanValue(dtNodes.Rows(index).Item("IsSearched"), False) = False Then

                    Get_Node_RowID_ForSearch = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(dtNodes.Rows(index).Item("Node_RowID"), -1))
                    Exit Function

                End If

            Next

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Used to keep each node id in dtNodes once, so a node keeps the level of its first discovery.
    ''' </summary>
    Private Function IsExist_Node_RowID(ByVal Node_RowID_ As Long) As Boolean

        IsExist_Node_RowID = False

        Try

            For index = 0 To dtNodes.Rows.Count - 1

                If WelmeviaValidation.Validating.GetNumericValue(dtNodes.Rows(index).Item("Node_RowID"), -1) = Node_RowID_ Then
                    IsExist_Node_RowID = True
                    Exit For
                End If

            Next

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' The returned row index doubles as the Nodes array index; -1 means the id is not present.
    ''' </summary>
    Private Function Get_Node_ArrayIndex_By_NodeRowID(ByVal Node_RowID_ As Long) As Integer

        Get_Node_ArrayIndex_By_NodeRowID = -1

        Try

            For index = 0 To dtNodes.Rows.Count - 1

                If WelmeviaValidation.Validating.GetNumericValue(dtNodes.Rows(index).Item("Node_RowID"), -1) = Node_RowID_ Then
                    Get_Node_ArrayIndex_By_NodeRowID = index
                    Exit For
                End If

            Next

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Flags the new edge as a cycle when its target already appears as the left end of a stored
    ''' edge, meaning the target has already been expanded. For example, after A→B and B→C are
    ''' stored, adding C→A finds A on the left of A→B, so IsCycle is True.
    ''' </summary>
    Private Function AddRecord_To_dtRelation(ByVal Node_RowID_Left_ As Long, ByVal Node_RowID_Right_ As Long, ByVal WF_Fix_AcceptCondition_ID_ As Integer) As Boolean

        AddRecord_To_dtRelation = False

        Try

            Dim dr As DataRow
            dr = dtRelation.NewRow

            With dr

                .Item("Node_RowID_Left") = Node_RowID_Left_
                .Item("Node_RowID_Right") = Node_RowID_Right_
                .Item("WF_Fix_AcceptCondition_ID") = WF_Fix_AcceptCondition_ID_

                Dim IsCycle_ As Boolean = False

                For index = 0 To dtRelation.Rows.Count - 1

                    If WelmeviaValidation.Validating.GetNumericValue(dtRelation.Rows(index).Item("Node_RowID_Left"), -1) = Node_RowID_Right_ Then
                        IsCycle_ = True
                        Exit For
                    End If

                Next

                .Item("IsCycle") = IsCycle_

            End With

            dtRelation.Rows.Add(dr)

            AddRecord_To_dtRelation = True

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Prevents duplicate (left, right) edges when the same pair is returned more than once.
    ''' </summary>
    Private Function IsExist_Relation(ByVal Node_RowID_Left_ As Long, ByVal Node_RowID_Right_ As Long) As Boolean

        IsExist_Relation = False

        Try

            For index = 0 To dtRelation.Rows.Count - 1

                If (WelmeviaValidation.Validating.GetNumericValue(dtRelation.Rows(index).Item("Node_RowID_Left"), -1) = Node_RowID_Left_ And (WelmeviaValidation.Validating.GetNumericValue(dtRelation.Rows(index).Item("Node_RowID_Right"), -1) = Node_RowID_Right_)) Then
                    IsExist_Relation = True
                    Exit For
                End If

            Next

        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Walks outward from the root at level 1. Each pass takes the next unsearched node and marks
    ''' it searched before reading its successors. It records each new edge and appends each unseen
    ''' target at one level deeper. The loop stops when no unsearched node remains. On an exception,
    ''' the tables keep whatever was built so far.
    ''' </summary>
    Private Sub AddNodes()

        Try
            Dim wf As New ERP_DatabaseLayer.Workflow.WF_WorkflowRelations
            Dim Node_RowID_Left_ As Long = WF_WorkflowFix_Function_ID_Left_

            AddRecord_To_dtNodes(Node_RowID_Left_, 1, False)

            ' Called twice per pass: once to test and once to fetch; both calls return the same id
            ' because nothing changes in between.
            While Get_Node_RowID_ForSearch() <> -1

                Dim Node_RowID_ As Integer = Get_Node_RowID_ForSearch()

                Dim Node_Level_ As Integer = Select_dtNodes_Node_Level(Node_RowID_)
                Dim dtNextFunctions As DataTable = wf.Select_NextNodes(Enums.IsActive.All, Node_RowID_, "")

                Update_dtNodes_IsSearched(Node_RowID_, True)

                For index = 0 To dtNextFunctions.Rows.Count - 1

                    Dim Node_RowID_Right_ As Long = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(dtNextFunctions.Rows(index).Item("WF_WorkflowFix_Function_ID_Right"), -1))
                    Dim WF_Fix_AcceptCondition_ID_ As Integer = Convert.ToInt32(WelmeviaValidation.Validating.GetNumericValue(dtNextFunctions.Rows(index).Item("WF_Fix_AcceptCondition_ID"), -1))

                    If IsExist_Relation(Node_RowID_, Node_RowID_Right_) = False Then
                        AddRecord_To_dtRelation(Node_RowID_, Node_RowID_Right_, WF_Fix_AcceptCondition_ID_)
                    End If

                    If IsExist_Node_RowID(Node_RowID_Right_) = False Then
                        AddRecord_To_dtNodes(Node_RowID_Right_, Node_Level_ + 1, False)
                    End If

                Next

            End While


        Catch ex As Exception

            Msg.Err(ex.Message, "خطا")

        End Try

    End Sub

    ''' <summary>
    ''' First pass places nodes in columns of 110 px per level. The second pass loads each node's
    ''' names and type through three chained lookups.
    ''' </summary>
    Private Sub Init_Nodes()

        For index = 0 To dtNodes.Rows.Count - 1

            If index > 0 Then
                ReDim Preserve Nodes(UBound(Nodes) + 1)
            End If

            Nodes(index) = New WF_Graph_Node

            Dim x_, y_ As Integer

            x_ = WelmeviaValidation.Validating.GetNumericValue(dtNodes.Rows(index).Item("Node_Level"), -1) * 110
            y_ = 60

            ' Moves y down 110 px each time an earlier node already occupies the spot. For
            ' example, the third node at level 2 starts at (220, 60), hits the node there and
            ' moves to 170, then hits the second node and moves to 280.
            For j = LBound(Nodes) To UBound(Nodes)
                If Nodes(j).NodeLocation.Y = y_ And Nodes(j).NodeLocation.X = x_ Then
                    y_ = y_ + 110
                End If
            Next

            Nodes(index).NodeLocation = New Point(x_, y_)

        Next

        For index = 0 To dtNodes.Rows.Count - 1

            Dim Node_RowID_ As Long = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(dtNodes.Rows(index).Item("Node_RowID"), -1))
            Dim WF_WorkflowFix_Function_ID_ As Long = -1

            Dim RowName_Function_ As String = ""

            Dim RowName_Function_Instance_ As String = ""
            Dim WF_Fix_FunctionType_ID_ As Long = -1

            Dim RowName_Function_Type_ As String = ""

            ' Lookups chain: the workflow function row gives a name and a function id, that id
            ' gives a function name and a type id, and the type id gives the type name. A missing
            ' row leaves "" or -1, and the -1 is passed to the next lookup.
            Dim wfNodes_ As New ERP_DatabaseLayer.Workflow.WF_WorkflowFix_Function

            Dim dtNode As DataTable = wfNodes_.Select_By_RowID(Node_RowID_)

            If dtNode.Rows.Count > 0 Then
                RowName_Function_ = WelmeviaValidation.Validating.GetStringValue(dtNode.Rows(0).Item("RowName"), "")
                WF_WorkflowFix_Function_ID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(dtNode.Rows(0).Item("WF_Fix_Function_ID"), -1))
            End If

            Dim wfFunction_ As New ERP_DatabaseLayer.Workflow.WF_Fix_Function

            Dim dtFunction As DataTable = wfFunction_.Select_By_RowID(WF_WorkflowFix_Function_ID_)

            If dtFunction.Rows.Count > 0 Then
                RowName_Function_Instance_ = WelmeviaValidation.Validating.GetStringValue(dtFunction.Rows(0).Item("RowName"), "")
                WF_Fix_FunctionType_ID_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(dtFunction.Rows(0).Item("WF_Fix_FunctionType_ID"), -1))
            End If

            Dim wfFunctionType_ As New ERP_DatabaseLayer.Workflow.WF_Fix_FunctionType

            Dim dtFunctionType As DataTable = wfFunctionType_.Select_By_RowID(WF_Fix_FunctionType_ID_)

            If dtFunctionType.Rows.Count > 0 Then
                RowName_Function_Type_ = WelmeviaValidation.Validating.GetStringValue(dtFunctionType.Rows(0).Item("RowName"), "")
            End If

            Nodes(index).FunctionID = WF_WorkflowFix_Function_ID_
            Nodes(index).FunctionInstanceName = RowName_Function_
            Nodes(index).FunctionName = RowName_Function_Instance_
            Nodes(index).FunctionTypeID = WF_Fix_FunctionType_ID_
            Nodes(index).FunctionTypeName = RowName_Function_Type_

            ' Type 1 nodes are black and type 2 nodes are gray; other types keep the brush the
            ' node was created with.
            If Nodes(index).FunctionTypeID = 1 Then
                Nodes(index).NodeBrush = Brushes.Black
            End If

            If Nodes(index).FunctionTypeID = 2 Then
                Nodes(index).NodeBrush = Brushes.Gray
            End If

        Next

    End Sub

    ''' <summary>
    ''' Applies the shared grid style; failures are ignored.
    ''' </summary>
    Private Sub LoadSettings()

        Try

            ClsGeneral.SetDatagridviewStyle(GridEX1)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub SaveSettings()

        Try

        Catch ex As Exception

        End Try

    End Sub

    Private Sub SetUserAccess()

    End Sub

#End Region


End Class
