' Stand-in for the DevComponents DotNetBar buttons and labels (ButtonX, ColorPickerButton, LabelX)
' and the panel PanelEx: the Windows Forms Button, Label and Panel, with the DotNetBar properties the
' designers set. A ButtonX's sub-items drop down from the arrow at its end, or when Expanded is set.
Namespace DevComponents.DotNetBar

    Public Class ButtonX
        Inherits Button
        Implements IItemOwner

        Private Const ArrowWidth As Integer = 14
        Private Shared ReadOnly Tips As New ToolTip()
        Private _subItems As SubItemsCollection
        Private _menu As ContextMenuStrip
        Private _image As Image
        Private _imageFixedSize As Size = Size.Empty
        Private _textAlignment As eButtonTextAlignment = eButtonTextAlignment.Center
        Private _imagePosition As eImagePosition = eImagePosition.Left
        Private _checked As Boolean
        Private _tooltip As String = ""
        Private _arrowDown As Boolean

        Public Sub New()
            TextImageRelation = TextImageRelation.ImageBeforeText
        End Sub

        ''' <summary>
        ''' ColorTable and Style are only stored in this stub and nothing here reads them, so the
        ''' button keeps the Windows Forms look, whereas DotNetBar's ButtonX paints itself in the
        ''' colour scheme these select.
        ''' </summary>
        Public Property ColorTable As eButtonColor
        Public Property Style As eDotNetBarStyle

        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(value As Boolean)
                _checked = value
                Invalidate()
            End Set
        End Property

        Public Property Tooltip As String
            Get
                Return _tooltip
            End Get
            Set(value As String)
                _tooltip = If(value, "")
                Tips.SetToolTip(Me, _tooltip)
            End Set
        End Property

        Public Shadows Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value
                ShowImage()
            End Set
        End Property

        ''' <summary>The size the image is drawn in; empty draws it as it is.</summary>
        Public Property ImageFixedSize As Size
            Get
                Return _imageFixedSize
            End Get
            Set(value As Size)
                _imageFixedSize = value
                ShowImage()
            End Set
        End Property

        Public Property TextAlignment As eButtonTextAlignment
            Get
                Return _textAlignment
            End Get
            Set(value As eButtonTextAlignment)
                _textAlignment = value
                Select Case value
                    Case eButtonTextAlignment.Left : TextAlign = ContentAlignment.MiddleLeft
                    Case eButtonTextAlignment.Right : TextAlign = ContentAlignment.MiddleRight
                    Case Else : TextAlign = ContentAlignment.MiddleCenter
                End Select
            End Set
        End Property

        Public Property ImagePosition As eImagePosition
            Get
                Return _imagePosition
            End Get
            Set(value As eImagePosition)
                _imagePosition = value
                Select Case value
                    Case eImagePosition.Top : TextImageRelation = TextImageRelation.ImageAboveText
                    Case eImagePosition.Bottom : TextImageRelation = TextImageRelation.TextAboveImage
                    Case eImagePosition.Right : TextImageRelation = TextImageRelation.TextBeforeImage
                    Case Else : TextImageRelation = TextImageRelation.ImageBeforeText
                End Select
            End Set
        End Property

        Public ReadOnly Property SubItems As SubItemsCollection
            Get
                If _subItems Is Nothing Then _subItems = New SubItemsCollection(Me)
                Return _subItems
            End Get
        End Property

        ''' <summary>Opens (True) or closes the drop-down of sub-items under the button.</summary>
        Public Property Expanded As Boolean
            Get
                Return _menu IsNot Nothing AndAlso _menu.Visible
            End Get
            Set(value As Boolean)
                If value AndAlso _menu IsNot Nothing AndAlso _menu.Items.Count > 0 Then
                    _menu.RightToLeft = RightToLeft
                    Dim x As Integer = If(RightToLeft = RightToLeft.Yes, Width - _menu.PreferredSize.Width, 0)
                    _menu.Show(Me, New Point(x, Height))
                ElseIf Not value AndAlso _menu IsNot Nothing Then
                    _menu.Close()
                End If
            End Set
        End Property

        Private Sub ShowImage()
            If _image IsNot Nothing AndAlso Not _imageFixedSize.IsEmpty Then
                MyBase.Image = New Bitmap(_image, _imageFixedSize)
            Else
                MyBase.Image = _image
            End If
        End Sub

        Private Sub ItemsChanged() Implements IItemOwner.ItemsChanged
            If _menu Is Nothing Then _menu = New ContextMenuStrip()
            BaseItem.FillViews(_menu.Items, SubItems, ItemPlace.Menu)
            Invalidate()
        End Sub

        Private ReadOnly Property HostControl As Control Implements IItemOwner.HostControl
            Get
                Return Me
            End Get
        End Property

        Private Function HasMenu() As Boolean
            Return _menu IsNot Nothing AndAlso _menu.Items.Count > 0
        End Function

        Private Function ArrowBounds() As Rectangle
            If RightToLeft = RightToLeft.Yes Then Return New Rectangle(0, 0, ArrowWidth, Height)
            Return New Rectangle(Width - ArrowWidth, 0, ArrowWidth, Height)
        End Function

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            _arrowDown = HasMenu() AndAlso ArrowBounds().Contains(e.Location)
            MyBase.OnMouseDown(e)
        End Sub

        ''' <summary>A click on the arrow opens the sub-items; elsewhere it is the button's Click.</summary>
        Protected Overrides Sub OnClick(e As EventArgs)
            If _arrowDown Then
                _arrowDown = False
                Expanded = True
                Return
            End If
            MyBase.OnClick(e)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If HasMenu() Then
                Dim r As Rectangle = ArrowBounds()
                Dim cx As Integer = r.Left + r.Width \ 2, cy As Integer = r.Top + r.Height \ 2
                Using b As New SolidBrush(If(Enabled, ForeColor, SystemColors.GrayText))
                    e.Graphics.FillPolygon(b, {New Point(cx - 4, cy - 2), New Point(cx + 4, cy - 2), New Point(cx, cy + 2)})
                End Using
            End If
            If _checked Then
                Using p As New Pen(SystemColors.Highlight, 2)
                    e.Graphics.DrawRectangle(p, 2, 2, Width - 5, Height - 5)
                End Using
            End If
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso _menu IsNot Nothing Then _menu.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>A button that asks for a colour and shows the chosen one.</summary>
    Public Class ColorPickerButton
        Inherits ButtonX

        Private _selectedColor As Color = Color.Empty

        Public Event SelectedColorChanged As EventHandler

        ''' <summary>Where the chosen colour is drawn, in the button's own coordinates.</summary>
        Public Property SelectedColorImageRectangle As Rectangle

        Public Property SelectedColor As Color
            Get
                Return _selectedColor
            End Get
            Set(value As Color)
                If value = _selectedColor Then Return
                _selectedColor = value
                Invalidate()
                RaiseEvent SelectedColorChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>
        ''' Each click that reaches this point opens the standard Windows Forms ColorDialog, unlike
        ''' DotNetBar's ColorPickerButton, which drops down a palette of colours to pick from.
        ''' </summary>
        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            Using dlg As New ColorDialog()
                If Not _selectedColor.IsEmpty Then dlg.Color = _selectedColor
                If dlg.ShowDialog(FindForm()) = DialogResult.OK Then SelectedColor = dlg.Color
            End Using
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If _selectedColor.IsEmpty Then Return
            Dim r As Rectangle = SelectedColorImageRectangle
            If r.IsEmpty Then r = New Rectangle(4, Height - 8, Width - 8, 4)
            Using b As New SolidBrush(_selectedColor)
                e.Graphics.FillRectangle(b, r)
            End Using
        End Sub
    End Class

    Public Class LabelX
        Inherits Label

        Private _textAlignment As StringAlignment = StringAlignment.Near
        Private _imagePosition As eImagePosition = eImagePosition.Left

        Public Sub New()
            BackColor = Color.Transparent
            TextAlign = ContentAlignment.MiddleLeft
        End Sub

        Public Property Style As eDotNetBarStyle

        ''' <summary>Near, Center or Far, along the reading direction.</summary>
        Public Property TextAlignment As StringAlignment
            Get
                Return _textAlignment
            End Get
            Set(value As StringAlignment)
                _textAlignment = value
                Select Case value
                    Case StringAlignment.Far : TextAlign = ContentAlignment.MiddleRight
                    Case StringAlignment.Center : TextAlign = ContentAlignment.MiddleCenter
                    Case Else : TextAlign = ContentAlignment.MiddleLeft
                End Select
            End Set
        End Property

        Public Property ImagePosition As eImagePosition
            Get
                Return _imagePosition
            End Get
            Set(value As eImagePosition)
                _imagePosition = value
                Select Case value
                    Case eImagePosition.Right : ImageAlign = ContentAlignment.MiddleRight
                    Case eImagePosition.Top : ImageAlign = ContentAlignment.TopCenter
                    Case eImagePosition.Bottom : ImageAlign = ContentAlignment.BottomCenter
                    Case Else : ImageAlign = ContentAlignment.MiddleLeft
                End Select
            End Set
        End Property
    End Class

    ''' <summary>A panel that also shows its Text.</summary>
    Public Class PanelEx
        Inherits Panel

        Public Sub New()
            DoubleBuffered = True
        End Sub

        ''' <summary>
        ''' CanvasColor and ColorSchemeStyle are only stored, and OnPaint reads nothing of Style but
        ''' its Alignment, so the panel keeps the plain Panel background, unlike DotNetBar's
        ''' PanelEx, which fills its background from its Style colours.
        ''' </summary>
        Public Property CanvasColor As Color = SystemColors.Control
        Public Property ColorSchemeStyle As eDotNetBarStyle
        Public ReadOnly Property Style As New ItemStyle

        <Browsable(True)>
        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(value As String)
                MyBase.Text = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If String.IsNullOrEmpty(Text) Then Return
            Dim flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak
            Select Case Style.Alignment
                Case StringAlignment.Center : flags = flags Or TextFormatFlags.HorizontalCenter
                Case StringAlignment.Far : flags = flags Or TextFormatFlags.Right
            End Select
            If RightToLeft = RightToLeft.Yes Then flags = flags Or TextFormatFlags.RightToLeft
            TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, ForeColor, flags)
        End Sub
    End Class

End Namespace
