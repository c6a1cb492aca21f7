' Stand-in for the parts of a chart of Dundas Chart for Windows Forms, which can't be had: areas,
' axes, legends, series with their points, titles, border skin and the chart's commands, each with
' only the members the program's forms set. Style values are kept; Chart draws from the points.
Namespace Dundas.Charting.WinControl

    ''' <summary>A part of a chart that its collection finds by name.</summary>
    Public Class ChartNamedElement
        Public Property Name As String = ""
    End Class

    Public Class ChartElementCollection(Of T As ChartNamedElement)
        Inherits ObjectModel.Collection(Of T)

        Friend Owner As Chart

        Default Public Overloads ReadOnly Property Item(ByVal name As String) As T
            Get
                For Each e As T In Me
                    If e.Name = name Then Return e
                Next
                Throw New ArgumentException("No chart element named " & name)
            End Get
        End Property

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            MyBase.InsertItem(index, item)
            If TypeOf item Is Series Then CType(CObj(item), Series).Points.Owner = Owner
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub
    End Class

    Public Class ChartArea
        Inherits ChartNamedElement
        Public ReadOnly Property Area3DStyle As New ChartArea3DStyle
        Public ReadOnly Property AxisX As New Axis
        Public ReadOnly Property AxisX2 As New Axis
        Public ReadOnly Property AxisY As New Axis
        Public ReadOnly Property AxisY2 As New Axis
        Public Property BackColor As Color = Color.White
        Public Property BorderColor As Color = Color.Black
        Public Property BorderStyle As ChartDashStyle
        Public Property ShadowOffset As Integer
    End Class

    Public Class ChartArea3DStyle
        Public Property Light As LightStyle
        Public Property WallWidth As Integer
    End Class

    Public Class Axis
        Public ReadOnly Property MajorGrid As New Grid
        Public ReadOnly Property MinorGrid As New Grid With {.Enabled = False}
        Public ReadOnly Property MajorTickMark As New TickMark
        Public ReadOnly Property MinorTickMark As New TickMark
        Public ReadOnly Property LabelStyle As New LabelStyle
        Public Property TitleFont As Font
        Public Property LineStyle As ChartDashStyle = ChartDashStyle.Solid
        Public Property Margin As Boolean = True
        Public Property Interval As Double
        ''' <summary>Top of the axis; NaN (the start) or a value not above the data lets the data set it.</summary>
        Public Property Maximum As Double = Double.NaN
    End Class

    Public Class Grid
        Public Property Enabled As Boolean = True
        Public Property LineColor As Color = Color.Black
    End Class

    Public Class TickMark
        Public Property Style As TickMarkStyle
        Public Property Size As Single = 1
    End Class

    Public Class LabelStyle
        Public Property Font As Font
        ''' <summary>Angle of the axis labels in degrees, -90 to 90.</summary>
        Public Property FontAngle As Integer
    End Class

    Public Class Legend
        Inherits ChartNamedElement
        Public Property Alignment As StringAlignment
        Public Property BackColor As Color
        Public Property BorderColor As Color
        Public Property Enabled As Boolean = True
        Public Property LegendStyle As LegendStyle
        Public Property ShadowOffset As Integer
    End Class

    Public Class Title
        Inherits ChartNamedElement
        Public Property Text As String = ""
    End Class

    Public Class Series
        Inherits ChartNamedElement
        Public ReadOnly Property Points As New DataPointCollection
        Public ReadOnly Property SmartLabels As New SmartLabelsStyle
        Public Property ShowLabelAsValue As Boolean
        Public Property LegendText As String = ""
        Public Property CustomAttributes As String = ""
        Public Property PaletteCustomColors As Color()
        Public Property BorderColor As Color
        Public Property BackGradientEndColor As Color
        Public Property ShadowOffset As Integer
    End Class

    Public Class SmartLabelsStyle
        Public Property Enabled As Boolean
    End Class

    Public Class DataPoint
        ''' <summary>The X value as given; it is shown as the point's label.</summary>
        Public Property XValue As Object
        Public Property YValue As Double
    End Class

    Public Class DataPointCollection
        Inherits ObjectModel.Collection(Of DataPoint)

        Friend Owner As Chart

        Public Sub AddXY(ByVal xValue As Object, ByVal yValue As Object)
            Add(New DataPoint With {.XValue = xValue, .YValue = ToDouble(yValue)})
        End Sub

        ''' <summary>Replaces the points with one a pair of the two lists, as far as the shorter reaches.</summary>
        Public Sub DataBindXY(ByVal xValues As IEnumerable, ByVal yValues As IEnumerable)
            Clear()
            Dim ys As IEnumerator = yValues.GetEnumerator()
            For Each x As Object In xValues
                If Not ys.MoveNext() Then Exit For
                AddXY(x, ys.Current)
            Next
        End Sub

        Private Shared Function ToDouble(ByVal value As Object) As Double
            If value Is Nothing OrElse IsDBNull(value) OrElse Not IsNumeric(value) Then Return 0
            Return CDbl(value)
        End Function

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As DataPoint)
            MyBase.InsertItem(index, item)
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub
    End Class

    Public Class BorderSkin
        Public Property FrameBackColor As Color
        Public Property FrameBackGradientEndColor As Color
        Public Property FrameBorderColor As Color
        Public Property FrameBorderWidth As Integer
        Public Property PageColor As Color
        Public Property SkinStyle As BorderSkinStyle
    End Class

    ''' <summary>A command of the chart's toolbar and context menu; kept only, the plain chart has neither.</summary>
    Public Class Command
        Public Property CommandType As ChartCommandType
        Public Property Description As String = ""
        Public Property Text As String = ""
        Public ReadOnly Property SubCommands As New ObjectModel.Collection(Of Command)
    End Class

    Public Class ChartUI
        Public ReadOnly Property Commands As New ObjectModel.Collection(Of Command)
        Public ReadOnly Property ContextMenu As New ChartContextMenu
        Public ReadOnly Property Toolbar As New ChartToolbar
        Public Property PropertyDialogTitle As String = ""
    End Class

    Public Class ChartContextMenu
        Public Property Enabled As Boolean
    End Class

    Public Class ChartToolbar
        Public ReadOnly Property BorderSkin As New BorderSkin
        Public Property BorderColor As Color
        Public Property Enabled As Boolean
    End Class

End Namespace
