Namespace Workflow.Graph
Public Class WF_Graph_Node
    ''' <summary>
    ''' Centre point of the node, not its top-left corner.
    ''' </summary>
    Private NodeLocation_ As System.Drawing.Point
    ''' <summary>
    ''' The graph never sets a node's size: every node is drawn and hit at this size, the arrow heads
    ''' stopping at its edge.
    ''' </summary>
    Private NodeSize_ As System.Drawing.Size = New System.Drawing.Size(40, 40)
    ''' <summary>
    ''' Only the reference is kept; this class never creates or disposes the brush. The graph gives
    ''' start (1) and rule (2) nodes their own; every other node is drawn with this one.
    ''' </summary>
    Private NodeBrush_ As System.Drawing.Brush = System.Drawing.Brushes.SteelBlue
    Private FunctionInstanceName_ As String
    Private FunctionName_ As String
    Private FunctionID_ As Long
    Private FunctionTypeName_ As String
    Private FunctionTypeID_ As Long
#Region "Properties"
#Region "Node Properties"
    '''<summary>
    ''' This is the Graph's Node Location
    ''' </summary>
    ''' <remarks></remarks>
    Public Property NodeLocation() As System.Drawing.Point
        Get
            Return NodeLocation_
        End Get
        Set(ByVal value As System.Drawing.Point)
            NodeLocation_ = value
        End Set
    End Property

    '''<summary>
    ''' This is the Graph's Node's Size
    ''' </summary>
    ''' <remarks></remarks>
    Public Property NodeSize() As System.Drawing.Size
        Get
            Return NodeSize_
        End Get
        Set(ByVal value As System.Drawing.Size)
            NodeSize_ = value
        End Set
    End Property

    ''' <summary>
    ''' This is the Graph's Node's Brush
    ''' </summary>
    ''' <remarks></remarks>
    Public Property NodeBrush() As System.Drawing.Brush
        Get
            Return NodeBrush_
        End Get
        Set(ByVal value As System.Drawing.Brush)
            NodeBrush_ = value
        End Set
    End Property
#End Region
#Region "Workflow Properties"
    Public Property FunctionInstanceName() As String
        Get
            Return FunctionInstanceName_
        End Get
        Set(ByVal value As String)
            FunctionInstanceName_ = value
        End Set
    End Property

    Public Property FunctionName() As String
        Get
            Return FunctionName_
        End Get
        Set(ByVal value As String)
            FunctionName_ = value
        End Set
    End Property
    Public Property FunctionID() As Long
        Get
            Return FunctionID_
        End Get
        Set(ByVal value As Long)
            FunctionID_ = value
        End Set
    End Property

    Public Property FunctionTypeName() As String
        Get
            Return FunctionTypeName_
        End Get
        Set(ByVal value As String)
            FunctionTypeName_ = value
        End Set
    End Property
    Public Property FunctionTypeID() As Long
        Get
            Return FunctionTypeID_
        End Get
        Set(ByVal value As Long)
            FunctionTypeID_ = value
        End Set
    End Property
#End Region
#End Region
#Region "Methods"
    ''' <summary>
    ''' This Function Returns Node's Boundaries.
    ''' </summary>
    ''' <returns>Node's Boundaries</returns>
    ''' <remarks></remarks>
    Function Get_Rectangle() As Rectangle
        ' Node's Left-Up Corner
        Dim RectLocation As New System.Drawing.Point(CInt(NodeLocation_.X - NodeSize_.Width / 2), CInt(NodeLocation_.Y - NodeSize_.Height / 2))

        ' NodeLocation is the centre of the node, so the corner is shifted back by half the size.
        ' The "/" divides in floating point and CInt rounds halves to the even number, so odd
        ' sizes land either way. For example, X = 100 and Width = 41 give 79.5, which becomes 80,
        ' while Width = 43 gives 78.5, which becomes 78. The size is passed unchanged.
        Return New Rectangle(RectLocation, NodeSize_)
    End Function
#End Region
End Class
End Namespace
