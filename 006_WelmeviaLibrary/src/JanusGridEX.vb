''' <summary>
''' Tools of the grid toolbar for a Janus GridEX: export of the rows to a spreadsheet file, font and
''' word wrap, and the layout the user saves per screen. A saved layout is kept in the table
''' WelmeviaGridEXSchema (UniqName, SchemaType, SchemaValue): SchemaType "Structure" holds the
''' columns as the grid's layout XML, "Properties" holds the grid's own settings as Name=Value lines.
''' </summary>
Public NotInheritable Class JanusGridEX

    Private Const SchemaTable_ As String = "WelmeviaGridEXSchema"
    Private Const Structure_ As String = "Structure"
    Private Const Properties_ As String = "Properties"

    ''' <summary>
    ''' Asks for a file name and writes the shown columns and rows of Grid_ to it: a header line of
    ''' the column captions, then one line a row of the cell texts, separated by tabs, in Unicode
    ''' (UTF-16) text, which Excel opens as a sheet.
    ''' </summary>
    Public Shared Sub Save_In_XLS(ByVal Grid_ As GridEX)
        Using Dialog_ As New SaveFileDialog
            Dialog_.Filter = "Excel (*.xls)|*.xls|All files (*.*)|*.*"
            Dialog_.DefaultExt = "xls"
            If Dialog_.ShowDialog() <> DialogResult.OK Then Exit Sub
            System.IO.File.WriteAllText(Dialog_.FileName, Grid_Text(Grid_), Encoding.Unicode)
        End Using
        Msg.Info("فایل با موفقیت ذخیره شد")
    End Sub

    ''' <summary>The shown columns in their on-screen order, and the rows, as tab-separated lines.</summary>
    Friend Shared Function Grid_Text(ByVal Grid_ As GridEX) As String
        Dim Columns_ As New List(Of GridEXColumn)
        For i As Integer = 0 To Grid_.CurrentTable.Columns.Count - 1
            Dim Column_ As GridEXColumn = Grid_.CurrentTable.Columns.GetColumnInPosition(i)
            If Column_ IsNot Nothing AndAlso Column_.Visible Then Columns_.Add(Column_)
        Next
        Dim Text_ As New StringBuilder
        Text_.AppendLine(String.Join(vbTab, Columns_.ConvertAll(Function(c) Cell_Text(If(c.Caption, c.Key)))))
        For r As Integer = 0 To Grid_.RowCount - 1
            Dim Row_ As GridEXRow = Grid_.GetRow(r)
            Text_.AppendLine(String.Join(vbTab, Columns_.ConvertAll(Function(c) Cell_Text(Row_.Cells(c).Text))))
        Next
        Return Text_.ToString
    End Function

    Private Shared Function Cell_Text(ByVal Text_ As String) As String
        Return If(Text_, "").Replace(vbTab, " ").Replace(vbCr, " ").Replace(vbLf, " ")
    End Function

    ''' <summary>Lets the user choose the font of the grid.</summary>
    Public Shared Sub Change_GridEX_Font(ByVal Grid_ As GridEX)
        Using Dialog_ As New FontDialog
            Dialog_.Font = Grid_.Font
            If Dialog_.ShowDialog() = DialogResult.OK Then Grid_.Font = Dialog_.Font
        End Using
    End Sub

    ''' <summary>Turns word wrap of the cells on or off; with it on, each row grows to the lines its text needs.</summary>
    Public Shared Sub Ghange_WordRap_MaxLine(ByVal Grid_ As GridEX)
        Dim View_ As DataGridView = Grid_View(Grid_)
        If View_ Is Nothing Then Exit Sub
        Dim Wrap_ As Boolean = View_.DefaultCellStyle.WrapMode <> DataGridViewTriState.True
        View_.DefaultCellStyle.WrapMode = If(Wrap_, DataGridViewTriState.True, DataGridViewTriState.False)
        View_.AutoSizeRowsMode = If(Wrap_, DataGridViewAutoSizeRowsMode.AllCells, DataGridViewAutoSizeRowsMode.None)
        If Not Wrap_ Then
            For Each Row_ As DataGridViewRow In View_.Rows
                Row_.Height = View_.RowTemplate.Height
            Next
        End If
    End Sub

    Private Shared Function Grid_View(ByVal Parent_ As Control) As DataGridView
        For Each Control_ As Control In Parent_.Controls
            If TypeOf Control_ Is DataGridView Then Return CType(Control_, DataGridView)
            Dim Inner_ As DataGridView = Grid_View(Control_)
            If Inner_ IsNot Nothing Then Return Inner_
        Next
        Return Nothing
    End Function

    ''' <summary>Saves the grid's columns under UniqName_, in place of the ones saved before.</summary>
    Public Shared Sub Save_GridStructure(ByVal ConnectionString_ As String, ByVal UniqName_ As String, ByVal Grid_ As GridEX)
        Save_Schema(ConnectionString_, UniqName_, Structure_, Grid_.GetLayout().LayoutString)
    End Sub

    ''' <summary>Saves the grid's font, view, group-by box and column auto-resize under UniqName_.</summary>
    Public Shared Sub Save_Properties(ByVal ConnectionString_ As String, ByVal UniqName_ As String, ByVal Grid_ As GridEX)
        Dim Text_ As New StringBuilder
        Text_.AppendLine("FontName=" & Grid_.Font.Name)
        Text_.AppendLine("FontSize=" & Grid_.Font.Size.ToString(CultureInfo.InvariantCulture))
        Text_.AppendLine("FontStyle=" & CInt(Grid_.Font.Style).ToString)
        Text_.AppendLine("View=" & CInt(Grid_.View).ToString)
        Text_.AppendLine("GroupByBoxVisible=" & Grid_.GroupByBoxVisible.ToString)
        Text_.AppendLine("ColumnAutoResize=" & Grid_.ColumnAutoResize.ToString)
        Save_Schema(ConnectionString_, UniqName_, Properties_, Text_.ToString)
    End Sub

    ''' <summary>Gives the grid the columns saved under UniqName_; with none saved it keeps its own.</summary>
    Public Shared Sub GridStructure_From_DataBase(ByVal ConnectionString_ As String, ByVal UniqName_ As String, ByVal Grid_ As GridEX)
        Dim Layout_ As String = Read_Schema(ConnectionString_, UniqName_, Structure_)
        If Layout_ = "" Then Exit Sub
        Dim GridEXLayout_ As New GridEXLayout
        GridEXLayout_.LayoutString = Layout_
        Grid_.LoadLayout(GridEXLayout_)
    End Sub

    ''' <summary>Gives the grid the settings saved under UniqName_; with none saved it keeps its own.</summary>
    Public Shared Sub GridProperties_From_DataBase(ByVal ConnectionString_ As String, ByVal UniqName_ As String, ByVal Grid_ As GridEX)
        Dim Values_ As New Dictionary(Of String, String)
        For Each Line_ As String In Read_Schema(ConnectionString_, UniqName_, Properties_).Split(New Char() {ChrW(13), ChrW(10)}, StringSplitOptions.RemoveEmptyEntries)
            Dim At_ As Integer = Line_.IndexOf("="c)
            If At_ > 0 Then Values_(Line_.Substring(0, At_)) = Line_.Substring(At_ + 1)
        Next
        If Values_.Count = 0 Then Exit Sub
        If Values_.ContainsKey("FontName") AndAlso Values_.ContainsKey("FontSize") Then
            Dim Style_ As Integer = If(Values_.ContainsKey("FontStyle"), CInt(Values_("FontStyle")), 0)
            Grid_.Font = New Drawing.Font(Values_("FontName"), Single.Parse(Values_("FontSize"), CultureInfo.InvariantCulture), CType(Style_, Drawing.FontStyle))
        End If
        If Values_.ContainsKey("View") Then Grid_.View = CType(CInt(Values_("View")), Janus.Windows.GridEX.View)
        If Values_.ContainsKey("GroupByBoxVisible") Then Grid_.GroupByBoxVisible = Boolean.Parse(Values_("GroupByBoxVisible"))
        If Values_.ContainsKey("ColumnAutoResize") Then Grid_.ColumnAutoResize = Boolean.Parse(Values_("ColumnAutoResize"))
    End Sub

    ''' <summary>Removes the columns saved under UniqName_; the grid shows its own from the next load.</summary>
    Public Shared Sub Delete_OneSchema(ByVal ConnectionString_ As String, ByVal UniqName_ As String)
        Delete_Schema(ConnectionString_, UniqName_, Structure_)
    End Sub

    ''' <summary>Removes the settings saved under UniqName_.</summary>
    Public Shared Sub Delete_OneSchemaProperties(ByVal ConnectionString_ As String, ByVal UniqName_ As String)
        Delete_Schema(ConnectionString_, UniqName_, Properties_)
    End Sub

    Private Shared Sub Save_Schema(ByVal ConnectionString_ As String, ByVal UniqName_ As String, ByVal SchemaType_ As String, ByVal SchemaValue_ As String)
        Try
            Using Connection_ As New SqlConnection(ConnectionString_)
                Connection_.Open()
                Using Transaction_ As SqlTransaction = Connection_.BeginTransaction
                    Using Command_ As SqlCommand = WelmeviaSQL.SQL_Builder.Build_Delete_Command(SchemaTable_, {"UniqName", "SchemaType"}, {If(UniqName_, ""), SchemaType_})
                        Command_.Connection = Connection_
                        Command_.Transaction = Transaction_
                        Command_.ExecuteNonQuery()
                    End Using
                    Using Command_ As SqlCommand = WelmeviaSQL.SQL_Builder.Build_Insert_Command(SchemaTable_, {"UniqName", "SchemaType", "SchemaValue"}, {If(UniqName_, ""), SchemaType_, If(SchemaValue_, "")})
                        Command_.Connection = Connection_
                        Command_.Transaction = Transaction_
                        Command_.ExecuteNonQuery()
                    End Using
                    Transaction_.Commit()
                End Using
            End Using
        Catch Exception_ As SqlException
            Msg.ErrSql(Msg.GetFarsiException(Exception_))
        End Try
    End Sub

    Private Shared Sub Delete_Schema(ByVal ConnectionString_ As String, ByVal UniqName_ As String, ByVal SchemaType_ As String)
        Try
            Using Connection_ As New SqlConnection(ConnectionString_)
                Using Command_ As SqlCommand = WelmeviaSQL.SQL_Builder.Build_Delete_Command(SchemaTable_, {"UniqName", "SchemaType"}, {If(UniqName_, ""), SchemaType_})
                    Command_.Connection = Connection_
                    Connection_.Open()
                    Command_.ExecuteNonQuery()
                End Using
            End Using
        Catch Exception_ As SqlException
            Msg.ErrSql(Msg.GetFarsiException(Exception_))
        End Try
    End Sub

    ''' <summary>
    ''' The value saved under UniqName_ and SchemaType_, or "" when there is none. A screen opens
    ''' with its own layout also when the database can't be read.
    ''' </summary>
    Private Shared Function Read_Schema(ByVal ConnectionString_ As String, ByVal UniqName_ As String, ByVal SchemaType_ As String) As String
        Try
            Using Connection_ As New SqlConnection(ConnectionString_)
                Using Command_ As SqlCommand = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(SchemaTable_, "(UniqName = @UniqName) AND (SchemaType = @SchemaType)")
                    Command_.Connection = Connection_
                    Command_.Parameters.AddWithValue("@UniqName", If(UniqName_, ""))
                    Command_.Parameters.AddWithValue("@SchemaType", SchemaType_)
                    Connection_.Open()
                    Using Reader_ As SqlDataReader = Command_.ExecuteReader
                        If Reader_.Read Then Return WelmeviaValidation.Validating.GetStringValue(Reader_("SchemaValue"), "")
                    End Using
                End Using
            End Using
        Catch Exception_ As Exception
        End Try
        Return ""
    End Function

End Class
