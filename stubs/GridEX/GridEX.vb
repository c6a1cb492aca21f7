' Stand-in for Janus.Windows.GridEX.GridEX, the grid control of the Janus GridEX library.
' Built on the Windows Forms DataGridView: it binds the DataTable, DataView or DataSet it is given
' (or keeps its own rows for AddItem), shows the columns of CurrentTable by key, caption, width and
' visibility, edits cells where AllowEdit and the column's EditType allow it, totals the columns
' that have an AggregateFunction in a total row, and raises the events the program's forms handle.
' Properties that only style the real control keep their value and do nothing more.

Namespace Janus.Windows.GridEX
    Public Class GridEX
        Inherits UserControl
        Implements ISupportInitialize

        Friend ReadOnly Grid As New InnerGrid
        Friend ReadOnly Binding As New BindingSource
        Private ReadOnly TotalBar As New Panel
        Private ReadOnly GroupByBox As New Label
        Friend ReadOnly TableHeader As New Label
        Private ReadOnly RootTable_ As GridEXTable
        Private DataSource_ As Object
        Private Unbound As DataTable
        Private Editing As Boolean

        Public Event RowDoubleClick As EventHandler(Of RowActionEventArgs)
        Public Event ColumnButtonClick As EventHandler(Of ColumnActionEventArgs)
        Public Event CellUpdated As EventHandler(Of ColumnActionEventArgs)
        Public Event CellEdited As EventHandler(Of ColumnActionEventArgs)
        Public Event CurrentCellChanged As EventHandler

        Public Sub New()
            RootTable_ = New GridEXTable(Me)
            With Grid
                .Dock = DockStyle.Fill
                .AutoGenerateColumns = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
                .BackgroundColor = SystemColors.Window
                .DataSource = Binding
            End With
            TotalBar.Dock = DockStyle.Bottom
            TotalBar.Visible = False
            GroupByBox.Dock = DockStyle.Top
            GroupByBox.BackColor = SystemColors.ControlDark
            GroupByBox.ForeColor = SystemColors.ControlLightLight
            GroupByBox.TextAlign = ContentAlignment.MiddleLeft
            GroupByBox.Visible = False
            TableHeader.Dock = DockStyle.Top
            TableHeader.TextAlign = ContentAlignment.MiddleCenter
            TableHeader.BackColor = SystemColors.Control
            TableHeader.Visible = False
            Controls.AddRange(New Control() {Grid, TotalBar, GroupByBox, TableHeader})
            GroupByBoxInfoText = "Drag a column header here to group by that column."
            AddHandler TotalBar.Paint, AddressOf PaintTotals
            AddHandler Grid.Scroll, Sub() TotalBar.Invalidate()
            AddHandler Grid.ColumnWidthChanged, Sub() TotalBar.Invalidate()
            AddHandler Grid.ColumnDisplayIndexChanged, Sub() TotalBar.Invalidate()
            AddHandler Binding.ListChanged, Sub() TotalBar.Invalidate()
            AddHandler Grid.KeyDown, Sub(s, e) OnKeyDown(e)
            AddHandler Grid.Click, Sub(s, e) OnClick(e)
            AddHandler Grid.DoubleClick, Sub(s, e) OnDoubleClick(e)
            AddHandler Grid.LostFocus, Sub(s, e) OnLostFocus(e)
            AddHandler Grid.CurrentCellChanged, Sub(s, e) RaiseEvent CurrentCellChanged(Me, e)
            AddHandler Grid.CellDoubleClick, AddressOf GridCellDoubleClick
            AddHandler Grid.CellContentClick, AddressOf GridCellContentClick
            AddHandler Grid.CellBeginEdit, Sub() Editing = True
            AddHandler Grid.CellEndEdit, Sub() Editing = False
            AddHandler Grid.CellValueChanged, AddressOf GridCellValueChanged
            AddHandler Grid.CurrentCellDirtyStateChanged, AddressOf GridDirtyStateChanged
            AddHandler Grid.RowPostPaint, AddressOf PaintRowHeader
        End Sub

