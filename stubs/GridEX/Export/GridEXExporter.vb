' Stand-in for Janus.Windows.GridEX.Export.GridEXExporter: writes the shown columns and the rows
' of a grid to a stream as an Excel (XML spreadsheet) workbook, captions in the first row.
Imports System.IO
Imports System.Xml

Namespace Janus.Windows.GridEX.Export
    Public Class GridEXExporter
        Public Property GridEX As GridEX
        Public Property SheetName As String = "Sheet1"

        Public Sub Export(ByVal stream As Stream)
            Dim columns As List(Of GridEXColumn) = GridEX.Grid.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible) _
                .OrderBy(Function(c) c.DisplayIndex).Select(Function(c) CType(c.Tag, GridEXColumn)).ToList
            Const ss As String = "urn:schemas-microsoft-com:office:spreadsheet"
            Using w As XmlWriter = XmlWriter.Create(stream, New XmlWriterSettings With {.Indent = True, .CloseOutput = False})
                w.WriteProcessingInstruction("mso-application", "progid=""Excel.Sheet""")
                w.WriteStartElement("Workbook", ss)
                w.WriteStartElement("Worksheet", ss)
                w.WriteAttributeString("Name", ss, SheetName)
                w.WriteStartElement("Table", ss)
                WriteRow(w, columns.Select(Function(c) CObj(c.Caption)))
                For i As Integer = 0 To GridEX.RowCount - 1
                    Dim row As GridEXRow = GridEX.GetRow(i)
                    WriteRow(w, columns.Select(Function(c) row.Cells(c).Value))
                Next
                w.WriteEndDocument()
            End Using
        End Sub

        Private Shared Sub WriteRow(ByVal w As XmlWriter, ByVal values As IEnumerable(Of Object))
            Const ss As String = "urn:schemas-microsoft-com:office:spreadsheet"
            w.WriteStartElement("Row", ss)
            For Each v As Object In values
                Dim number As Boolean = v IsNot Nothing AndAlso Not TypeOf v Is String AndAlso Not TypeOf v Is Boolean AndAlso IsNumeric(v)
                w.WriteStartElement("Cell", ss)
                w.WriteStartElement("Data", ss)
                w.WriteAttributeString("Type", ss, If(number, "Number", "String"))
                w.WriteString(If(number, Convert.ToString(v, Globalization.CultureInfo.InvariantCulture), Convert.ToString(v)))
                w.WriteEndElement()
                w.WriteEndElement()
            Next
            w.WriteEndElement()
        End Sub
    End Class
End Namespace
