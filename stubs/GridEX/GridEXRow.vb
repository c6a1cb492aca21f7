' Stand-in for the row classes of Janus.Windows.GridEX: GridEXRow with its cells (GridEXCell),
' and the selected rows (GridEXSelectedItem). A row is a place in the grid's bound list; its cells
' read and write the fields of that record. Row -1 is the total row.

Namespace Janus.Windows.GridEX
    Public Class GridEXRow
        Friend ReadOnly Grid As GridEX

        Friend Sub New(ByVal grid As GridEX, ByVal index As Integer)
            Me.Grid = grid
            RowIndex = index
            Cells = New GridEXCellCollection(Me)
        End Sub

        Public ReadOnly Property RowIndex As Integer
        Public ReadOnly Property Cells As GridEXCellCollection

        Public ReadOnly Property Position As Integer
            Get
                Return RowIndex
            End Get
        End Property

        ''' <summary>The record behind the row (a DataRowView for tables and views).</summary>
        Friend ReadOnly Property Record As Object
            Get
                Return If(RowIndex < 0, Nothing, Grid.Binding.List(RowIndex))
            End Get
        End Property

        ''' <summary>Colours the row (back colour, bold) until the grid is bound again.</summary>
        Public WriteOnly Property RowStyle As GridEXFormatStyle
            Set(ByVal value As GridEXFormatStyle)
                If RowIndex < 0 OrElse value Is Nothing Then Exit Property
                With Grid.Grid.Rows(RowIndex).DefaultCellStyle
                    .BackColor = value.BackColor
                    If value.Font IsNot Nothing Then .Font = value.Font
                    ' A FontBold of False leaves the row's font as it is in this stub, while in
                    ' Janus it sets a regular weight.
                    If value.FontBold = TriState.True Then .Font = New Font(If(.Font, Grid.Grid.Font), FontStyle.Bold)
                End With
            End Set
        End Property

        Public Sub BeginEdit()
            Dim r As IEditableObject = TryCast(Record, IEditableObject)
            If r IsNot Nothing Then r.BeginEdit()
        End Sub

        Public Sub EndEdit()
            Dim r As IEditableObject = TryCast(Record, IEditableObject)
            If r IsNot Nothing Then r.EndEdit()
            If RowIndex >= 0 AndAlso RowIndex < Grid.Grid.Rows.Count Then Grid.Grid.InvalidateRow(RowIndex)
        End Sub

        Public Sub Delete()
            Grid.Binding.RemoveAt(RowIndex)
        End Sub
    End Class

    Public Class GridEXCellCollection
        Private ReadOnly Row As GridEXRow

        Friend Sub New(ByVal row As GridEXRow)
            Me.Row = row
        End Sub

        Default Public ReadOnly Property Item(ByVal column As GridEXColumn) As GridEXCell
            Get
                If column Is Nothing Then Throw New ArgumentNullException("column")
                Return New GridEXCell(Row, column)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal key As String) As GridEXCell
            Get
                Dim c As GridEXColumn = Row.Grid.CurrentTable.Columns(key)
                If c Is Nothing Then Throw New ArgumentException("No column with the key " & key & ".", "key")
                Return New GridEXCell(Row, c)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As GridEXCell
            Get
                Return New GridEXCell(Row, Row.Grid.CurrentTable.Columns(index))
            End Get
        End Property
    End Class

    Public Class GridEXCell
        Private ReadOnly Row As GridEXRow

        Friend Sub New(ByVal row As GridEXRow, ByVal column As GridEXColumn)
            Me.Row = row
            Me.Column = column
        End Sub

        Public ReadOnly Property Column As GridEXColumn

        ''' <summary>The field's value in the record (the aggregate in the total row).</summary>
        Public Property Value As Object
            Get
                If Row.RowIndex < 0 Then Return Row.Grid.Total(Column)
                Dim field As String = Row.Grid.FieldName(Column)
                Dim drv As DataRowView = TryCast(Row.Record, DataRowView)
                If drv IsNot Nothing AndAlso field <> "" AndAlso drv.Row.Table.Columns.Contains(field) Then Return drv(field)
                If field <> "" Then
                    Dim p As PropertyDescriptor = TypeDescriptor.GetProperties(Row.Record).Find(field, True)
                    If p IsNot Nothing Then Return p.GetValue(Row.Record)
                End If
                Return If(Column.View Is Nothing, Nothing, Row.Grid.Grid.Rows(Row.RowIndex).Cells(Column.View.Index).Value)
            End Get
            Set(ByVal value As Object)
                If Row.RowIndex < 0 Then Exit Property
                Dim field As String = Row.Grid.FieldName(Column)
                Dim drv As DataRowView = TryCast(Row.Record, DataRowView)
                If drv IsNot Nothing AndAlso field <> "" AndAlso drv.Row.Table.Columns.Contains(field) Then
                    drv(field) = If(value, DBNull.Value)
                ElseIf Column.View IsNot Nothing Then
                    Row.Grid.Grid.Rows(Row.RowIndex).Cells(Column.View.Index).Value = value
                End If
                If Row.RowIndex < Row.Grid.Grid.Rows.Count Then Row.Grid.Grid.InvalidateRow(Row.RowIndex)
            End Set
        End Property

        ''' <summary>The value as the grid shows it, with the column's FormatString.</summary>
        Public ReadOnly Property Text As String
            Get
                Dim v As Object = Value
                If Row.RowIndex < 0 Then Return Column.FormatTotal(v)
                If Column.FormatString <> "" AndAlso TypeOf v Is IFormattable Then Return DirectCast(v, IFormattable).ToString(Column.FormatString, Nothing)
                Return Convert.ToString(v)
            End Get
        End Property
    End Class

    Public Class GridEXSelectedItem
        Private ReadOnly Row As GridEXRow

        Friend Sub New(ByVal row As GridEXRow)
            Me.Row = row
        End Sub

        Public Function GetRow() As GridEXRow
            Return Row
        End Function
    End Class

    ''' <summary>The selected rows, in the order they stand in the grid.</summary>
    Public Class GridEXSelectedItemCollection
        Implements IEnumerable

        Private ReadOnly Grid As GridEX

        Friend Sub New(ByVal grid As GridEX)
            Me.Grid = grid
        End Sub

        Private Function Items() As List(Of GridEXSelectedItem)
            Return Grid.Grid.SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) r.Index).Where(Function(i) i >= 0 AndAlso i < Grid.RowCount) _
                .OrderBy(Function(i) i).Select(Function(i) New GridEXSelectedItem(Grid.GetRow(i))).ToList
        End Function

        Default Public ReadOnly Property Item(ByVal index As Integer) As GridEXSelectedItem
            Get
                Return Items()(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Items().Count
            End Get
        End Property

        ''' <summary>Selects the row at this index.</summary>
        Public Sub Add(ByVal rowIndex As Integer)
            If rowIndex >= 0 AndAlso rowIndex < Grid.Grid.Rows.Count Then Grid.Grid.Rows(rowIndex).Selected = True
        End Sub

        Public Sub Clear()
            Grid.Grid.ClearSelection()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items().GetEnumerator
        End Function
    End Class
End Namespace
