' Stand-in for the enumerations of Dundas Chart for Windows Forms, which can't be had: only the
' values the program's designers set. The plain chart keeps them and draws without them.
Namespace Dundas.Charting.WinControl

    Public Enum GradientType
        None
        TopBottom
    End Enum

    Public Enum ChartDashStyle
        NotSet
        Dash
        Solid
    End Enum

    Public Enum BorderSkinStyle
        None
        Emboss
    End Enum

    Public Enum TickMarkStyle
        None
        Cross
    End Enum

    Public Enum LightStyle
        None
        Realistic
    End Enum

    Public Enum LegendStyle
        Column
    End Enum

    Public Enum ChartColorPalette
        None
        BrightPastel
    End Enum

    Public Enum ChartCommandType
        LoadOptions
        LoadAppearance
        LoadOptionsAppearance
        LoadDefaults
        SaveOptions
        SaveImage
        SaveAppearance
        SaveOptionsAppearance
        Copy
        Print
        PrintPreview
        Show3D
        Show3DNoShadow
        ShowLegend
        ChartType
        ChangeSeriesColor
        InsertShape
        DeleteSelected
        Options
        BringToFront
        SendToBack
    End Enum

End Namespace
