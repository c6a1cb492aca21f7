''' <summary>
''' Lets the user move a control with the mouse and resize it by its right or bottom edge, as the
''' cheque print pattern designer does with its field labels. The control keeps its new Location
''' and Size; the form reads them back when it saves.
''' </summary>
Public Class ResizeableControl
    Private Const EdgeWidth_ As Integer = 6
    Private WithEvents Control_ As Control
    Private MouseDownAt_ As Point
    Private StartBounds_ As Rectangle
    Private ResizeRight_ As Boolean = False
    Private ResizeBottom_ As Boolean = False
    Private Dragging_ As Boolean = False

    Public Sub New(ByVal Control As Control)
        Control_ = Control
    End Sub

    Private Sub Control_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Control_.MouseDown
        If e.Button <> MouseButtons.Left Then Exit Sub
        Dragging_ = True
        MouseDownAt_ = Control.MousePosition
        StartBounds_ = Control_.Bounds
        ResizeRight_ = e.X >= Control_.Width - EdgeWidth_
        ResizeBottom_ = e.Y >= Control_.Height - EdgeWidth_
    End Sub

    Private Sub Control_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Control_.MouseMove
        If Not Dragging_ Then
            Dim Right_ As Boolean = e.X >= Control_.Width - EdgeWidth_
            Dim Bottom_ As Boolean = e.Y >= Control_.Height - EdgeWidth_
            If Right_ AndAlso Bottom_ Then
                Control_.Cursor = Cursors.SizeNWSE
            ElseIf Right_ Then
                Control_.Cursor = Cursors.SizeWE
            ElseIf Bottom_ Then
                Control_.Cursor = Cursors.SizeNS
            Else
                Control_.Cursor = Cursors.SizeAll
            End If
            Exit Sub
        End If
        Dim dX As Integer = Control.MousePosition.X - MouseDownAt_.X
        Dim dY As Integer = Control.MousePosition.Y - MouseDownAt_.Y
        If ResizeRight_ OrElse ResizeBottom_ Then
            Dim W_ As Integer = If(ResizeRight_, Math.Max(EdgeWidth_ * 2, StartBounds_.Width + dX), StartBounds_.Width)
            Dim H_ As Integer = If(ResizeBottom_, Math.Max(EdgeWidth_ * 2, StartBounds_.Height + dY), StartBounds_.Height)
            Control_.Size = New Size(W_, H_)
        Else
            Control_.Location = New Point(StartBounds_.X + dX, StartBounds_.Y + dY)
        End If
    End Sub

    Private Sub Control_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Control_.MouseUp
        Dragging_ = False
    End Sub
End Class
