' Stand-in for RulerControl of the Lyquidity UtilityLibrary (Lyquidity.UtilityLibrary.Controls),
' which can't be had. Only the members the program sets: a horizontal or vertical scale in
' pixels, centimetres or inches, with a numbered mark each MajorInterval and Divisions marks
' between; while MouseTrackingOn it marks the mouse's place along it and raises HooverValue with
' the scale value there.
Namespace Lyquidity.UtilityLibrary.Controls

    Public Enum enumOrientation
        orHorizontal
        orVertical
    End Enum

    Public Enum enumRulerAlignment
        raTopOrLeft
        raMiddle
        raBottomOrRight
    End Enum

    Public Enum enumScaleMode
        smPixels
        smCentimetres
        smInches
    End Enum

    Public Class RulerControl
        Inherits Control
        Implements IMessageFilter

        Public Class HooverValueEventArgs
            Inherits EventArgs
            Private ReadOnly Value_ As Double
            Public Sub New(ByVal Value As Double)
                Value_ = Value
            End Sub
            Public ReadOnly Property Value As Double
                Get
                    Return Value_
                End Get
            End Property
        End Class

        Public Delegate Sub HooverValueEventHandler(ByVal sender As Object, ByVal e As HooverValueEventArgs)
        Public Event HooverValue As HooverValueEventHandler

        Private Const WM_MOUSEMOVE As Integer = &H200
        Private MouseTrackingOn_ As Boolean = False
        Private MouseOffset_ As Integer = -1

        Public Property Orientation As enumOrientation = enumOrientation.orHorizontal
        Public Property RulerAlignment As enumRulerAlignment = enumRulerAlignment.raBottomOrRight
        Public Property ScaleMode As enumScaleMode = enumScaleMode.smPixels
        Public Property MajorInterval As Integer = 100
        Public Property Divisions As Integer = 10
        Public Property DivisionMarkFactor As Integer = 5
        Public Property MiddleMarkFactor As Integer = 3
        Public Property StartValue As Double = 0
        Public Property ZoomFactor As Double = 1
        Public Property VerticalNumbers As Boolean = True

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        Public Property MouseTrackingOn As Boolean
            Get
                Return MouseTrackingOn_
            End Get
            Set(ByVal value As Boolean)
                If value = MouseTrackingOn_ Then Exit Property
                MouseTrackingOn_ = value
                If value Then
                    Application.AddMessageFilter(Me)
                Else
                    Application.RemoveMessageFilter(Me)
                    MouseOffset_ = -1
                    Invalidate()
                End If
            End Set
        End Property

        ''' <summary>Screen pixels for one unit of the scale.</summary>
        Private Function PixelsPerUnit() As Double
            Dim Dpi_ As Double = 96
            Using g As Graphics = CreateGraphics()
                Dpi_ = If(Orientation = enumOrientation.orHorizontal, g.DpiX, g.DpiY)
            End Using
            Dim Unit_ As Double = 1
            Select Case ScaleMode
                Case enumScaleMode.smCentimetres
                    Unit_ = Dpi_ / 2.54
                Case enumScaleMode.smInches
                    Unit_ = Dpi_
            End Select
            If ZoomFactor > 0 Then Unit_ *= ZoomFactor
            Return Unit_
        End Function

        Private Function Length() As Integer
            Return If(Orientation = enumOrientation.orHorizontal, Width, Height)
        End Function

        Private Function Depth() As Integer
            Return If(Orientation = enumOrientation.orHorizontal, Height, Width)
        End Function

        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            If m.Msg = WM_MOUSEMOVE AndAlso IsHandleCreated AndAlso Visible Then
                Dim p As Point = PointToClient(Control.MousePosition)
                Dim Offset_ As Integer = If(Orientation = enumOrientation.orHorizontal, p.X, p.Y)
                If Offset_ >= 0 AndAlso Offset_ <= Length() Then
                    If Offset_ <> MouseOffset_ Then
                        MouseOffset_ = Offset_
                        Invalidate()
                        RaiseEvent HooverValue(Me, New HooverValueEventArgs(StartValue + Offset_ / PixelsPerUnit()))
                    End If
                ElseIf MouseOffset_ <> -1 Then
                    MouseOffset_ = -1
                    Invalidate()
                End If
            End If
            Return False
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim Unit_ As Double = PixelsPerUnit()
            Dim Major_ As Double = Math.Max(1, MajorInterval) * Unit_
            Dim Steps_ As Integer = Math.Max(1, Divisions)
            Dim Depth_ As Integer = Depth()
            Using Pen_ As New Pen(ForeColor), Brush_ As New SolidBrush(ForeColor)
                Dim MarkNo_ As Integer = 0
                Dim Pos_ As Double = 0
                While Pos_ <= Length()
                    Dim Mark_ As Integer = MarkNo_ Mod Steps_
                    Dim Len_ As Integer
                    If Mark_ = 0 Then
                        Len_ = Depth_
                    ElseIf Steps_ Mod 2 = 0 AndAlso Mark_ = Steps_ \ 2 Then
                        Len_ = Depth_ \ Math.Max(1, MiddleMarkFactor)
                    Else
                        Len_ = Depth_ \ Math.Max(1, DivisionMarkFactor)
                    End If
                    DrawMark(g, Pen_, CInt(Pos_), Len_, Depth_)
                    If Mark_ = 0 Then
                        Dim Text_ As String = (StartValue + (MarkNo_ \ Steps_) * Math.Max(1, MajorInterval)).ToString()
                        If Orientation = enumOrientation.orHorizontal Then
                            g.DrawString(Text_, Font, Brush_, CSng(Pos_) + 2, 1)
                        Else
                            g.DrawString(Text_, Font, Brush_, 1, CSng(Pos_) + 2)
                        End If
                    End If
                    MarkNo_ += 1
                    Pos_ = MarkNo_ * Major_ / Steps_
                End While
            End Using
            If MouseTrackingOn_ AndAlso MouseOffset_ >= 0 Then
                DrawMark(g, Pens.Red, MouseOffset_, Depth_, Depth_)
            End If
        End Sub

        Private Sub DrawMark(ByVal g As Graphics, ByVal Pen_ As Pen, ByVal Pos_ As Integer, ByVal Len_ As Integer, ByVal Depth_ As Integer)
            Dim From_ As Integer
            Select Case RulerAlignment
                Case enumRulerAlignment.raTopOrLeft
                    From_ = 0
                Case enumRulerAlignment.raMiddle
                    From_ = (Depth_ - Len_) \ 2
                Case Else
                    From_ = Depth_ - Len_
            End Select
            If Orientation = enumOrientation.orHorizontal Then
                g.DrawLine(Pen_, Pos_, From_, Pos_, From_ + Len_)
            Else
                g.DrawLine(Pen_, From_, Pos_, From_ + Len_, Pos_)
            End If
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then MouseTrackingOn = False
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
