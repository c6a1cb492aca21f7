' Stand-in for the bars of DevComponents DotNetBar: Bar (toolbar, menu bar, status bar), RibbonControl
' with its RibbonPanels and RibbonBars, DockSite, DotNetBarManager and SideBar. Each shows its items
' through a Windows Forms ToolStrip, whose buttons and drop-down menus raise the items' Click.
Namespace DevComponents.DotNetBar

    ''' <summary>The ToolStrip inside a bar.</summary>
    Friend Class ItemStrip
        Inherits ToolStrip

        Public Sub New()
            MyBase.New(New ToolStripItem() {})
            GripStyle = ToolStripGripStyle.Hidden
            Dock = DockStyle.Fill
            AutoSize = False
            ShowItemToolTips = True
        End Sub
    End Class

    ''' <summary>A toolbar, a menu bar (MenuBar = True) or a status bar.</summary>
    Public Class Bar
        Inherits Control
        Implements ISupportInitialize, IItemOwner

        Friend ReadOnly Strip As New ItemStrip()
        Private ReadOnly _items As SubItemsCollection
        Private ReadOnly _more As New ToolStripDropDownButton("»")
        Private _menuBar As Boolean
        Private _mdiForm As Form

        Public Sub New()
            _items = New SubItemsCollection(Me)
            Strip.CanOverflow = False
            _more.ShowDropDownArrow = False
            Controls.Add(Strip)
        End Sub

        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(200, 25)
            End Get
        End Property

        Public ReadOnly Property Items As SubItemsCollection
            Get
                Return _items
            End Get
        End Property

        Public Property MenuBar As Boolean
            Get
                Return _menuBar
            End Get
            Set(value As Boolean)
                _menuBar = value
                ItemsChanged()
            End Set
        End Property

        ''' <summary>
        ''' These docking options are only stored and nothing reads them, so the user can't drag,
        ''' undock or auto-hide a bar here as with a bar of the library; only DockLine is used, by
        ''' DockSite to order the bars.
        ''' </summary>
        Public Property CanAutoHide As Boolean = True
        Public Property CanCustomize As Boolean = True
        Public Property CanDockBottom As Boolean = True
        Public Property CanDockLeft As Boolean = True
        Public Property CanDockRight As Boolean = True
        Public Property CanDockTab As Boolean = True
        Public Property CanDockTop As Boolean = True
        Public Property CanUndock As Boolean = True
        Public Property DockLine As Integer
        Public Property DockSide As eDockSide
        Public Property GrabHandleStyle As eGrabHandleStyle
        Public Property Stretch As Boolean
        Public Property Style As eDotNetBarStyle

        Friend Overridable ReadOnly Property Place As ItemPlace
            Get
                Return If(_menuBar, ItemPlace.MenuBar, ItemPlace.Toolbar)
            End Get
        End Property

        Friend Sub ItemsChanged() Implements IItemOwner.ItemsChanged
            Strip.SuspendLayout()
            _more.DropDownItems.Clear()
            BaseItem.FillViews(Strip.Items, _items, Place)
            MoveOverflow()
            Strip.ResumeLayout()
        End Sub

        ''' <summary>Items that don't fit in the bar's width go into the drop-down of a » button at its end.</summary>
        Private Sub MoveOverflow()
            Dim room As Integer = ClientSize.Width - Strip.Padding.Horizontal
            If room <= 0 Then Return
            Dim widths As New List(Of Integer)
            Dim total As Integer = 0
            For Each v As ToolStripItem In Strip.Items
                Dim w As Integer = If(v.Available, v.GetPreferredSize(Size.Empty).Width + v.Margin.Horizontal, 0)
                widths.Add(w)
                total += w
            Next
            If total <= room Then Return
            room -= _more.GetPreferredSize(Size.Empty).Width + _more.Margin.Horizontal
            Dim used As Integer = 0
            Dim first As Integer = 0
            While first < widths.Count AndAlso used + widths(first) <= room
                used += widths(first)
                first += 1
            End While
            While Strip.Items.Count > first
                Dim v As ToolStripItem = Strip.Items(first)
                Strip.Items.RemoveAt(first)
                If Not (TypeOf v Is ToolStripSeparator AndAlso _more.DropDownItems.Count = 0) Then _more.DropDownItems.Add(v)
            End While
            Strip.Items.Add(_more)
        End Sub

        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            MyBase.OnSizeChanged(e)
            If _items IsNot Nothing AndAlso IsHandleCreated Then ItemsChanged()
        End Sub

        Friend ReadOnly Property HostControl As Control Implements IItemOwner.HostControl
            Get
                Return Me
            End Get
        End Property

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            If Strip IsNot Nothing Then Strip.Font = Font
            If _more IsNot Nothing Then _more.DropDown.Font = Font
        End Sub

        Protected Overrides Sub OnBackColorChanged(e As EventArgs)
            MyBase.OnBackColorChanged(e)
            If Strip IsNot Nothing Then Strip.BackColor = BackColor
        End Sub

        ''' <summary>A list of MDI windows in the bar follows the windows of the form.</summary>
        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            Dim f As Form = FindForm()
            If f IsNot Nothing AndAlso f IsNot _mdiForm AndAlso f.IsMdiContainer Then
                _mdiForm = f
                AddHandler f.MdiChildActivate, Sub(s, a) If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf ItemsChanged))
            End If
            ItemsChanged()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ItemsChanged()
        End Sub
    End Class

    ''' <summary>A group of large buttons on a ribbon panel, with its caption under them.</summary>
    Public Class RibbonBar
        Inherits Bar

        Private ReadOnly _caption As New Label()

        Public Sub New()
            _caption.Dock = DockStyle.Bottom
            _caption.TextAlign = ContentAlignment.MiddleCenter
            _caption.Height = 16
            Controls.Add(_caption)
        End Sub

        ''' <summary>
        ''' Only stored here, so the inherited overflow still moves the items that don't fit into
        ''' the » drop-down whatever its value; when it is set, the library's ribbon bar instead
        ''' collapses into one button that opens the whole group.
        ''' </summary>
        Public Property AutoOverflowEnabled As Boolean

        Friend Overrides ReadOnly Property Place As ItemPlace
            Get
                Return ItemPlace.Ribbon
            End Get
        End Property

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            If _caption IsNot Nothing Then _caption.Text = Text
        End Sub
    End Class

    ''' <summary>The page of a ribbon tab.</summary>
    Public Class RibbonPanel
        Inherits Panel

        Public Property ColorSchemeStyle As eDotNetBarStyle
    End Class

    ''' <summary>A ribbon: quick-access items and tabs on top, the panel of the checked tab under them.</summary>
    Public Class RibbonControl
        Inherits Control
        Implements IItemOwner

        Private ReadOnly _strip As New ItemStrip()
        Private ReadOnly _items As SubItemsCollection
        Private ReadOnly _quick As SubItemsCollection

        Public Sub New()
            _items = New SubItemsCollection(Me)
            _quick = New SubItemsCollection(Me)
            _strip.Dock = DockStyle.None
            _strip.AutoSize = True
            Controls.Add(_strip)
        End Sub

        Public ReadOnly Property Items As SubItemsCollection
            Get
                Return _items
            End Get
        End Property

        Public ReadOnly Property QuickToolbarItems As SubItemsCollection
            Get
                Return _quick
            End Get
        End Property

        ''' <summary>
        ''' These ribbon settings are only stored: no key tips appear and no Office 2007 color
        ''' scheme is applied, unlike the library's ribbon.
        ''' </summary>
        Public Property CaptionVisible As Boolean
        Public Property KeyTipsFont As Font
        Public Property Office2007ColorTable As Rendering.eOffice2007ColorScheme
        Public Property Style As eDotNetBarStyle
        Public Property TabGroupHeight As Integer

        Friend Sub ItemsChanged() Implements IItemOwner.ItemsChanged
            _strip.SuspendLayout()
            BaseItem.FillViews(_strip.Items, _quick, ItemPlace.MenuBar)
            If _quick.Count > 0 AndAlso _items.Count > 0 Then _strip.Items.Add(New ToolStripSeparator())
            For Each it As BaseItem In _items
                it.AddViews(_strip.Items, ItemPlace.MenuBar)
            Next
            _strip.ResumeLayout()
            ShowSelectedPanel()
        End Sub

        Friend ReadOnly Property HostControl As Control Implements IItemOwner.HostControl
            Get
                Return Me
            End Get
        End Property

        ''' <summary>Checks the tab, unchecks the others and shows the tab's panel.</summary>
        Friend Sub SelectTab(tab As RibbonTabItem)
            For Each it As BaseItem In _items
                Dim t As RibbonTabItem = TryCast(it, RibbonTabItem)
                If t IsNot Nothing AndAlso t IsNot tab AndAlso t.Checked Then t.Checked = False
            Next
            ShowSelectedPanel()
        End Sub

        Friend Sub ShowSelectedPanel()
            For Each it As BaseItem In _items
                Dim t As RibbonTabItem = TryCast(it, RibbonTabItem)
                If t IsNot Nothing AndAlso t.Panel IsNot Nothing Then t.Panel.Visible = t.Checked
            Next
            PerformLayout()
        End Sub

        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            If _strip Is Nothing Then Return
            Dim h As Integer = _strip.PreferredSize.Height
            _strip.SetBounds(0, 0, ClientSize.Width, h)
            For Each c As Control In Controls
                If TypeOf c Is RibbonPanel Then c.SetBounds(0, h, ClientSize.Width, Math.Max(0, ClientSize.Height - h))
            Next
        End Sub

        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If _items IsNot Nothing Then ShowSelectedPanel()
        End Sub

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            If _strip IsNot Nothing Then _strip.Font = Font
        End Sub
    End Class

    ''' <summary>Where the bars of one side of a form dock: it stacks them by DockLine and takes their size.</summary>
    Public Class DockSite
        Inherits Panel

        Public Property DocumentDockContainer As DocumentDockContainer

        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            Dim kids As New List(Of Control)
            For Each c As Control In Controls
                If c.Visible Then kids.Add(c)
            Next
            kids.Sort(Function(a, b)
                          Dim la As Integer = If(TypeOf a Is Bar, DirectCast(a, Bar).DockLine, 0)
                          Dim lb As Integer = If(TypeOf b Is Bar, DirectCast(b, Bar).DockLine, 0)
                          If la <> lb Then Return la.CompareTo(lb)
                          Return If(Dock = DockStyle.Left OrElse Dock = DockStyle.Right, a.Left.CompareTo(b.Left), a.Top.CompareTo(b.Top))
                      End Function)
            Dim pos As Integer = 0
            Select Case Dock
                Case DockStyle.Top, DockStyle.Bottom
                    For Each c As Control In kids
                        c.SetBounds(0, pos, ClientSize.Width, c.Height)
                        pos += c.Height
                    Next
                    If Height <> pos Then Height = pos
                Case DockStyle.Left, DockStyle.Right
                    For Each c As Control In kids
                        c.SetBounds(pos, 0, c.Width, ClientSize.Height)
                        pos += c.Width
                    Next
                    If Width <> pos Then Width = pos
                Case Else
                    For Each c As Control In kids
                        c.SetBounds(0, 0, ClientSize.Width, ClientSize.Height)
                    Next
            End Select
        End Sub
    End Class

    ''' <summary>The document area of a dock site; it holds no windows here.</summary>
    Public Class DocumentDockContainer
    End Class

    ''' <summary>Ties a form's dock sites together.</summary>
    <ToolboxItem(True)>
    Public Class DotNetBarManager
        Inherits Component

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        ''' <summary>Keys that go on to the focused control rather than to a menu item.</summary>
        Public ReadOnly Property AutoDispatchShortcuts As New List(Of eShortcut)
        ''' <summary>
        ''' The manager only keeps these references, and nothing here reads them or
        ''' AutoDispatchShortcuts, so it docks no bars and loads no bar definition, unlike the
        ''' library's manager.
        ''' </summary>
        Public Property ParentForm As Form
        Public Property TopDockSite As DockSite
        Public Property BottomDockSite As DockSite
        Public Property LeftDockSite As DockSite
        Public Property RightDockSite As DockSite
        Public Property ToolbarTopDockSite As DockSite
        Public Property ToolbarBottomDockSite As DockSite
        Public Property ToolbarLeftDockSite As DockSite
        Public Property ToolbarRightDockSite As DockSite
        Public Property DefinitionName As String = ""
        Public Property EnableFullSizeDock As Boolean = True
        Public Property Style As eDotNetBarStyle
    End Class

    ''' <summary>An Outlook-style side bar: one header a panel; the expanded panel lists its items under its header.</summary>
    Public Class SideBar
        Inherits Control
        Implements IItemOwner

        Private ReadOnly _strip As New ItemStrip()
        Private ReadOnly _panels As SubItemsCollection
        Private _expanded As SideBarPanelItem

        Public Sub New()
            _panels = New SubItemsCollection(Me)
            _strip.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow
            Controls.Add(_strip)
        End Sub

        Public ReadOnly Property Panels As SubItemsCollection
            Get
                Return _panels
            End Get
        End Property

        Public Property ExpandedPanel As SideBarPanelItem
            Get
                Return _expanded
            End Get
            Set(value As SideBarPanelItem)
                _expanded = value
                ItemsChanged()
            End Set
        End Property

        Public Property BorderStyle As eBorderType
        Public Property Style As eDotNetBarStyle

        Friend Sub ItemsChanged() Implements IItemOwner.ItemsChanged
            _strip.SuspendLayout()
            BaseItem.FillViews(_strip.Items, _panels, ItemPlace.Menu)
            _strip.ResumeLayout()
        End Sub

        Friend ReadOnly Property HostControl As Control Implements IItemOwner.HostControl
            Get
                Return Me
            End Get
        End Property

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            If _strip IsNot Nothing Then _strip.Font = Font
        End Sub
    End Class

    ''' <summary>What a super tooltip shows.</summary>
    Public Class SuperTooltipInfo
        Public Sub New()
        End Sub

        Public Sub New(headerText As String, footerText As String, bodyText As String, bodyImage As Image, footerImage As Image, color As eTooltipColor)
            Me.HeaderText = headerText
            Me.FooterText = footerText
            Me.BodyText = bodyText
            Me.BodyImage = bodyImage
            Me.FooterImage = footerImage
            Me.Color = color
        End Sub

        Public Property HeaderText As String = ""
        Public Property FooterText As String = ""
        Public Property BodyText As String = ""
        Public Property BodyImage As Image
        Public Property FooterImage As Image
        Public Property Color As eTooltipColor

        Friend Function ToText() As String
            Dim parts As New List(Of String)
            For Each s As String In {HeaderText, BodyText, FooterText}
                If Not String.IsNullOrEmpty(s) Then parts.Add(s)
            Next
            Return String.Join(Environment.NewLine, parts)
        End Function
    End Class

    ''' <summary>Gives items and controls a tooltip of header, body and footer.</summary>
    <ToolboxItem(True)>
    Public Class SuperTooltip
        Inherits Component

        Private ReadOnly _tip As New ToolTip()

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property DefaultFont As Font

        Public Property ShowTooltipImmediately As Boolean
            Get
                Return _tip.InitialDelay = 0
            End Get
            Set(value As Boolean)
                _tip.InitialDelay = If(value, 0, 500)
            End Set
        End Property

        ''' <summary>
        ''' Header, body and footer are joined into one plain ToolTip text, and the images and Color
        ''' are dropped; the library draws a styled popup with them instead.
        ''' </summary>
        Public Sub SetSuperTooltip(target As Object, info As SuperTooltipInfo)
            Dim text As String = If(info Is Nothing, "", info.ToText())
            If TypeOf target Is BaseItem Then
                DirectCast(target, BaseItem).Tooltip = text
            ElseIf TypeOf target Is Control Then
                _tip.SetToolTip(DirectCast(target, Control), text)
            End If
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _tip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