#Region "Properties that act"
        Private AllowEdit_ As InheritableBoolean = InheritableBoolean.True
        Private AutomaticSort_ As Boolean = True
        Private RowHeaders_ As InheritableBoolean = InheritableBoolean.True
        Private SelectionMode_ As SelectionMode = SelectionMode.SingleSelection
        Private TotalRow_ As InheritableBoolean = InheritableBoolean.False
        Private TotalRowPosition_ As TotalRowPosition = TotalRowPosition.BottomFixed
        Private TableHeaders_ As InheritableBoolean = InheritableBoolean.False
        Private DesignTimeLayout_ As GridEXLayout

        ''' <summary>The table whose columns the grid shows (the grid has a single level).</summary>
        Public ReadOnly Property CurrentTable As GridEXTable
            Get
                ' The grid has one level: CurrentTable is always the root table, whereas the
                ' library's GridEX can show child tables, and its CurrentTable follows the row the
                ' cursor is on.
                Return RootTable_
            End Get
        End Property

        Public Property DataSource As Object
            Get
                Return DataSource_
            End Get
            Set(ByVal value As Object)
                DataSource_ = value
                Unbound = Nothing
                Dim list As Object = value
                ' Only the first table of a DataSet is shown; the library binds the table named by
                ' its DataMember.
                If TypeOf list Is DataSet Then
                    list = If(DirectCast(list, DataSet).Tables.Count > 0, DirectCast(list, DataSet).Tables(0), Nothing)
                End If
                Dim table As DataTable = If(TypeOf list Is DataView, DirectCast(list, DataView).Table, TryCast(list, DataTable))
                If table IsNot Nothing Then RootTable_.FitTo(table)
                ' Unbound first: Mono's DataGridView would move to the old position in a shorter list and throw.
                Grid.DataSource = Nothing
                Binding.DataSource = list
                Rebind()
            End Set
        End Property

        Public Property AllowEdit As InheritableBoolean
            Get
                Return AllowEdit_
            End Get
            Set(ByVal value As InheritableBoolean)
                AllowEdit_ = value
                RootTable_.SyncAll()
            End Set
        End Property

        Public Property AllowColumnDrag As Boolean
            Get
                Return Grid.AllowUserToOrderColumns
            End Get
            Set(ByVal value As Boolean)
                Grid.AllowUserToOrderColumns = value
            End Set
        End Property

        Public Property AutoEdit As Boolean
            Get
                Return Grid.EditMode = DataGridViewEditMode.EditOnEnter
            End Get
            Set(ByVal value As Boolean)
                Grid.EditMode = If(value, DataGridViewEditMode.EditOnEnter, DataGridViewEditMode.EditOnKeystrokeOrF2)
            End Set
        End Property

        Public Property AutomaticSort As Boolean
            Get
                Return AutomaticSort_
            End Get
            Set(ByVal value As Boolean)
                AutomaticSort_ = value
                RootTable_.SyncAll()
            End Set
        End Property

        Public Property ColumnAutoResize As Boolean
            Get
                Return Grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            End Get
            Set(ByVal value As Boolean)
                Grid.AutoSizeColumnsMode = If(value, DataGridViewAutoSizeColumnsMode.Fill, DataGridViewAutoSizeColumnsMode.None)
            End Set
        End Property

        ''' <summary>The layout the designer saved: its columns become the columns of CurrentTable.</summary>
        Public Property DesignTimeLayout As GridEXLayout
            Get
                Return DesignTimeLayout_
            End Get
            Set(ByVal value As GridEXLayout)
                DesignTimeLayout_ = value
                If value IsNot Nothing Then LoadLayout(value)
            End Set
        End Property

        ''' <summary>
        ''' The group-by box here is only a label: dragging a column header onto it does not group
        ''' the rows as the library's box does.
        ''' </summary>
        Public Property GroupByBoxVisible As Boolean
            Get
                Return GroupByBox.Visible
            End Get
            Set(ByVal value As Boolean)
                GroupByBox.Visible = value
            End Set
        End Property

        Public Property GroupByBoxInfoText As String
            Get
                Return GroupByBox.Text
            End Get
            Set(ByVal value As String)
                GroupByBox.Text = value
            End Set
        End Property

        Public Property RowHeaders As InheritableBoolean
            Get
                Return RowHeaders_
            End Get
            Set(ByVal value As InheritableBoolean)
                RowHeaders_ = value
                Grid.RowHeadersVisible = value <> InheritableBoolean.False
            End Set
        End Property

        Public Property SelectionMode As SelectionMode
            Get
                Return SelectionMode_
            End Get
            Set(ByVal value As SelectionMode)
                SelectionMode_ = value
                Grid.MultiSelect = value = SelectionMode.MultipleSelection OrElse value = SelectionMode.MultiSelection
            End Set
        End Property

        Public Property TableHeaders As InheritableBoolean
            Get
                Return TableHeaders_
            End Get
            Set(ByVal value As InheritableBoolean)
                TableHeaders_ = value
                TableHeader.Visible = value = InheritableBoolean.True
            End Set
        End Property

        Public Property TotalRow As InheritableBoolean
            Get
                Return TotalRow_
            End Get
            Set(ByVal value As InheritableBoolean)
                TotalRow_ = value
                TotalBar.Visible = value = InheritableBoolean.True
            End Set
        End Property

        Public Property TotalRowPosition As TotalRowPosition
            Get
                Return TotalRowPosition_
            End Get
            Set(ByVal value As TotalRowPosition)
                TotalRowPosition_ = value
                TotalBar.Dock = If(value.ToString.StartsWith("Bottom"), DockStyle.Bottom, DockStyle.Top)
            End Set
        End Property

        Public ReadOnly Property TotalRowFormatStyle As New GridEXFormatStyle
        Public Property RowHeaderContent As RowHeaderContent = RowHeaderContent.RowIndex

        Public Shadows ReadOnly Property Focused As Boolean
            Get
                Return ContainsFocus
            End Get
        End Property

        Public Shadows Function Focus() As Boolean
            Return Grid.Focus()
        End Function
