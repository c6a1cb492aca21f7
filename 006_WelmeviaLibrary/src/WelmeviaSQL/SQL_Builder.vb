Namespace WelmeviaSQL

    ''' <summary>
    ''' Builds the parameterised commands the data layer runs. Columns and values come as arrays
    ''' of the same length, of any element type. The caller sets Connection and
    ''' Transaction, adds the parameters its own where clause names, and executes the command.
    ''' </summary>
    Public Module SQL_Builder

        ''' <summary>
        ''' A value that starts with this marker is not a parameter: the text after it goes into the
        ''' SQL as written, e.g. "&lt;&lt;Sql_Keyword&gt;&gt; GETDATE() " or "&lt;&lt;Sql_Keyword&gt;&gt; (RowUpdateVersion + 1) ".
        ''' </summary>
        Public Const Sql_Keyword As String = "<<Sql_Keyword>>"

        ''' <summary>
        ''' Put on both sides of the value in the LIKE of a uniqueness check: LIKE N'' + @RowCode + ''.
        ''' It is empty, so the pattern is the whole value and only an equal value matches.
        ''' </summary>
        Public Const Normalize_Sql_Like As String = ""

        ''' <summary>INSERT INTO Table_ (c1, c2, ...) VALUES (@c1, @c2, ...)</summary>
        Public Function Build_Insert_Command(ByVal TableName_ As String, ByVal Columns_ As IList, ByVal Values_ As IList) As SqlCommand
            Dim Command_ As New SqlCommand
            Dim ColumnList_ As New List(Of String)
            Dim ValueList_ As New List(Of String)
            For i As Integer = 0 To Columns_.Count - 1
                Dim Column_ As String = CStr(Columns_(i)).Trim
                ColumnList_.Add(Column_)
                ValueList_.Add(Value_Sql(Command_, "@" & Parameter_Name(Column_), Values_(i)))
            Next
            Command_.CommandType = CommandType.Text
            Command_.CommandText = "INSERT INTO " & TableName_ & " (" & String.Join(", ", ColumnList_) & ")" & vbCrLf & _
                                   "VALUES (" & String.Join(", ", ValueList_) & ")"
            Return Command_
        End Function

        ''' <summary>
        ''' UPDATE Table_ SET c1 = @Set_c1, ... WHERE WhereClause_. The set values are named
        ''' @Set_column so that they never meet a parameter of the caller's where clause.
        ''' </summary>
        Public Function Build_Update_Command(ByVal TableName_ As String, ByVal Columns_ As IList, ByVal Values_ As IList, ByVal WhereClause_ As String) As SqlCommand
            Dim Command_ As New SqlCommand
            Dim SetList_ As New List(Of String)
            For i As Integer = 0 To Columns_.Count - 1
                Dim Column_ As String = CStr(Columns_(i)).Trim
                SetList_.Add(Column_ & " = " & Value_Sql(Command_, "@Set_" & Parameter_Name(Column_), Values_(i)))
            Next
            Command_.CommandType = CommandType.Text
            Command_.CommandText = "UPDATE " & TableName_ & " SET " & String.Join(", ", SetList_) & Where_Sql(WhereClause_)
            Return Command_
        End Function

        ''' <summary>DELETE FROM Table_ WHERE (c1 = @c1) AND (c2 = @c2) ...</summary>
        Public Function Build_Delete_Command(ByVal TableName_ As String, ByVal Columns_ As IList, ByVal Values_ As IList) As SqlCommand
            Dim Command_ As New SqlCommand
            Dim ConditionList_ As New List(Of String)
            For i As Integer = 0 To Columns_.Count - 1
                Dim Column_ As String = CStr(Columns_(i)).Trim
                ConditionList_.Add("(" & Column_ & " = " & Value_Sql(Command_, "@" & Parameter_Name(Column_), Values_(i)) & ")")
            Next
            Command_.CommandType = CommandType.Text
            Command_.CommandText = "DELETE FROM " & TableName_ & Where_Sql(String.Join(" AND ", ConditionList_))
            Return Command_
        End Function

        ''' <summary>SELECT * FROM Table_ WHERE WhereClause_; the caller adds the parameters it names.</summary>
        Public Function Build_SelectAll_Command(ByVal TableName_ As String, ByVal WhereClause_ As String) As SqlCommand
            Dim Command_ As New SqlCommand
            Command_.CommandType = CommandType.Text
            Command_.CommandText = "SELECT * FROM " & TableName_ & Where_Sql(WhereClause_)
            Return Command_
        End Function

        Private Function Where_Sql(ByVal WhereClause_ As String) As String
            If WhereClause_ Is Nothing OrElse WhereClause_.Trim = "" Then Return ""
            Return vbCrLf & "WHERE " & WhereClause_
        End Function

        ''' <summary>A column name as a parameter name: letters, digits and underscores only.</summary>
        Private Function Parameter_Name(ByVal Column_ As String) As String
            Return System.Text.RegularExpressions.Regex.Replace(Column_, "[^\w]", "")
        End Function

        ''' <summary>
        ''' The SQL text for one value: the keyword text as written, or the parameter name after the
        ''' parameter has been added to Command_. Nothing goes in as NULL, an enum as its number.
        ''' </summary>
        Private Function Value_Sql(ByVal Command_ As SqlCommand, ByVal ParameterName_ As String, ByVal Value_ As Object) As String
            If TypeOf Value_ Is String Then
                Dim Text_ As String = CStr(Value_).TrimStart
                If Text_.StartsWith(Sql_Keyword, StringComparison.OrdinalIgnoreCase) Then
                    Return Text_.Substring(Sql_Keyword.Length).Trim
                End If
            End If
            If Value_ Is Nothing Then
                Value_ = DBNull.Value
            ElseIf TypeOf Value_ Is [Enum] Then
                Value_ = Convert.ChangeType(Value_, [Enum].GetUnderlyingType(Value_.GetType))
            End If
            Command_.Parameters.AddWithValue(ParameterName_, Value_)
            Return ParameterName_
        End Function

    End Module

End Namespace
