' Holds the state of one clickable function icon: where it sits, how big it is, the brush to paint
' it with, and mouse, focus and leaf flags. It also carries the function's name, caption,
' description and row ID. No painting or hit-testing is done here. Callers set the properties and
' use GetRectangle for the icon's bounds.
Namespace General
Public Class FuncIcon

#Region "متغیرهای داخلی و توصیف گر ها"
    ''' <summary>
    ''' Size and location are structures kept by value. GetRectangle combines them, so both should
    ''' be set before bounds are asked for.
    ''' </summary>
    Private SizeIcon_ As Size
    Private LocationIcon_ As Point
    ''' <summary>
    ''' Only a reference to the brush is kept; the caller decides its colour and lifetime.
    ''' </summary>
    Private BrushIcon_ As Brush
    ''' <summary>
    ''' Interaction flags stay as the caller sets them; the class applies no logic to them.
    ''' </summary>
    Private IsMouseDown_ As Boolean

    ''' <summary>
    ''' اندازه آیکن
    ''' </summary>
    Public Property SizeIcon() As Size
        Get
            Return SizeIcon_
        End Get
        Set(ByVal value As Size)
            SizeIcon_ = value
        End Set
    End Property

    ''' <summary>
    ''' محل آیکن
    ''' </summary>
    Public Property LocationIcon() As Point
        Get
            Return LocationIcon_
        End Get
        Set(ByVal value As Point)
            LocationIcon_ = value
        End Set
    End Property

    ''' <summary>
    ''' رنگ آیکن
    ''' </summary>
    Public Property BrushIcon() As Brush
        Get
            Return BrushIcon_
        End Get
        Set(ByVal value As Brush)
            BrushIcon_ = value
        End Set
    End Property

    ''' <summary>
    ''' آیا موس را روی آیکن نگه داشته است؟
    ''' </summary>
    Public Property IsMouseDown() As Boolean
        Get
            Return IsMouseDown_
        End Get
        Set(ByVal value As Boolean)
            IsMouseDown_ = value
        End Set
    End Property

    Private FunctionName_ As String
    Public Property FunctionName() As String
        Get
            Return FunctionName_
        End Get
        Set(ByVal value As String)
            FunctionName_ = value
        End Set
    End Property

    Private FunctionCaption_ As String
    Public Property FunctionCaption() As String
        Get
            Return FunctionCaption_
        End Get
        Set(ByVal value As String)
            FunctionCaption_ = value
        End Set
    End Property

    Private FunctionDesc_ As String
    Public Property FunctionDesc() As String
        Get
            Return FunctionDesc_
        End Get
        Set(ByVal value As String)
            FunctionDesc_ = value
        End Set
    End Property

    ''' <summary>
    ''' Row ID of the function record this icon stands for, as assigned by the caller.
    ''' </summary>
    Private RowID_ As Int64
    Public Property RowID() As Int64
        Get
            Return RowID_
        End Get
        Set(ByVal value As Int64)
            RowID_ = value
        End Set
    End Property

    Private IsFocused_ As Boolean
    Public Property IsFocused() As Boolean
        Get
            Return IsFocused_
        End Get
        Set(ByVal value As Boolean)
            IsFocused_ = value
        End Set
    End Property

    Private IsMouseOver_ As Boolean
    Public Property IsMouseOver() As Boolean
        Get
            Return IsMouseOver_
        End Get
        Set(ByVal value As Boolean)
            IsMouseOver_ = value
        End Set
    End Property

    ''' <summary>
    ''' Leaf status and leaf function type are stored side by side with no check between them.
    ''' </summary>
    Private IsLeaf_ As Boolean
    Public Property IsLeaf() As Boolean
        Get
            Return IsLeaf_
        End Get
        Set(ByVal value As Boolean)
            IsLeaf_ = value
        End Set
    End Property

    Private LeafNodeFunctionType_ As String
    Public Property LeafNodeFunctionType() As String
        Get
            Return LeafNodeFunctionType_
        End Get
        Set(ByVal value As String)
            LeafNodeFunctionType_ = value
        End Set
    End Property

    Private HasImage_ As Boolean
    Public Property HasImage() As Boolean
        Get
            Return HasImage_
        End Get
        Set(ByVal value As Boolean)
            HasImage_ = value
        End Set
    End Property

#End Region
    ''' <summary>
    ''' Builds the bounds from the stored corner and size. For example, location (10, 20) with size
    ''' (32, 32) gives a rectangle whose Right is 42 and Bottom is 52.
    ''' </summary>
    Public Function GetRectangle() As Rectangle

        Dim Rect As New Rectangle(LocationIcon_, SizeIcon_)

        Return Rect
    End Function
End Class
End Namespace
