' Stand-in for the small classes of Janus.Windows.GridEX: the format style of rows, cells and the
' total row (GridEXFormatStyle), the watermark settings, and the event arguments of the grid's
' row and column events.
Namespace Janus.Windows.GridEX
    Public Class GridEXFormatStyle
        Private BackColor_ As Color = Color.Empty
        Private Font_ As Font
        Private FontBold_ As TriState = TriState.Default
        Friend Event Changed()

        Public Property BackColor As Color
            Get
                Return BackColor_
            End Get
            Set(ByVal value As Color)
                BackColor_ = value : RaiseEvent Changed()
            End Set
        End Property

        Public Property Font As Font
            Get
                Return Font_
            End Get
            Set(ByVal value As Font)
                Font_ = value : RaiseEvent Changed()
            End Set
        End Property

        Public Property FontBold As TriState
            Get
                Return FontBold_
            End Get
            Set(ByVal value As TriState)
                FontBold_ = value : RaiseEvent Changed()
            End Set
        End Property
    End Class

    ''' <summary>Only keeps its value.</summary>
    Public Class GridEXWatermarkImage
        Public Property WashMode As WashMode
    End Class

    Public Class RowActionEventArgs
        Inherits EventArgs

        Public Sub New(ByVal row As GridEXRow)
            Me.Row = row
        End Sub

        Public ReadOnly Property Row As GridEXRow
    End Class

    Public Class ColumnActionEventArgs
        Inherits EventArgs

        Public Sub New(ByVal column As GridEXColumn)
            Me.Column = column
        End Sub

        Public ReadOnly Property Column As GridEXColumn
    End Class
End Namespace
