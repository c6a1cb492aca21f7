' Stand-in for the item model of DevComponents DotNetBar: BaseItem and its sub-item collection,
' ButtonItem, LabelItem, ProgressBarItem, the item containers, Office2007StartButton, MdiWindowListItem,
' RibbonTabItem and SideBarPanelItem. Each item shows itself through one Windows Forms ToolStripItem,
' so bars, ribbons and sub-menus are ToolStrips and drop-down menus that raise the item's Click.
Imports System.Collections.ObjectModel

Namespace DevComponents.DotNetBar

    ''' <summary>How a ToolStripItem shows the item where it is placed.</summary>
    Friend Enum ItemPlace
        Menu
        MenuBar
        Toolbar
        Ribbon
    End Enum

    ''' <summary>Whatever holds a list of items: a bar, a ribbon, a side bar, a button or another item.</summary>
    Friend Interface IItemOwner
        Sub ItemsChanged()
        ReadOnly Property HostControl As Control
    End Interface

    ''' <summary>The items of a bar, or the sub-items of an item; a change shows at once.</summary>
    Public Class SubItemsCollection
        Inherits Collection(Of BaseItem)

        Private ReadOnly _owner As IItemOwner
        Private _adding As Boolean

        Friend Sub New(owner As IItemOwner)
            _owner = owner
        End Sub

        Public Sub AddRange(items As BaseItem())
            _adding = True
            Try
                For Each it As BaseItem In items
                    Add(it)
                Next
            Finally
                _adding = False
            End Try
            _owner.ItemsChanged()
        End Sub

        Default Public Overloads ReadOnly Property Item(name As String) As BaseItem
            Get
                For Each it As BaseItem In Me
                    If String.Equals(it.Name, name, StringComparison.OrdinalIgnoreCase) Then Return it
                Next
                Return Nothing
            End Get
        End Property

        Protected Overrides Sub InsertItem(index As Integer, item As BaseItem)
            MyBase.InsertItem(index, item)
            item.ItemParent = _owner
            If Not _adding Then _owner.ItemsChanged()
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As BaseItem)
            Me(index).ItemParent = Nothing
            MyBase.SetItem(index, item)
            item.ItemParent = _owner
            _owner.ItemsChanged()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index).ItemParent = Nothing
            MyBase.RemoveItem(index)
            _owner.ItemsChanged()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each it As BaseItem In Me
                it.ItemParent = Nothing
            Next
            MyBase.ClearItems()
            _owner.ItemsChanged()
        End Sub
    End Class

    ''' <summary>An item of a bar, menu, ribbon or side bar.</summary>
    <ToolboxItem(False), DesignTimeVisible(False)>
    Public MustInherit Class BaseItem
        Inherits Component
        Implements IItemOwner

        Friend ItemParent As IItemOwner
        Private _subItems As SubItemsCollection
        Private _text As String = ""
        Private _visible As Boolean = True
        Private _enabled As Boolean = True
        Private _tooltip As String = ""
        Private _beginGroup As Boolean

        Public Event Click As EventHandler

        Public Property Name As String = ""
        Public Property CanCustomize As Boolean = True
        Public Property GlobalItem As Boolean

        Public Overridable Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "")
                If View IsNot Nothing Then View.Text = Caption()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If View IsNot Nothing Then View.Available = value
                If ItemParent IsNot Nothing Then ItemParent.ItemsChanged()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value
                If View IsNot Nothing Then View.Enabled = value
            End Set
        End Property

        Public Property Tooltip As String
            Get
                Return _tooltip
            End Get
            Set(value As String)
                _tooltip = If(value, "")
                If View IsNot Nothing Then
                    View.ToolTipText = _tooltip
                    View.Text = Caption()
                End If
            End Set
        End Property

        ''' <summary>The text the view shows: an item with no text of its own shows its tooltip, since its image here is a blank placeholder.</summary>
        Friend Function Caption() As String
            Return If(_text <> "", _text, _tooltip)
        End Function

        ''' <summary>A separator line goes before the item.</summary>
        Public Property BeginGroup As Boolean
            Get
                Return _beginGroup
            End Get
            Set(value As Boolean)
                _beginGroup = value
                If ItemParent IsNot Nothing Then ItemParent.ItemsChanged()
            End Set
        End Property

        Public ReadOnly Property SubItems As SubItemsCollection
            Get
                If _subItems Is Nothing Then _subItems = New SubItemsCollection(Me)
                Return _subItems
            End Get
        End Property

        Friend ReadOnly Property HasSubItems As Boolean
            Get
                Return _subItems IsNot Nothing AndAlso _subItems.Count > 0
            End Get
        End Property

        ''' <summary>The ToolStripItem that shows this item; Nothing for a container, whose sub-items take its place.</summary>
        Friend Overridable ReadOnly Property View As ToolStripItem
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>Sets up a freshly made view with the values given so far.</summary>
        Protected Sub InitView(v As ToolStripItem)
            v.Text = Caption()
            v.Available = _visible
            v.Enabled = _enabled
            v.ToolTipText = _tooltip
            AddHandler v.Click, Sub(s, e) OnClick(e)
        End Sub

        ''' <summary>Puts this item's views into a ToolStrip's or a drop-down's items.</summary>
        Friend Overridable Sub AddViews(target As ToolStripItemCollection, place As ItemPlace)
            If _beginGroup AndAlso target.Count > 0 Then target.Add(New ToolStripSeparator())
            If View IsNot Nothing Then
                target.Add(View)
            ElseIf _visible AndAlso _subItems IsNot Nothing Then
                For Each it As BaseItem In _subItems
                    it.AddViews(target, place)
                Next
            End If
        End Sub

        ''' <summary>Fills a ToolStrip's or a drop-down's items with the views of the given items.</summary>
        Friend Shared Sub FillViews(target As ToolStripItemCollection, items As IEnumerable(Of BaseItem), place As ItemPlace)
            target.Clear()
            For Each it As BaseItem In items
                it.AddViews(target, place)
            Next
        End Sub

        ''' <summary>A container shows its sub-items in its parent's place, so it asks its parent to show them again.</summary>
        Friend Overridable Sub ItemsChanged() Implements IItemOwner.ItemsChanged
            If ItemParent IsNot Nothing Then ItemParent.ItemsChanged()
        End Sub

        Friend ReadOnly Property HostControl As Control Implements IItemOwner.HostControl
            Get
                Return If(ItemParent Is Nothing, Nothing, ItemParent.HostControl)
            End Get
        End Property

        Protected Overridable Sub OnClick(e As EventArgs)
            RaiseEvent Click(Me, e)
        End Sub

        Public Sub RaiseClick()
            OnClick(EventArgs.Empty)
        End Sub

        Public Overridable Sub Refresh()
            If View IsNot Nothing Then View.Invalidate()
        End Sub
    End Class

    ''' <summary>A menu item or a toolbar button; its sub-items drop down under it.</summary>
    Public Class ButtonItem
        Inherits BaseItem

        Private ReadOnly _view As ToolStripMenuItem
        Private _image As Image
        Private _imageFixedSize As Size = Size.Empty
        Private _buttonStyle As eButtonStyle
        Private _imagePosition As eImagePosition
        Private _fontBold As Boolean
        Private _fontUnderline As Boolean
        Private _place As ItemPlace = ItemPlace.Menu

        Public Sub New()
            _view = New ToolStripMenuItem()
            InitView(_view)
        End Sub

        Public Sub New(name As String, text As String)
            Me.New()
            Me.Name = name
            Me.Text = text
        End Sub

        Friend Overrides ReadOnly Property View As ToolStripItem
            Get
                Return _view
            End Get
        End Property

        ''' <summary>
        ''' ColorTable, Cursor, the image paddings, PopupAnimation and SubItemsExpandWidth are only
        ''' stored in this stub and change nothing on screen, unlike DotNetBar, where they set the
        ''' button's colors, the mouse pointer over it, the space around its image, how its
        ''' drop-down opens and the width of its expand arrow.
        ''' </summary>
        Public Property ColorTable As eButtonColor
        Public Property Cursor As Cursor
        Public Property ImageListSizeSelection As eButtonImageListSelection = eButtonImageListSelection.NotSet
        Public Property ImagePaddingHorizontal As Integer = 8
        Public Property ImagePaddingVertical As Integer = 6
        Public Property PopupAnimation As ePopupAnimation
        Public Property SubItemsExpandWidth As Integer = 12

        Public Property Checked As Boolean
            Get
                Return _view.Checked
            End Get
            Set(value As Boolean)
                _view.Checked = value
            End Set
        End Property

        Public Property Image As Image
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

        Public Property ButtonStyle As eButtonStyle
            Get
                Return _buttonStyle
            End Get
            Set(value As eButtonStyle)
                _buttonStyle = value
                ApplyPlace(_place)
            End Set
        End Property

        Public Property ImagePosition As eImagePosition
            Get
                Return _imagePosition
            End Get
            Set(value As eImagePosition)
                _imagePosition = value
                ApplyPlace(_place)
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return _view.ForeColor
            End Get
            Set(value As Color)
                _view.ForeColor = value
            End Set
        End Property

        Public Property FontBold As Boolean
            Get
                Return _fontBold
            End Get
            Set(value As Boolean)
                _fontBold = value
                ShowFont()
            End Set
        End Property

        Public Property FontUnderline As Boolean
            Get
                Return _fontUnderline
            End Get
            Set(value As Boolean)
                _fontUnderline = value
                ShowFont()
            End Set
        End Property

        ''' <summary>Opens (True) or closes the drop-down of sub-items.</summary>
        Public Property Expanded As Boolean
            Get
                Return _view.DropDownItems.Count > 0 AndAlso _view.DropDown.Visible
            End Get
            Set(value As Boolean)
                If value AndAlso _view.DropDownItems.Count > 0 Then
                    _view.ShowDropDown()
                ElseIf Not value AndAlso _view.HasDropDownItems Then
                    _view.HideDropDown()
                End If
            End Set
        End Property

        Private Sub ShowImage()
            If _image IsNot Nothing AndAlso Not _imageFixedSize.IsEmpty Then
                _view.Image = New Bitmap(_image, _imageFixedSize)
            Else
                _view.Image = _image
            End If
            ApplyPlace(_place)
        End Sub

        Private Sub ShowFont()
            Dim style As FontStyle = FontStyle.Regular
            If _fontBold Then style = style Or FontStyle.Bold
            If _fontUnderline Then style = style Or FontStyle.Underline
            _view.Font = New Font(_view.Font, style)
        End Sub

        ''' <summary>Shows text, image or both as a DotNetBar button does where it stands, save that on a toolbar
        ''' a plain button shows its text in place of its image, as the images here are blank placeholders.</summary>
        Private Sub ApplyPlace(place As ItemPlace)
            _place = place
            Select Case place
                Case ItemPlace.Toolbar
                    If _buttonStyle <> eButtonStyle.Default Then
                        _view.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                    Else
                        _view.DisplayStyle = If(_image IsNot Nothing AndAlso Caption() = "", ToolStripItemDisplayStyle.Image, ToolStripItemDisplayStyle.Text)
                    End If
                    _view.ImageScaling = ToolStripItemImageScaling.None
                Case ItemPlace.Ribbon
                    _view.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                    _view.ImageScaling = ToolStripItemImageScaling.None
                Case Else
                    _view.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                    _view.ImageScaling = ToolStripItemImageScaling.SizeToFit
            End Select
            If _image IsNot Nothing AndAlso _view.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText Then
                Select Case If(place = ItemPlace.Ribbon, eImagePosition.Top, _imagePosition)
                    Case eImagePosition.Top : _view.TextImageRelation = TextImageRelation.ImageAboveText
                    Case eImagePosition.Bottom : _view.TextImageRelation = TextImageRelation.TextAboveImage
                    Case eImagePosition.Right : _view.TextImageRelation = TextImageRelation.TextBeforeImage
                    Case Else : _view.TextImageRelation = TextImageRelation.ImageBeforeText
                End Select
            End If
        End Sub

        Friend Overrides Sub AddViews(target As ToolStripItemCollection, place As ItemPlace)
            ApplyPlace(place)
            MyBase.AddViews(target, place)
        End Sub

        ''' <summary>The sub-items drop down under this item.</summary>
        Friend Overrides Sub ItemsChanged()
            FillViews(_view.DropDownItems, SubItems, ItemPlace.Menu)
        End Sub

        Public Overrides Sub Refresh()
            _view.Invalidate()
        End Sub
    End Class

    ''' <summary>A line of text in a bar or a menu.</summary>
    Public Class LabelItem
        Inherits BaseItem

        Private ReadOnly _view As New ToolStripLabel()

        Public Sub New()
            InitView(_view)
        End Sub

        Friend Overrides ReadOnly Property View As ToolStripItem
            Get
                Return _view
            End Get
        End Property

        Public Property BackColor As Color
            Get
                Return _view.BackColor
            End Get
            Set(value As Color)
                _view.BackColor = value
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return _view.ForeColor
            End Get
            Set(value As Color)
                _view.ForeColor = value
            End Set
        End Property

        Public Property PaddingLeft As Integer
            Get
                Return _view.Padding.Left
            End Get
            Set(value As Integer)
                Dim p As Padding = _view.Padding
                p.Left = value
                _view.Padding = p
            End Set
        End Property

        Public Property PaddingTop As Integer
            Get
                Return _view.Padding.Top
            End Get
            Set(value As Integer)
                Dim p As Padding = _view.Padding
                p.Top = value
                _view.Padding = p
            End Set
        End Property

        Public Property PaddingBottom As Integer
            Get
                Return _view.Padding.Bottom
            End Get
            Set(value As Integer)
                Dim p As Padding = _view.Padding
                p.Bottom = value
                _view.Padding = p
            End Set
        End Property

        ''' <summary>
        ''' BorderSide, BorderType, SingleLineColor and Stretch are only stored here, so this label
        ''' draws no border, unlike DotNetBar, whose label draws a line on the chosen sides.
        ''' </summary>
        Public Property BorderSide As eBorderSide
        Public Property BorderType As eBorderType
        Public Property SingleLineColor As Color
        Public Property Stretch As Boolean
    End Class

    ''' <summary>A progress bar in a bar.</summary>
    Public Class ProgressBarItem
        Inherits BaseItem

        Private ReadOnly _view As New ToolStripProgressBar()

        Public Sub New()
            InitView(_view)
        End Sub

        Friend Overrides ReadOnly Property View As ToolStripItem
            Get
                Return _view
            End Get
        End Property

        Public Property Minimum As Integer
            Get
                Return _view.Minimum
            End Get
            Set(value As Integer)
                _view.Minimum = value
            End Set
        End Property

        Public Property Maximum As Integer
            Get
                Return _view.Maximum
            End Get
            Set(value As Integer)
                _view.Maximum = value
            End Set
        End Property

        Public Property Value As Integer
            Get
                Return _view.Value
            End Get
            Set(value As Integer)
                _view.Value = Math.Max(_view.Minimum, Math.Min(_view.Maximum, value))
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return _view.Width
            End Get
            Set(value As Integer)
                _view.AutoSize = False
                _view.Width = value
            End Set
        End Property

        ''' <summary>
        ''' ChunkGradientAngle and TextVisible are only stored, so the bar is drawn as a plain
        ''' Windows Forms progress bar with no text on it, unlike DotNetBar, which can draw the
        ''' bar's text over it.
        ''' </summary>
        Public Property ChunkGradientAngle As Single
        Public Property MenuVisibility As eMenuVisibility
        Public Property RecentlyUsed As Boolean
        Public Property TextVisible As Boolean
    End Class

    ''' <summary>Groups items; they show in its parent's place.</summary>
    Public Class ItemContainer
        Inherits BaseItem

        ''' <summary>
        ''' The layout properties here are only stored. The container draws nothing of its own, and
        ''' its sub-items flow into its parent's place. In DotNetBar, by contrast, the container
        ''' lays its items out in its own box along LayoutOrientation, with ItemSpacing between
        ''' them.
        ''' </summary>
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property HorizontalItemAlignment As eHorizontalItemsAlignment
        Public Property ItemSpacing As Integer
        Public Property LayoutOrientation As eOrientation
        Public Property MinimumSize As Size
    End Class

    ''' <summary>A gallery of items; its items show in its parent's place.</summary>
    Public Class GalleryContainer
        Inherits ItemContainer

        ''' <summary>
        ''' These gallery settings are only stored, so no gallery popup or scrollbars ever appear,
        ''' unlike DotNetBar, where they turn on the gallery's popup and its scrolling.
        ''' </summary>
        Public Property EnableGalleryPopup As Boolean = True
        Public Property MultiLine As Boolean = True
        Public Property PopupUsesStandardScrollbars As Boolean = True
    End Class

    ''' <summary>The round application button of a ribbon; its sub-items are the File menu.</summary>
    Public Class Office2007StartButton
        Inherits ButtonItem

        Public Property AutoExpandOnClick As Boolean
        Public Property HotTrackingStyle As eHotTrackingStyle
        Public Property ShowSubItems As Boolean = True
    End Class

    ''' <summary>One button for each open MDI child window of the form; a click activates that window.</summary>
    Public Class MdiWindowListItem
        Inherits BaseItem

        Public Property ShowWindowIcons As Boolean = True

        Friend Overrides Sub AddViews(target As ToolStripItemCollection, place As ItemPlace)
            Dim host As Control = HostControl
            Dim form As Form = If(host Is Nothing, Nothing, host.FindForm())
            If form Is Nothing OrElse Not Visible Then Return
            If BeginGroup AndAlso target.Count > 0 Then target.Add(New ToolStripSeparator())
            For Each child As Form In form.MdiChildren
                If child.IsDisposed OrElse Not child.Visible Then Continue For
                Dim w As Form = child
                Dim mi As New ToolStripMenuItem(w.Text)
                mi.Checked = (w Is form.ActiveMdiChild)
                If ShowWindowIcons AndAlso w.Icon IsNot Nothing Then mi.Image = w.Icon.ToBitmap()
                AddHandler mi.Click, Sub(s, e) w.Activate()
                target.Add(mi)
            Next
        End Sub
    End Class

    ''' <summary>A tab of a RibbonControl; checking it shows its RibbonPanel.</summary>
    Public Class RibbonTabItem
        Inherits ButtonItem

        Private _panel As RibbonPanel

        Public Property Panel As RibbonPanel
            Get
                Return _panel
            End Get
            Set(value As RibbonPanel)
                _panel = value
                Dim rc As RibbonControl = TryCast(ItemParent, RibbonControl)
                If rc IsNot Nothing Then rc.ShowSelectedPanel()
            End Set
        End Property

        Public Shadows Property Checked As Boolean
            Get
                Return MyBase.Checked
            End Get
            Set(value As Boolean)
                MyBase.Checked = value
                Dim rc As RibbonControl = TryCast(ItemParent, RibbonControl)
                If value AndAlso rc IsNot Nothing Then rc.SelectTab(Me)
            End Set
        End Property

        Protected Overrides Sub OnClick(e As EventArgs)
            Checked = True
            MyBase.OnClick(e)
        End Sub
    End Class

    ''' <summary>A panel of a SideBar: a header that, clicked, opens its list of sub-items.</summary>
    Public Class SideBarPanelItem
        Inherits BaseItem

        Private ReadOnly _view As New ToolStripButton()
        Private _image As Image
        Private _fontBold As Boolean

        Public Sub New()
            InitView(_view)
            _view.TextImageRelation = TextImageRelation.ImageBeforeText
            _view.ImageScaling = ToolStripItemImageScaling.SizeToFit
        End Sub

        Friend Overrides ReadOnly Property View As ToolStripItem
            Get
                Return _view
            End Get
        End Property

        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value
                _view.Image = value
            End Set
        End Property

        Public Property FontBold As Boolean
            Get
                Return _fontBold
            End Get
            Set(value As Boolean)
                _fontBold = value
                _view.Font = New Font(_view.Font, If(value, FontStyle.Bold, FontStyle.Regular))
            End Set
        End Property

        Friend Overrides Sub AddViews(target As ToolStripItemCollection, place As ItemPlace)
            target.Add(_view)
            Dim bar As SideBar = TryCast(ItemParent, SideBar)
            _view.Checked = bar IsNot Nothing AndAlso bar.ExpandedPanel Is Me
            If _view.Checked Then
                For Each it As BaseItem In SubItems
                    it.AddViews(target, place)
                Next
            End If
        End Sub

        Protected Overrides Sub OnClick(e As EventArgs)
            Dim bar As SideBar = TryCast(ItemParent, SideBar)
            If bar IsNot Nothing Then bar.ExpandedPanel = Me
            MyBase.OnClick(e)
        End Sub
    End Class

End Namespace