#End Region

#Region "Properties that only keep their value"
        ''' <summary>
        ''' Each property in this region is only stored. In the library these change how the grid
        ''' draws or behaves, such as its grid lines, grouping, record navigator and visual style.
        ''' </summary>
        Public Property AllowRemoveColumns As InheritableBoolean
        Public Property BoundMode As BoundMode
        Public Property BuiltInTextsData As String
        Public Property CellSelectionMode As CellSelectionMode
        Public Property CellToolTip As CellToolTip
        Public Property GridLines As GridLines
        Public Property GridLineStyle As GridLineStyle
        Public Property GroupMode As GroupMode
        Public Property GroupTotals As GroupTotals
        Public Property HideSelection As HideSelection
        Public Property KeepRowSettings As Boolean
        Public Property Office2007ColorScheme As Office2007ColorScheme
        Public Property RecordNavigator As Boolean
        Public Property RecordNavigatorText As String
        Public Property TabKeyBehavior As TabKeyBehavior
        Public Property View As View
        Public Property VisualStyle As VisualStyle
        Public ReadOnly Property GroupRowFormatStyle As New GridEXFormatStyle
        Public ReadOnly Property SelectedFormatStyle As New GridEXFormatStyle
        Public ReadOnly Property SelectedInactiveFormatStyle As New GridEXFormatStyle
        Public ReadOnly Property TableHeaderFormatStyle As New GridEXFormatStyle
        Public ReadOnly Property WatermarkImage As New GridEXWatermarkImage
#End Region

