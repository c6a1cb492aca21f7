' Stand-in for Janus.Windows.GridEX.GridEXLayout and Janus.Windows.Common.Layouts.JanusLayoutReference.
' A layout is the XML the designers keep in LayoutString:
'   <GridEXLayoutData><RootTable><Caption>..</Caption>
'     <Columns Collection="true"><Column0 ID="Key"><Caption>..</Caption><DataMember>..</DataMember>
'       <Key>..</Key><Position>0</Position><Width>100</Width><Visible>False</Visible>
'       <AggregateFunction>Sum</AggregateFunction><FormatString>N0</FormatString>
'       <EditType>NoEdit</EditType><ColumnType>CheckBox</ColumnType><ButtonStyle>ButtonCell</ButtonStyle>
'       <DataTypeCode>Int64</DataTypeCode>...</Column0>...</Columns>
'     <ColumnSets Collection="true"><ColumnSet0><Caption>..</Caption></ColumnSet0>...</ColumnSets>
'   </RootTable></GridEXLayoutData>
' The grid reads its columns and their settings from it; elements it does not know are passed over.
Namespace Janus.Windows.GridEX
    Public Class GridEXLayout
        Public Property LayoutString As String = ""
        Public ReadOnly Property LayoutReferences As New List(Of Janus.Windows.Common.Layouts.JanusLayoutReference)

        Private Shared ReadOnly Fields As String() = {"Caption", "DataMember", "Key", "Position", "Width", "Visible", "AggregateFunction",
            "FormatString", "TotalFormatString", "EditType", "ColumnType", "ButtonStyle", "ButtonText", "MaxLength", "DataTypeCode"}

        ''' <summary>Puts the layout's columns, column sets and caption into the table, when it names any.</summary>
        Friend Sub ApplyTo(ByVal table As GridEXTable)
            If String.IsNullOrEmpty(LayoutString) Then Exit Sub
            Dim root As XElement = XDocument.Parse(LayoutString).Root.Element("RootTable")
            If root Is Nothing Then Exit Sub
            If root.Element("Caption") IsNot Nothing Then table.Caption = root.Element("Caption").Value
            If root.Element("ColumnSets") IsNot Nothing Then
                table.ColumnSets.Clear()
                For Each s As XElement In root.Element("ColumnSets").Elements
                    table.ColumnSets.Add(New GridEXColumnSet With {.Caption = CStr(s.Element("Caption"))})
                Next
            End If
            If root.Element("Columns") Is Nothing Then Exit Sub
            table.Columns.Clear()
            Dim ordered = root.Element("Columns").Elements.Select(Function(e, i) New With {e, .At = If(CType(e.Element("Position"), Integer?), i)}).OrderBy(Function(x) x.At)
            For Each x In ordered
                Dim e As XElement = x.e
                Dim c As New GridEXColumn With {.Key = If(CStr(e.Element("Key")), If(CStr(e.Attribute("ID")), e.Name.LocalName))}
                ' Only the column settings in the cases below, plus the key, position and table
                ' caption, are taken from the layout here; a Janus layout also holds grid settings
                ' such as sort keys, groups and format styles, and this stub leaves all of those
                ' untouched.
                For Each f As XElement In e.Elements
                    Dim v As String = f.Value
                    Select Case f.Name.LocalName
                        Case "Caption" : c.Caption = v
                        Case "DataMember" : c.DataMember = v
                        Case "Width" : c.Width = CInt(Val(v))
                        Case "Visible" : c.Visible = Not String.Equals(v, "False", StringComparison.OrdinalIgnoreCase)
                        Case "FormatString" : c.FormatString = v
                        Case "TotalFormatString" : c.TotalFormatString = v
                        Case "ButtonText" : c.ButtonText = v
                        Case "MaxLength" : c.MaxLength = CInt(Val(v))
                        Case "AggregateFunction" : c.AggregateFunction = Parse(v, c.AggregateFunction)
                        Case "EditType" : c.EditType = Parse(v, c.EditType)
                        Case "ColumnType" : c.ColumnType = Parse(v, c.ColumnType)
                        Case "ButtonStyle" : c.ButtonStyle = Parse(v, c.ButtonStyle)
                        Case "DataTypeCode"
                            Dim code As TypeCode
                            If [Enum].TryParse(v, True, code) AndAlso code > TypeCode.DBNull Then c.DataType = Type.GetType("System." & code.ToString)
                    End Select
                Next
                table.Columns.Add(c)
            Next
        End Sub

        ''' <summary>The named member of an enumeration, or the current value for a name it lacks.</summary>
        Private Shared Function Parse(Of T As Structure)(ByVal name As String, ByVal current As T) As T
            Dim value As T
            Return If([Enum].TryParse(name, True, value), value, current)
        End Function

        ''' <summary>The layout of a table's columns, in the form ApplyTo reads.</summary>
        Friend Shared Function From(ByVal table As GridEXTable) As GridEXLayout
            Dim columns As New XElement("Columns", New XAttribute("Collection", "true"))
            Dim i As Integer = 0
            For Each c As GridEXColumn In table.Columns
                Dim values As Object() = {c.Caption, c.DataMember, c.Key, If(c.View Is Nothing, i, c.View.DisplayIndex), c.Width, c.Visible,
                    c.AggregateFunction, c.FormatString, c.TotalFormatString, c.EditType, c.ColumnType, c.ButtonStyle, c.ButtonText, c.MaxLength, c.DataTypeCode}
                columns.Add(New XElement("Column" & i, New XAttribute("ID", c.Key), Fields.Select(Function(n, k) New XElement(n, values(k)))))
                i += 1
            Next
            Dim sets As New XElement("ColumnSets", New XAttribute("Collection", "true"),
                                     table.ColumnSets.Select(Function(s, k) New XElement("ColumnSet" & k, New XElement("Caption", s.Caption))))
            Dim root As New XElement("RootTable", New XElement("Caption", table.Caption), columns, sets)
            Return New GridEXLayout With {.LayoutString = New XElement("GridEXLayoutData", root).ToString(SaveOptions.DisableFormatting)}
        End Function
    End Class
End Namespace

Namespace Janus.Windows.Common.Layouts
    ''' <summary>An object (such as a button image) that a layout names by its path; only kept.</summary>
    Public Class JanusLayoutReference
        Public Sub New(ByVal path As String)
            Me.Path = path
        End Sub

        Public ReadOnly Property Path As String
        Public Property Instance As Object
    End Class
End Namespace
