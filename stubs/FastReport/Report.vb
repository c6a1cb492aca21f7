' Stand-in for FastReport.Report of the FastReport reporting library, which can't be had.
' A report renderer is not rebuilt: the report keeps its definition as the bytes it was loaded
' from and saves them back unchanged, holds the data registered with it, and Show presents that
' data in a plain preview window (FastReport.PreviewForm), one grid a registered source.
Namespace FastReport

    Public Class Report

        ''' <summary>The definition as loaded or as last edited; Nothing for a new report.</summary>
        Private Definition As Byte()

        Private ReadOnly Sources As New List(Of Data.ReportDataSource)

        ''' <summary>
        ''' Registers data under a name. A DataSet registers each of its tables under the table's
        ''' name; a name registered again replaces the earlier data.
        ''' </summary>
        Public Sub RegisterData(ByVal data As Object, ByVal name As String)
            If TypeOf data Is DataSet Then
                For Each t As DataTable In CType(data, DataSet).Tables
                    RegisterData(t, t.TableName)
                Next
                Exit Sub
            End If
            Sources.RemoveAll(Function(s) s.Name = name)
            Sources.Add(New Data.ReportDataSource(name, data))
        End Sub

        ''' <summary>Reads the definition from the stream's position to its end; like the library's Load it resets the report, so data registered before is dropped.</summary>
        Public Sub Load(ByVal stream As IO.Stream)
            Dim ms As New IO.MemoryStream
            stream.CopyTo(ms)
            Definition = ms.ToArray()
            Sources.Clear()
        End Sub

        ''' <summary>Writes the definition; a new report writes the list of its data sources.</summary>
        Public Sub Save(ByVal stream As IO.Stream)
            Dim bytes As Byte() = If(Definition, Text.Encoding.UTF8.GetBytes(DefinitionText))
            stream.Write(bytes, 0, bytes.Length)
        End Sub

        ''' <summary>Shows the registered data in the preview window and waits until it is closed.</summary>
        Public Sub Show()
            Using f As New PreviewForm(Sources)
                f.ShowDialog()
            End Using
        End Sub

        ''' <summary>The definition as text, for the designer.</summary>
        Friend Property DefinitionText As String
            Get
                If Definition IsNot Nothing Then Return Text.Encoding.UTF8.GetString(Definition)
                Dim sb As New Text.StringBuilder
                sb.AppendLine("<?xml version=""1.0"" encoding=""utf-8""?>")
                sb.AppendLine("<Report>")
                For Each s As Data.ReportDataSource In Sources
                    sb.AppendLine("  <Data Name=""" & Security.SecurityElement.Escape(s.Name) & """ />")
                Next
                sb.AppendLine("</Report>")
                Return sb.ToString()
            End Get
            Set(ByVal value As String)
                Definition = Text.Encoding.UTF8.GetBytes(value)
            End Set
        End Property

    End Class

End Namespace