#Region "Rows"
        ''' <summary>Rows shown: those of the bound list (after its filter), or the rows AddItem added.</summary>
        Public ReadOnly Property RowCount As Integer
            Get
                Return Binding.Count
            End Get
        End Property

        ''' <summary>The row the cursor is on, or Nothing when the grid has no rows.</summary>
        Public ReadOnly Property CurrentRow As GridEXRow
            Get
                If Binding.Count = 0 OrElse Binding.Position < 0 Then Return Nothing
                Return New GridEXRow(Me, Binding.Position)
            End Get
        End Property

        ''' <summary>The column of the current cell; setting it moves the cursor to that column's cell.</summary>
        Public Property CurrentColumn As GridEXColumn
            Get
                If Grid.CurrentCell Is Nothing Then Return Nothing
                Return TryCast(Grid.Columns(Grid.CurrentCell.ColumnIndex).Tag, GridEXColumn)
            End Get
            Set(ByVal value As GridEXColumn)
                If value Is Nothing OrElse value.View Is Nothing OrElse Not value.View.Visible OrElse Binding.Position < 0 Then Exit Property
                Grid.CurrentCell = Grid.Rows(Binding.Position).Cells(value.View.Index)
            End Set
        End Property

        Public ReadOnly Property SelectedItems As New GridEXSelectedItemCollection(Me)

        Public Function GetRow() As GridEXRow
            Return CurrentRow
        End Function

        Public Function GetRow(ByVal rowIndex As Integer) As GridEXRow
            If rowIndex < 0 OrElse rowIndex >= Binding.Count Then Return Nothing
            Return New GridEXRow(Me, rowIndex)
        End Function

        ''' <summary>The total row: its cells hold each column's AggregateFunction over all rows.</summary>
        Public Function GetTotalRow() As GridEXRow
            Return New GridEXRow(Me, -1)
        End Function

        Public Sub MoveFirst()
            Binding.MoveFirst()
        End Sub

        Public Sub MoveLast()
            Binding.MoveLast()
        End Sub

        Public Sub MoveNext()
            Binding.MoveNext()
        End Sub

        Public Sub MoveTo(ByVal row As GridEXRow)
            If row IsNot Nothing Then MoveToRowIndex(row.RowIndex)
        End Sub

        Public Sub MoveTo(ByVal rowIndex As Integer)
            MoveToRowIndex(rowIndex)
        End Sub

        Public Sub MoveToRowIndex(ByVal rowIndex As Integer)
            If rowIndex >= 0 AndAlso rowIndex < Binding.Count Then Binding.Position = rowIndex
        End Sub

        ''' <summary>
        ''' Moves to the first row, from startRow (-1: from the first or last row) in direction
        ''' (1 down, -1 up), whose cell in column equals value. False when none does.
        ''' </summary>
        Public Function Find(ByVal column As GridEXColumn, ByVal conditionOperator As ConditionOperator, ByVal value As Object,
                             Optional ByVal startRow As Integer = -1, Optional ByVal direction As Integer = 1) As Boolean
            ' conditionOperator is ignored and every cell is compared for equality, unlike the
            ' library, which applies the given operator.
            If column Is Nothing Then Return False
            Dim stepBy As Integer = If(direction < 0, -1, 1)
            Dim i As Integer = If(startRow >= 0, startRow, If(stepBy > 0, 0, Binding.Count - 1))
            While i >= 0 AndAlso i < Binding.Count
                If SameValue(GetRow(i).Cells(column).Value, value) Then
                    Binding.Position = i
                    Return True
                End If
                i += stepBy
            End While
            Return False
        End Function

        Private Shared Function SameValue(ByVal a As Object, ByVal b As Object) As Boolean
            Dim aNull As Boolean = a Is Nothing OrElse IsDBNull(a)
            Dim bNull As Boolean = b Is Nothing OrElse IsDBNull(b)
            If aNull OrElse bNull Then Return aNull And bNull
            If IsNumeric(a) AndAlso IsNumeric(b) AndAlso Not TypeOf a Is String AndAlso Not TypeOf b Is String Then Return CDec(a) = CDec(b)
            Return String.Equals(Convert.ToString(a), Convert.ToString(b))
        End Function

        ''' <summary>Adds a row of its own (the grid has no DataSource); values fill the columns in order.</summary>
        Public Function AddItem(ByVal ParamArray values() As Object) As GridEXRow
            If Unbound Is Nothing OrElse Binding.DataSource IsNot Unbound Then
                Unbound = New DataTable("GridEX")
                For Each c As GridEXColumn In RootTable_.Columns
                    Dim type As Type = If(c.DataTypeSet IsNot Nothing, c.DataTypeSet,
                                          If(c.ColumnType = ColumnType.CheckBox, GetType(Boolean), GetType(Object)))
                    If Not Unbound.Columns.Contains(FieldName(c)) Then Unbound.Columns.Add(FieldName(c), type)
                Next
                DataSource_ = Nothing
                Binding.DataSource = Unbound
                Rebind()
            End If
            Dim r As DataRow = Unbound.NewRow
            For i As Integer = 0 To Math.Min(values.Length, RootTable_.Columns.Count) - 1
                r(FieldName(RootTable_.Columns(i))) = If(values(i), DBNull.Value)
            Next
            Unbound.Rows.Add(r)
            Return GetRow(Binding.Count - 1)
        End Function

        Public Sub ClearItems()
            If Unbound IsNot Nothing Then Unbound.Rows.Clear()
        End Sub

        ''' <summary>The field of the bound list that a column shows: its DataMember, or its key in AddItem rows.</summary>
        Friend Function FieldName(ByVal c As GridEXColumn) As String
            If c.DataMember <> "" OrElse Unbound Is Nothing OrElse DataSource_ IsNot Nothing Then Return c.DataMember
            Return c.Key
        End Function

        ''' <summary>Binds the inner grid afresh, so that each column finds its field in the list.</summary>
        Friend Sub Rebind()
            Dim at As Integer = Binding.Position
            Grid.DataSource = Nothing
            RootTable_.SyncAll()
            Grid.DataSource = Binding
            If at > 0 AndAlso at < Binding.Count Then Binding.Position = at
            TotalBar.Invalidate()
        End Sub

        Friend Function BoundTable() As DataTable
            Dim view As DataView = TryCast(Binding.List, DataView)
            Return If(view Is Nothing, Nothing, view.Table)
        End Function

        Friend Function Editable(ByVal c As GridEXColumn) As Boolean
            Return AllowEdit_ <> InheritableBoolean.False AndAlso c.EditType <> EditType.NoEdit
        End Function

        Friend ReadOnly Property SortColumns As Boolean
            Get
                Return AutomaticSort_
            End Get
        End Property

        ''' <summary>The AggregateFunction of a column over all rows, or Nothing when it has none.</summary>
        Friend Function Total(ByVal c As GridEXColumn) As Object
            ' Only Count and Sum are computed, and every other AggregateFunction gives Nothing,
            ' whereas the library computes its other functions too.
            Select Case c.AggregateFunction
                Case AggregateFunction.Count
                    Return Binding.Count
                Case AggregateFunction.Sum
                    Dim sum As Decimal = 0
                    For i As Integer = 0 To Binding.Count - 1
                        Dim v As Object = New GridEXRow(Me, i).Cells(c).Value
                        If v IsNot Nothing AndAlso Not IsDBNull(v) AndAlso IsNumeric(v) Then sum += CDec(v)
                    Next
                    Return sum
            End Select
            Return Nothing
        End Function
