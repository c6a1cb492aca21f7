' Stand-in for Janus.Windows.GridEX.GridEXPrintDocument: a PrintDocument that prints the shown
' columns (captions first) and the rows of a grid, page after page; with SizingColumns the columns
' are sized to fit the page width. Right-to-left grids print from the right.
Imports System.Drawing.Printing

Namespace Janus.Windows.GridEX
    Public Class GridEXPrintDocument
        Inherits PrintDocument

        Public Property GridEX As GridEX
        Public Property FitColumns As FitColumnsMode
        Private NextRow As Integer

        Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
            MyBase.OnBeginPrint(e)
            NextRow = 0
        End Sub

        Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            Dim columns As List(Of GridEXColumn) = GridEX.Grid.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible) _
                .OrderBy(Function(c) c.DisplayIndex).Select(Function(c) CType(c.Tag, GridEXColumn)).ToList
            Dim area As Rectangle = e.MarginBounds
            Dim widths As Single() = columns.Select(Function(c) CSng(c.Width)).ToArray
            Dim total As Single = widths.Sum
            If FitColumns = FitColumnsMode.SizingColumns AndAlso total > 0 Then widths = widths.Select(Function(w) w * area.Width / total).ToArray
            Dim font As Font = GridEX.Grid.Font
            Dim height As Single = font.GetHeight(e.Graphics) + 6
            Dim y As Single = area.Top
            DrawLine(e.Graphics, columns.Select(Function(c) c.Caption).ToArray, widths, area, y, height, New Font(font, FontStyle.Bold))
            y += height
            While NextRow < GridEX.RowCount AndAlso y + height <= area.Bottom
                Dim row As GridEXRow = GridEX.GetRow(NextRow)
                DrawLine(e.Graphics, columns.Select(Function(c) row.Cells(c).Text).ToArray, widths, area, y, height, font)
                y += height
                NextRow += 1
            End While
            e.HasMorePages = NextRow < GridEX.RowCount
        End Sub

        Private Sub DrawLine(ByVal g As Graphics, ByVal texts As String(), ByVal widths As Single(), ByVal area As Rectangle,
                             ByVal y As Single, ByVal height As Single, ByVal font As Font)
            Dim rtl As Boolean = GridEX.RightToLeft = RightToLeft.Yes
            Dim x As Single = If(rtl, area.Right, area.Left)
            Using format As New StringFormat With {.LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter}
                If rtl Then format.FormatFlags = StringFormatFlags.DirectionRightToLeft
                For i As Integer = 0 To texts.Length - 1
                    If rtl Then x -= widths(i)
                    Dim cell As New RectangleF(x, y, widths(i), height)
                    g.DrawRectangle(Pens.Gray, cell.X, cell.Y, cell.Width, cell.Height)
                    g.DrawString(texts(i), font, Brushes.Black, RectangleF.Inflate(cell, -2, 0), format)
                    If Not rtl Then x += widths(i)
                Next
            End Using
        End Sub
    End Class
End Namespace
