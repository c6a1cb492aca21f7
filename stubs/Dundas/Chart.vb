' Stand-in for Dundas.Charting.WinControl.Chart of Dundas Chart for Windows Forms, which can't be
' had. A chart renderer is not rebuilt: this plain control holds its areas, series, legends and
' titles and draws the points of its series as simple bars under their values, with the X values
' as labels along the bottom. Style settings are kept and not drawn.
Namespace Dundas.Charting.WinControl

    Public Class Chart
        Inherits Control
        Implements ComponentModel.ISupportInitialize

        Private Shared ReadOnly BarColors As Color() = {Color.SteelBlue, Color.Orange, Color.SeaGreen, Color.IndianRed, Color.MediumPurple}

        Public ReadOnly Property ChartAreas As New ChartElementCollection(Of ChartArea)
        Public ReadOnly Property Series As New ChartElementCollection(Of Series)
        ''' <summary>
        ''' Legends are kept but never drawn, and Legend.Enabled is not read. Dundas draws each
        ''' enabled legend beside the plot, listing the series by name or LegendText.
        ''' </summary>
        Public ReadOnly Property Legends As New ChartElementCollection(Of Legend)
        Public ReadOnly Property Titles As New ChartElementCollection(Of Title)
        Public ReadOnly Property BorderSkin As New BorderSkin
        Public ReadOnly Property UI As New ChartUI
        Public Property AlwaysRecreateHotregions As Boolean
        Public Property BackGradientEndColor As Color
        Public Property BackGradientType As GradientType
        Public Property BorderLineColor As Color
        Public Property BorderLineStyle As ChartDashStyle
        Public Property Palette As ChartColorPalette

        Public Sub New()
            ChartAreas.Owner = Me : Series.Owner = Me : Legends.Owner = Me : Titles.Owner = Me
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
        End Sub

        Public Sub BeginInit() Implements ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ComponentModel.ISupportInitialize.EndInit
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim plot As Rectangle = ClientRectangle
            plot.Inflate(-10, -10)

            Dim titleText As String = String.Join(" ", Titles.Select(Function(t) t.Text).Where(Function(t) t <> ""))
            If titleText <> "" Then
                TextRenderer.DrawText(g, titleText, Font, New Rectangle(plot.Left, plot.Top, plot.Width, Font.Height), ForeColor)
                plot = Rectangle.FromLTRB(plot.Left, plot.Top + Font.Height + 4, plot.Right, plot.Bottom)
            End If

            Dim groups As Integer = If(Series.Count = 0, 0, Series.Max(Function(s) s.Points.Count))
            Dim area As ChartArea = If(ChartAreas.Count > 0, ChartAreas(0), Nothing)
            Dim labelFont As Font = If(area IsNot Nothing AndAlso area.AxisX.LabelStyle.Font IsNot Nothing, area.AxisX.LabelStyle.Font, Font)
            Dim angle As Integer = If(area Is Nothing, 0, area.AxisX.LabelStyle.FontAngle)

            ' Room under the bars for the X labels, turned by the axis' label angle.
            Dim labelRoom As Single = labelFont.Height
            For Each s As Series In Series
                For Each p As DataPoint In s.Points
                    Dim w As Single = g.MeasureString(Convert.ToString(p.XValue), labelFont).Width
                    labelRoom = Math.Max(labelRoom, CSng(Math.Abs(w * Math.Sin(angle * Math.PI / 180)) + labelFont.Height))
                Next
            Next
            labelRoom = Math.Min(labelRoom, plot.Height / 2.0F)
            plot = Rectangle.FromLTRB(plot.Left, plot.Top + Font.Height, plot.Right, plot.Bottom - CInt(labelRoom))
            If plot.Width <= 0 OrElse plot.Height <= 0 Then Exit Sub

            Dim lo As Double = 0, hi As Double = 0
            For Each s As Series In Series
                For Each p As DataPoint In s.Points
                    lo = Math.Min(lo, p.YValue) : hi = Math.Max(hi, p.YValue)
                Next
            Next
            ' Only a Maximum above the data raises the top here, and a lower one is passed over.
            ' Dundas puts the top of the axis at any set Maximum and clips what lies above it.
            If area IsNot Nothing AndAlso Not Double.IsNaN(area.AxisY.Maximum) Then hi = Math.Max(hi, area.AxisY.Maximum)
            If hi = lo Then hi = lo + 1
            Dim yOf = Function(v As Double) CSng(plot.Bottom - (v - lo) / (hi - lo) * plot.Height)

            ' No grid lines or tick marks are drawn, though MajorGrid starts enabled. Dundas draws
            ' an axis's major grid while it is enabled.
            g.DrawLine(Pens.Black, plot.Left, plot.Top, plot.Left, plot.Bottom)
            g.DrawLine(Pens.Black, plot.Left, yOf(0), plot.Right, yOf(0))
            If groups = 0 Then Exit Sub

            Dim groupWidth As Single = CSng(plot.Width / groups)
            Dim barWidth As Single = groupWidth * 0.8F / Series.Count
            For si As Integer = 0 To Series.Count - 1
                Dim s As Series = Series(si)
                Using brush As New SolidBrush(BarColors(si Mod BarColors.Length))
                    For pi As Integer = 0 To s.Points.Count - 1
                        Dim p As DataPoint = s.Points(pi)
                        Dim x As Single = plot.Left + pi * groupWidth + groupWidth * 0.1F + si * barWidth
                        Dim top As Single = Math.Min(yOf(p.YValue), yOf(0))
                        g.FillRectangle(brush, x, top, Math.Max(barWidth - 1, 1), Math.Abs(yOf(p.YValue) - yOf(0)))
                        If s.ShowLabelAsValue Then
                            g.DrawString(p.YValue.ToString(), Font, Brushes.Black, x, top - Font.Height)
                        End If
                    Next
                End Using
            Next

            ' X labels under each group, from the first series that has a point there.
            For pi As Integer = 0 To groups - 1
                Dim i As Integer = pi
                Dim p As DataPoint = Series.Where(Function(s) s.Points.Count > i).First().Points(i)
                Dim state = g.Save()
                g.TranslateTransform(plot.Left + (pi + 0.5F) * groupWidth, plot.Bottom + 2)
                g.RotateTransform(angle)
                Dim text As String = Convert.ToString(p.XValue)
                Dim size As SizeF = g.MeasureString(text, labelFont)
                If angle = 0 Then
                    g.DrawString(text, labelFont, Brushes.Black, -size.Width / 2, 0)
                Else
                    ' A turned label hangs down from under its bar, reading towards it.
                    g.DrawString(text, labelFont, Brushes.Black, If(angle < 0, -size.Width, 0), -size.Height / 2)
                End If
                g.Restore(state)
            Next
        End Sub

    End Class

End Namespace