#End Region

#Region "Layouts and the field chooser"
        ''' <summary>Takes the columns, their settings and the table caption from a layout.</summary>
        Public Sub LoadLayout(ByVal layout As GridEXLayout)
            layout.ApplyTo(RootTable_)
        End Sub

        ''' <summary>The current columns and their settings as a layout (LoadLayout reads it back).</summary>
        Public Function GetLayout() As GridEXLayout
            Return GridEXLayout.From(RootTable_)
        End Function

        ''' <summary>Lets the user tick which columns show.</summary>
        Public Sub ShowFieldChooser(ByVal owner As Form, ByVal caption As String)
            ' The field chooser here is a list of check boxes that shows or hides columns; the
            ' library's field chooser is a window from which columns are dragged onto the grid.
            Dim columns As List(Of GridEXColumn) = RootTable_.Columns.Cast(Of GridEXColumn).Where(Function(c) c.Caption <> "").ToList
            Using f As New Form With {.Text = caption, .FormBorderStyle = FormBorderStyle.SizableToolWindow,
                                      .StartPosition = FormStartPosition.CenterParent, .Size = New Size(260, 360),
                                      .RightToLeft = RightToLeft, .ShowInTaskbar = False}
                Dim list As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}
                For Each c As GridEXColumn In columns
                    list.Items.Add(c.Caption, c.Visible)
                Next
                AddHandler list.ItemCheck, Sub(s, e) columns(e.Index).Visible = e.NewValue = CheckState.Checked
                f.Controls.Add(list)
                f.ShowDialog(owner)
            End Using
        End Sub
#End Region

#Region "Inner grid events"
        Private Sub GridCellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
            If e.RowIndex >= 0 AndAlso e.RowIndex < Binding.Count Then RaiseEvent RowDoubleClick(Me, New RowActionEventArgs(GetRow(e.RowIndex)))
        End Sub

        Private Sub GridCellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
            If TypeOf Grid.Columns(e.ColumnIndex) Is DataGridViewButtonColumn Then
                RaiseEvent ColumnButtonClick(Me, New ColumnActionEventArgs(CType(Grid.Columns(e.ColumnIndex).Tag, GridEXColumn)))
            End If
        End Sub

        Private Sub GridDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' A check box takes its new value at once, not when the cell is left.
            If Grid.IsCurrentCellDirty AndAlso TypeOf Grid.CurrentCell Is DataGridViewCheckBoxCell Then
                Grid.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        End Sub

        Private Sub GridCellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
            TotalBar.Invalidate()
            If Not Editing OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
            Dim c As GridEXColumn = CType(Grid.Columns(e.ColumnIndex).Tag, GridEXColumn)
            RaiseEvent CellEdited(Me, New ColumnActionEventArgs(c))
            RaiseEvent CellUpdated(Me, New ColumnActionEventArgs(c))
        End Sub

        Private Sub PaintRowHeader(ByVal sender As Object, ByVal e As DataGridViewRowPostPaintEventArgs)
            If Not Grid.RowHeadersVisible Then Exit Sub
            If RowHeaderContent <> RowHeaderContent.RowIndex AndAlso RowHeaderContent <> RowHeaderContent.RowPosition Then Exit Sub
            Dim r As Rectangle = Grid.GetCellDisplayRectangle(-1, e.RowIndex, False)
            TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString, Grid.Font, r, Grid.RowHeadersDefaultCellStyle.ForeColor)
        End Sub

        Private Sub PaintTotals(ByVal sender As Object, ByVal e As PaintEventArgs)
            Dim style As GridEXFormatStyle = TotalRowFormatStyle
            Dim font As Font = If(style.Font, Grid.Font)
            Dim bold As Boolean = style.FontBold = TriState.True
            If bold Then font = New Font(font, FontStyle.Bold)
            e.Graphics.Clear(If(style.BackColor.IsEmpty, SystemColors.Info, style.BackColor))
            For Each dc As DataGridViewColumn In Grid.Columns
                Dim c As GridEXColumn = TryCast(dc.Tag, GridEXColumn)
                If c Is Nothing OrElse Not dc.Visible OrElse c.AggregateFunction = AggregateFunction.None Then Continue For
                Dim r As Rectangle = Grid.GetColumnDisplayRectangle(dc.Index, False)
                If r.Width = 0 Then Continue For
                r.Y = 0 : r.Height = TotalBar.Height
                ' Only the style's font, bold setting and back color are used, and the text is
                ' always drawn in the system control-text color, while the library applies the
                ' rest of the total row's format style.
                TextRenderer.DrawText(e.Graphics, c.FormatTotal(Total(c)), font, r, SystemColors.ControlText,
                                      TextFormatFlags.VerticalCenter Or TextFormatFlags.HorizontalCenter)
            Next
            If bold Then font.Dispose()
        End Sub

        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            TotalBar.Height = Font.Height + 8
            GroupByBox.Height = Font.Height * 2
            TableHeader.Height = Font.Height + 8
        End Sub
#End Region

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            RootTable_.SyncAll()
        End Sub

        ''' <summary>The DataGridView inside; Enter is handed to the form's KeyDown handler instead of moving down a row.</summary>
        Friend Class InnerGrid
            Inherits DataGridView

            Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
                If keyData = Keys.Enter AndAlso Not IsCurrentCellInEditMode Then
                    OnKeyDown(New KeyEventArgs(keyData))
                    Return True
                End If
                Return MyBase.ProcessDialogKey(keyData)
            End Function
        End Class
    End Class
End Namespace
