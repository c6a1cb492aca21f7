' Stand-in for the table and column classes of Janus.Windows.GridEX (GridEXTable, GridEXColumn,
' their collections and GridEXColumnSet). Each GridEXColumn drives one column of the DataGridView
' inside the grid: key, caption, bound field, width, visibility, format, editing and cell kind.

Namespace Janus.Windows.GridEX
    Public Class GridEXTable
        Friend ReadOnly Grid As GridEX
        Private Caption_ As String = ""
        ''' <summary>True while the columns are those the grid took from its data itself.</summary>
        Friend Retrieved As Boolean

        Friend Sub New(ByVal grid As GridEX)
            Me.Grid = grid
            Columns = New GridEXColumnCollection(Me)
        End Sub

        Public ReadOnly Property Columns As GridEXColumnCollection
        Public ReadOnly Property ColumnSets As New GridEXColumnSetCollection

        ''' <summary>Shown above the grid when TableHeaders is True.</summary>
        Public Property Caption As String
            Get
                Return Caption_
            End Get
            Set(ByVal value As String)
                Caption_ = If(value, "")
                Grid.TableHeader.Text = Caption_
            End Set
        End Property

        ''' <summary>
        ''' Takes one column per field of the table when there are no columns yet, or when the
        ''' columns were taken from an earlier table with other fields. Columns set by a layout or
        ''' by the program stay as they are.
        ''' </summary>
        Friend Sub FitTo(ByVal table As DataTable)
            If Columns.Count > 0 AndAlso Not Retrieved Then Exit Sub
            Dim fields As String() = table.Columns.Cast(Of DataColumn).Select(Function(d) d.ColumnName).ToArray
            If Columns.Count = fields.Length AndAlso Columns.Cast(Of GridEXColumn).Select(Function(c) c.DataMember).SequenceEqual(fields) Then Exit Sub
            Columns.Clear()
            For Each d As DataColumn In table.Columns
                Columns.Add(New GridEXColumn With {.Key = d.ColumnName, .Caption = d.Caption, .DataMember = d.ColumnName,
                                                   .ColumnType = If(d.DataType Is GetType(Boolean), ColumnType.CheckBox, ColumnType.Text)})
            Next
            Retrieved = True
        End Sub

        Friend Sub SyncAll()
            For Each c As GridEXColumn In Columns
                c.Sync()
            Next
        End Sub
    End Class

    Public Class GridEXColumnCollection
        Implements IEnumerable

        Private ReadOnly Table As GridEXTable
        Private ReadOnly Items As New List(Of GridEXColumn)

        Friend Sub New(ByVal table As GridEXTable)
            Me.Table = table
        End Sub

        ''' <summary>The column with this key (case ignored), or Nothing.</summary>
        Default Public ReadOnly Property Item(ByVal key As String) As GridEXColumn
            Get
                Return Items.FirstOrDefault(Function(c) String.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As GridEXColumn
            Get
                Return Items(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Public Function Add(ByVal column As GridEXColumn) As GridEXColumn
            Items.Add(column)
            column.Table = Table
            Table.Retrieved = False
            column.Sync()
            Return column
        End Function

        Public Sub Remove(ByVal column As GridEXColumn)
            If Not Items.Remove(column) Then Exit Sub
            If column.View IsNot Nothing Then Table.Grid.Grid.Columns.Remove(column.View)
            column.View = Nothing
            column.Table = Nothing
        End Sub

        Public Sub Clear()
            For Each c As GridEXColumn In Items.ToArray
                Remove(c)
            Next
        End Sub

        ''' <summary>The column shown at this place, counting from the first shown place.</summary>
        Public Function GetColumnInPosition(ByVal position As Integer) As GridEXColumn
            Dim byPlace = Items.OrderBy(Function(c) If(c.View Is Nothing, Items.IndexOf(c), c.View.DisplayIndex)).ToList
            Return If(position >= 0 AndAlso position < byPlace.Count, byPlace(position), Nothing)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.ToArray.GetEnumerator
        End Function
    End Class

    Public Class GridEXColumn
        Private Key_ As String = ""
        Private Caption_ As String = ""
        Private DataMember_ As String = ""
        Private Width_ As Integer = 100
        Private Visible_ As Boolean = True
        Private FormatString_ As String = ""
        Private ColumnType_ As ColumnType = ColumnType.Text
        Private EditType_ As EditType = EditType.TextBox
        Private ButtonStyle_ As ButtonStyle = ButtonStyle.NoButton
        Private MaxLength_ As Integer
        Private AggregateFunction_ As AggregateFunction = AggregateFunction.None
        Private WithEvents CellStyle_ As New GridEXFormatStyle
        Friend Table As GridEXTable
        Friend View As DataGridViewColumn
        Friend DataTypeSet As Type

        Public Property Key As String
            Get
                Return Key_
            End Get
            Set(ByVal value As String)
                Key_ = If(value, "") : Sync()
            End Set
        End Property

        Public Property Caption As String
            Get
                Return Caption_
            End Get
            Set(ByVal value As String)
                Caption_ = If(value, "") : Sync()
            End Set
        End Property

        ''' <summary>The field of the bound list the column shows.</summary>
        Public Property DataMember As String
            Get
                Return DataMember_
            End Get
            Set(ByVal value As String)
                DataMember_ = If(value, "") : Sync()
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return If(View Is Nothing, Width_, View.Width)
            End Get
            Set(ByVal value As Integer)
                Width_ = value : Sync()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return Visible_
            End Get
            Set(ByVal value As Boolean)
                Visible_ = value : Sync()
            End Set
        End Property

        Public Property FormatString As String
            Get
                Return FormatString_
            End Get
            Set(ByVal value As String)
                FormatString_ = If(value, "") : Sync()
            End Set
        End Property

        Public Property ColumnType As ColumnType
            Get
                Return ColumnType_
            End Get
            Set(ByVal value As ColumnType)
                ColumnType_ = value : Sync()
            End Set
        End Property

        Public Property EditType As EditType
            Get
                Return EditType_
            End Get
            Set(ByVal value As EditType)
                EditType_ = value : Sync()
            End Set
        End Property

        ''' <summary>Any style but NoButton shows the cells as buttons that raise ColumnButtonClick.</summary>
        Public Property ButtonStyle As ButtonStyle
            Get
                Return ButtonStyle_
            End Get
            Set(ByVal value As ButtonStyle)
                ButtonStyle_ = value : Sync()
            End Set
        End Property

        Public Property MaxLength As Integer
            Get
                Return MaxLength_
            End Get
            Set(ByVal value As Integer)
                MaxLength_ = value : Sync()
            End Set
        End Property

        Public Property AggregateFunction As AggregateFunction
            Get
                Return AggregateFunction_
            End Get
            Set(ByVal value As AggregateFunction)
                AggregateFunction_ = value : Sync()
            End Set
        End Property

        Public Property TotalFormatString As String = ""
        Public Property ButtonText As String = ""

        Public ReadOnly Property CellStyle As GridEXFormatStyle
            Get
                Return CellStyle_
            End Get
        End Property

        ''' <summary>The type of the bound field; String when the column has none.</summary>
        Public Property DataType As Type
            Get
                If DataTypeSet IsNot Nothing Then Return DataTypeSet
                Dim t As DataTable = If(Table Is Nothing, Nothing, Table.Grid.BoundTable)
                If t IsNot Nothing AndAlso DataMember_ <> "" AndAlso t.Columns.Contains(DataMember_) Then Return t.Columns(DataMember_).DataType
                Return GetType(String)
            End Get
            Set(ByVal value As Type)
                DataTypeSet = value
            End Set
        End Property

        Public ReadOnly Property DataTypeCode As TypeCode
            Get
                Return Type.GetTypeCode(DataType)
            End Get
        End Property

        Private Sub CellStyle_Changed() Handles CellStyle_.Changed
            Sync()
        End Sub

        Friend Function FormatTotal(ByVal value As Object) As String
            Dim f As String = If(TotalFormatString <> "", TotalFormatString, FormatString_)
            If f <> "" AndAlso TypeOf value Is IFormattable Then Return DirectCast(value, IFormattable).ToString(f, Nothing)
            Return Convert.ToString(value)
        End Function

        ''' <summary>Brings the DataGridView column in line with this column's settings.</summary>
        Friend Sub Sync()
            If Table Is Nothing Then Exit Sub
            Dim grid As GridEX = Table.Grid
            Dim kind As Type = If(ColumnType_ = ColumnType.CheckBox, GetType(DataGridViewCheckBoxColumn),
                                  If(ButtonStyle_ <> ButtonStyle.NoButton, GetType(DataGridViewButtonColumn), GetType(DataGridViewTextBoxColumn)))
            If View Is Nothing OrElse View.GetType IsNot kind Then
                Dim fresh As DataGridViewColumn = CType(Activator.CreateInstance(kind), DataGridViewColumn)
                fresh.Tag = Me
                If View Is Nothing Then
                    grid.Grid.Columns.Add(fresh)
                Else
                    Dim at As Integer = View.Index
                    grid.Grid.Columns.RemoveAt(at)
                    grid.Grid.Columns.Insert(at, fresh)
                End If
                View = fresh
            End If
            View.Name = Key_
            View.HeaderText = Caption_
            Dim rebind As Boolean = View.DataPropertyName <> grid.FieldName(Me) AndAlso grid.Binding.DataSource IsNot Nothing AndAlso grid.Grid.DataSource IsNot Nothing
            View.DataPropertyName = grid.FieldName(Me)
            View.Width = Math.Max(Width_, 5)
            View.FillWeight = Math.Max(Width_, 1)
            View.Visible = Visible_
            View.ReadOnly = Not grid.Editable(Me)
            View.SortMode = If(grid.SortColumns, DataGridViewColumnSortMode.Automatic, DataGridViewColumnSortMode.NotSortable)
            View.DefaultCellStyle.Format = FormatString_
            View.DefaultCellStyle.BackColor = CellStyle_.BackColor
            If CellStyle_.Font IsNot Nothing Then View.DefaultCellStyle.Font = CellStyle_.Font
            If TypeOf View Is DataGridViewTextBoxColumn Then DirectCast(View, DataGridViewTextBoxColumn).MaxInputLength = If(MaxLength_ > 0, MaxLength_, 32767)
            If TypeOf View Is DataGridViewButtonColumn Then
                DirectCast(View, DataGridViewButtonColumn).Text = ButtonText
                DirectCast(View, DataGridViewButtonColumn).UseColumnTextForButtonValue = ButtonText <> ""
            End If
            If rebind Then grid.Rebind()
        End Sub
    End Class

    ''' <summary>
    ''' In this stub a column set keeps only its caption, and no columns are placed under it and
    ''' nothing is drawn for it; in Janus a column set groups its columns under one shared header.
    ''' </summary>
    Public Class GridEXColumnSet
        Public Property Caption As String = ""
    End Class

    Public Class GridEXColumnSetCollection
        Inherits List(Of GridEXColumnSet)
    End Class
End Namespace
