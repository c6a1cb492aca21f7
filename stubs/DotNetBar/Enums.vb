' Stand-in for the enumerations of DevComponents DotNetBar that the program's designers set.
' Only the values the callers name; they pick styles, which these stand-ins keep and mostly do not draw.
Namespace DevComponents.DotNetBar

    Public Enum eDotNetBarStyle
        [Default]
        OfficeXP
        Office2000
        VS2005
        Office2003
        Office2007
        StyleManagerControlled
        Office2010
        VS2010
        Windows7
        Metro
    End Enum

    Public Enum eButtonColor
        Flat
        Orange
        OrangeWithBackground
        Office2007WithBackground
        Blue
        BlueWithBackground
        BlueOrb
        Magenta
        MagentaWithBackground
        Office2010
        Office2010WithBackground
        OfficeSkin
    End Enum

    Public Enum eButtonImageListSelection
        NotSet = -1
        [Default] = 0
        Auto
        ImageAutomatic
        Inherit
        None
        NotSupported
        Unspecified
    End Enum

    Public Enum eButtonStyle
        [Default]
        TextOnlyAlways
        ImageAndText
    End Enum

    Public Enum eButtonTextAlignment
        Left
        Center
        Right
    End Enum

    Public Enum eImagePosition
        Left
        Right
        Top
        Bottom
    End Enum

    Public Enum eColorSchemePart
        None
        BarBackground
        BarBackground2
        BarDockedBorder
        ItemText
        PanelBackground
        PanelBackground2
        PanelBorder
        PanelText
    End Enum

    Public Enum eBorderType
        None
        SingleLine
        Etched
        RaisedInner
    End Enum

    Public Enum eBorderSide
        None = 0
        Left = 1
        Right = 2
        Top = 4
        Bottom = 8
        All = 15
    End Enum

    Public Enum eCheckBoxStyle
        CheckBox
        RadioButton
    End Enum

    Public Enum eDockSide
        None
        Left
        Right
        Top
        Bottom
        Document
    End Enum

    Public Enum eMenuVisibility
        VisibleAlways
        VisibleIfRecentlyUsed
    End Enum

    Public Enum eStyleBorderType
        None
        Solid
    End Enum

    Public Enum eStyleTextAlignment
        Near
        Center
        Far
    End Enum

    Public Enum eCornerType
        Inherit
        Square
        Rounded
    End Enum

    Public Enum eTabStripStyle
        Flat
        Office2003
        OneNote
        VS2005
        VS2005Document
        Office2007Document
        Office2007Dock
        Office2007
        Office2010
        Office2010BackstageBlue
        Metro
    End Enum

    Public Enum eTabLayoutType
        FitContainer
        FixedWithNavigationBox
        MultilineNoNavigationBox
        MultilineWithNavigationBox
        SingleLine
        SingleLineAutoSize
    End Enum

    Public Enum eTooltipColor
        [Default]
        System
        Gray
    End Enum

    Public Enum eOrientation
        Horizontal
        Vertical
    End Enum

    Public Enum eHorizontalItemsAlignment
        Left
        Center
        Right
    End Enum

    Public Enum eHotTrackingStyle
        [Default]
        None
        Image
    End Enum

    Public Enum eGrabHandleStyle
        None
        Office2003
        DoubleLine
        ResizeHandle
    End Enum

    Public Enum ePopupAnimation
        ManagerControlled
        None
        Fade
        Slide
        Unfold
    End Enum

    Public Enum eWatermarkBehavior
        HideOnFocus
        HideNonEmpty
    End Enum

    ''' <summary>Keys a DotNetBarManager passes on to the focused control (Ctrl+C and so on).</summary>
    Public Enum eShortcut
        None = 0
        F1 = Keys.F1
        Ins = Keys.Insert
        Del = Keys.Delete
        CtrlA = Keys.Control Or Keys.A
        CtrlC = Keys.Control Or Keys.C
        CtrlV = Keys.Control Or Keys.V
        CtrlX = Keys.Control Or Keys.X
        CtrlY = Keys.Control Or Keys.Y
        CtrlZ = Keys.Control Or Keys.Z
    End Enum

End Namespace

Namespace DevComponents.DotNetBar.Rendering

    Public Enum eOffice2007ColorScheme
        Blue
        Black
        Silver
    End Enum

End Namespace
