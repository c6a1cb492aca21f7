' Stand-in for the DevComponents DotNetBar tab control: TabControl with its TabItems and
' TabControlPanels. A strip of tabs on top; a click on a tab shows the panel attached to it and
' raises SelectedTabChanged.
Imports System.Collections.ObjectModel

Namespace DevComponents.DotNetBar

    Public Enum eEventSource
        Code
        Mouse
        Keyboard
    End Enum

    Public Class TabStripTabChangedEventArgs
        Inherits EventArgs

        Public Sub New(oldTab As TabItem, newTab As TabItem, eventSource As eEventSource)
            Me.OldTab = oldTab
            Me.NewTab = newTab
            Me.EventSource = eventSource
        End Sub

        Public ReadOnly Property OldTab As TabItem
        Public ReadOnly Property NewTab As TabItem
        Public ReadOnly Property EventSource As eEventSource
    End Class

    Public Delegate Sub TabStripTabChangedEventHandler(sender As Object, e As TabStripTabChangedEventArgs)

    ''' <summary>One tab; AttachedControl is the panel it shows.</summary>
    <ToolboxItem(False), DesignTimeVisible(False)>
    Public Class TabItem
        Inherits Component

        Friend Owner As TabControl
        Private _text As String = ""

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub
        Private _visible As Boolean = True
        Private _attached As Control

        Public Property Name As String = ""

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "")
                If Owner IsNot Nothing Then Owner.TabsChanged()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If Owner IsNot Nothing Then Owner.TabsChanged()
            End Set
        End Property

        Public Property AttachedControl As Control
            Get
                Return _attached
            End Get
            Set(value As Control)
                _attached = value
                If Owner IsNot Nothing Then Owner.TabsChanged()
            End Set
        End Property
    End Class

    Public Class TabsCollection
        Inherits Collection(Of TabItem)

        Private ReadOnly _owner As TabControl

        Friend Sub New(owner As TabControl)
            _owner = owner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As TabItem)
            MyBase.InsertItem(index, item)
            item.Owner = _owner
            _owner.TabsChanged()
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As TabItem)
            MyBase.SetItem(index, item)
            item.Owner = _owner
            _owner.TabsChanged()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index).Owner = Nothing
            MyBase.RemoveItem(index)
            _owner.TabsChanged()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each t As TabItem In Me
                t.Owner = Nothing
            Next
            MyBase.ClearItems()
            _owner.TabsChanged()
        End Sub
    End Class

    ''' <summary>The page of a tab.</summary>
    Public Class TabControlPanel
        Inherits Panel

        ''' <summary>
        ''' Kept only. The panel paints as a plain Panel, whereas DotNetBar paints a TabControlPanel
        ''' with this style's back colours, gradient angle and border.
        ''' </summary>
        Public ReadOnly Property Style As New ItemStyle
        Public Property TabItem As TabItem
    End Class

    ''' <summary>The strip that draws the tabs and takes the clicks on them.</summary>
    Friend Class TabHeader
        Inherits Control

        Private ReadOnly _owner As TabControl
        Private ReadOnly _bounds As New List(Of KeyValuePair(Of TabItem, Rectangle))

        Public Sub New(owner As TabControl)
            _owner = owner
            DoubleBuffered = True
            SetStyle(ControlStyles.Selectable, False)
        End Sub

        Private Sub Measure(g As Graphics)
            _bounds.Clear()
            Dim rtl As Boolean = RightToLeft = RightToLeft.Yes
            Dim pos As Integer = 2
            For Each t As TabItem In _owner.Tabs
                If Not t.Visible Then Continue For
                Dim f As Font = If(t Is _owner.SelectedTab AndAlso _owner.SelectedTabFont IsNot Nothing, _owner.SelectedTabFont, Font)
                Dim w As Integer = TextRenderer.MeasureText(g, t.Text, f).Width + 16
                Dim x As Integer = If(rtl, Width - pos - w, pos)
                _bounds.Add(New KeyValuePair(Of TabItem, Rectangle)(t, New Rectangle(x, 2, w, Height - 2)))
                pos += w
            Next
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Measure(e.Graphics)
            e.Graphics.DrawLine(SystemPens.ControlDark, 0, Height - 1, Width, Height - 1)
            For Each kv As KeyValuePair(Of TabItem, Rectangle) In _bounds
                Dim sel As Boolean = kv.Key Is _owner.SelectedTab
                Dim r As Rectangle = kv.Value
                e.Graphics.FillRectangle(If(sel, SystemBrushes.Window, SystemBrushes.Control), r)
                e.Graphics.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - If(sel, 0, 1))
                Dim f As Font = If(sel AndAlso _owner.SelectedTabFont IsNot Nothing, _owner.SelectedTabFont, Font)
                Dim flags As TextFormatFlags = TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter
                If RightToLeft = RightToLeft.Yes Then flags = flags Or TextFormatFlags.RightToLeft
                TextRenderer.DrawText(e.Graphics, kv.Key.Text, f, r, ForeColor, flags)
            Next
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Using g As Graphics = CreateGraphics()
                Measure(g)
            End Using
            For Each kv As KeyValuePair(Of TabItem, Rectangle) In _bounds
                If kv.Value.Contains(e.Location) Then
                    _owner.Select(kv.Key, eEventSource.Mouse)
                    Return
                End If
            Next
        End Sub
    End Class

    Public Class TabControl
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly _header As TabHeader
        Private ReadOnly _tabs As TabsCollection
        Private _selectedIndex As Integer = -1
        Private _initializing As Boolean
        Private _selectedTabFont As Font

        Public Event SelectedTabChanged As TabStripTabChangedEventHandler

        Public Sub New()
            ' The designers give it a transparent background.
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            _tabs = New TabsCollection(Me)
            _header = New TabHeader(Me)
            Controls.Add(_header)
        End Sub

        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(300, 200)
            End Get
        End Property

        Public ReadOnly Property Tabs As TabsCollection
            Get
                Return _tabs
            End Get
        End Property

        ''' <summary>
        ''' Kept only, because no drag in the header moves a tab. In DotNetBar, a true value lets
        ''' the user drag tabs into a new order.
        ''' </summary>
        Public Property CanReorderTabs As Boolean
        ''' <summary>
        ''' Style and TabLayoutType are kept only. TabHeader draws each tab in system colours and
        ''' sizes it to its text, whereas DotNetBar draws the strip in the chosen style and lays out
        ''' the tabs by the layout type.
        ''' </summary>
        Public Property Style As eTabStripStyle
        Public Property TabLayoutType As eTabLayoutType

        Public Property SelectedTabFont As Font
            Get
                Return _selectedTabFont
            End Get
            Set(value As Font)
                _selectedTabFont = value
                _header.Invalidate()
            End Set
        End Property

        Public Property SelectedTab As TabItem
            Get
                If _selectedIndex >= 0 AndAlso _selectedIndex < _tabs.Count Then Return _tabs(_selectedIndex)
                Return Nothing
            End Get
            Set(value As TabItem)
                If value Is Nothing OrElse _tabs.Contains(value) Then [Select](value, eEventSource.Code)
            End Set
        End Property

        Public Property SelectedTabIndex As Integer
            Get
                Return _selectedIndex
            End Get
            Set(value As Integer)
                If _tabs.Count = 0 Then
                    _selectedIndex = value
                Else
                    [Select](If(value >= 0 AndAlso value < _tabs.Count, _tabs(value), Nothing), eEventSource.Code)
                End If
            End Set
        End Property

        ''' <summary>Makes the tab the selected one, shows its panel and tells the handlers.</summary>
        Friend Overloads Sub [Select](tab As TabItem, source As eEventSource)
            Dim old As TabItem = SelectedTab
            _selectedIndex = If(tab Is Nothing, -1, _tabs.IndexOf(tab))
            ShowSelectedPanel()
            If old IsNot tab AndAlso Not _initializing Then RaiseEvent SelectedTabChanged(Me, New TabStripTabChangedEventArgs(old, tab, source))
        End Sub

        ''' <summary>A hidden tab gives up the selection to the first visible tab.</summary>
        Friend Sub TabsChanged()
            If _selectedIndex < 0 AndAlso _tabs.Count > 0 Then _selectedIndex = 0
            Dim sel As TabItem = SelectedTab
            If sel IsNot Nothing AndAlso Not sel.Visible Then
                For Each t As TabItem In _tabs
                    If t.Visible Then
                        [Select](t, eEventSource.Code)
                        Return
                    End If
                Next
            End If
            ShowSelectedPanel()
        End Sub

        Private Sub ShowSelectedPanel()
            Dim sel As TabItem = SelectedTab
            For Each t As TabItem In _tabs
                If t.AttachedControl IsNot Nothing Then t.AttachedControl.Visible = (t Is sel AndAlso t.Visible)
            Next
            If sel IsNot Nothing AndAlso sel.AttachedControl IsNot Nothing Then sel.AttachedControl.BringToFront()
            _header.Invalidate()
            PerformLayout()
        End Sub

        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            If _header Is Nothing Then Return
            Dim h As Integer = Math.Max(22, Font.Height + 10)
            _header.SetBounds(0, 0, ClientSize.Width, h)
            For Each c As Control In Controls
                If c IsNot _header Then c.SetBounds(0, h, ClientSize.Width, Math.Max(0, ClientSize.Height - h))
            Next
        End Sub

        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If _header IsNot Nothing Then ShowSelectedPanel()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            ShowSelectedPanel()
        End Sub
    End Class

End Namespace
