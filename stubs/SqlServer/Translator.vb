' Part of the SQL Server stand-in (stubs/SqlServer): turns one T-SQL statement into PostgreSQL.
' Names fold to lower case ([x] and "x" too), dbo. and table hints go, TOP becomes LIMIT, WITH
' becomes WITH RECURSIVE, CAST/CONVERT take PostgreSQL types, #temp tables become TEMP tables,
' DDL loses SQL Server's storage clauses, and a few functions map to the ones that
' Database.EnsureCompat creates in each database (tds_isnull, getdate, tds_len, ...).
Friend Class Translator
    Private Shared ReadOnly PgOnlyReserved As New HashSet(Of String) From {
        "do", "limit", "only", "array", "both", "leading", "trailing", "window", "analyse", "analyze", "verbose",
        "ilike", "similar", "notnull", "freeze", "placing", "lateral", "returning", "variadic", "symmetric",
        "asymmetric", "concurrently", "tablesample", "collation", "overlaps", "isnull", "offset", "fetch"}
    Private Shared ReadOnly Hints As New HashSet(Of String) From {
        "NOLOCK", "READUNCOMMITTED", "ROWLOCK", "UPDLOCK", "HOLDLOCK", "TABLOCK", "TABLOCKX", "PAGLOCK", "NOWAIT",
        "READPAST", "XLOCK", "INDEX", "PAD_INDEX", "STATISTICS_NORECOMPUTE", "IGNORE_DUP_KEY", "ALLOW_ROW_LOCKS",
        "ALLOW_PAGE_LOCKS", "FILLFACTOR", "DATA_COMPRESSION", "OPTIMIZE_FOR_SEQUENTIAL_KEY", "SORT_IN_TEMPDB",
        "ONLINE", "DROP_EXISTING", "READCOMMITTED", "SERIALIZABLE", "REPEATABLEREAD", "FORCESEEK"}
    Private Shared ReadOnly DateStyles As New Dictionary(Of String, String) From {
        {"111", "YYYY/MM/DD"}, {"112", "YYYYMMDD"}, {"120", "YYYY-MM-DD HH24:MI:SS"}, {"121", "YYYY-MM-DD HH24:MI:SS.MS"},
        {"108", "HH24:MI:SS"}, {"103", "DD/MM/YYYY"}, {"101", "MM/DD/YYYY"}, {"23", "YYYY-MM-DD"}, {"102", "YYYY.MM.DD"}}

    Private ReadOnly Ts As List(Of Tok)
    Private Match As Integer()
    Private ReadOnly Bind As Func(Of Tok, String)
    Private ReadOnly TypeAt As New Dictionary(Of Integer, Integer)
    Private ReadOnly IdentityType As New HashSet(Of Integer)
    Private ReadOnly Skip As New HashSet(Of Integer)
    Private ReadOnly InsertBefore As New Dictionary(Of Integer, String)
    Private ReadOnly PrefixBefore As New Dictionary(Of Integer, String)
    Public IsNoop As Boolean

    Public Sub New(toks As List(Of Tok), bind As Func(Of Tok, String))
        Ts = New List(Of Tok)(toks)
        Me.Bind = bind
    End Sub

    Public Function Run() As String
        Prepare()
        If IsNoop Then Return ""
        Dim s = Emit(0, Ts.Count)
        If InsertBefore.ContainsKey(Ts.Count) Then s &= InsertBefore(Ts.Count)
        Return s
    End Function

    Private Sub ComputeMatch()
        Match = New Integer(Ts.Count - 1) {}
        Dim stack As New Stack(Of Integer)
        For i = 0 To Ts.Count - 1
            Match(i) = -1
            If Ts(i).Kind = TK.LParen Then stack.Push(i)
            If Ts(i).Kind = TK.RParen AndAlso stack.Count > 0 Then
                Dim o = stack.Pop()
                Match(o) = i : Match(i) = o
            End If
        Next
        For Each o In stack
            Match(o) = Ts.Count
        Next
    End Sub

    Private Function W(i As Integer) As String
        Return If(i >= 0 AndAlso i < Ts.Count AndAlso (Ts(i).Kind = TK.Word OrElse Ts(i).Kind = TK.QIdent), Ts(i).Text.ToUpperInvariant(), "")
    End Function

    ''' <summary>Index after a (possibly dotted) object name starting at i.</summary>
    Private Function AfterName(i As Integer) As Integer
        While i + 1 < Ts.Count AndAlso Ts(i + 1).Kind = TK.Dot
            i += 2
        End While
        Return i + 1
    End Function

    ''' <summary>Finds DDL shapes: column types, ADD ... DEFAULT ... FOR, CHECK CONSTRAINT.</summary>
    Private Sub Prepare()
        ComputeMatch()
        If Ts.Count < 3 Then Return
        If W(0) = "CREATE" AndAlso W(1) = "TABLE" Then
            Dim open = AfterName(2)
            If open < Ts.Count AndAlso Ts(open).Kind = TK.LParen Then MarkColumns(open + 1, Match(open))
        ElseIf W(0) = "ALTER" AndAlso W(1) = "TABLE" Then
            Dim k = AfterName(2)
            If W(k) = "WITH" Then k += 2
            ' ALTER TABLE ... CHECK/NOCHECK CONSTRAINT becomes an empty statement, so constraints
            ' are never enabled or disabled. In SQL Server this switches their enforcement.
            If W(k) = "CHECK" OrElse W(k) = "NOCHECK" Then IsNoop = True : Return
            If W(k) = "ADD" Then
                Dim j = k + 1
                If W(j) = "CONSTRAINT" Then j += 2
                If W(j) = "DEFAULT" Then
                    Dim forAt = Ts.FindLastIndex(Function(x) x.Kind = TK.Word AndAlso x.U = "FOR")
                    If forAt > j Then
                        Dim rewritten = Ts.Take(k).ToList()
                        rewritten.AddRange(TSql.Tokenize("ALTER COLUMN"))
                        rewritten.Add(Ts(forAt + 1))
                        rewritten.AddRange(TSql.Tokenize("SET DEFAULT"))
                        rewritten.AddRange(Ts.Skip(j + 1).Take(forAt - j - 1))
                        Ts.Clear() : Ts.AddRange(rewritten)
                        ComputeMatch()
                        Return
                    End If
                End If
                MarkColumns(k + 1, Ts.Count)
            ElseIf W(k) = "ALTER" AndAlso W(k + 1) = "COLUMN" Then
                Dim typeStart = AfterName(k + 2)
                MarkType(typeStart)
                PrefixBefore(typeStart) = "type"
                For j = TypeAt(typeStart) To Ts.Count - 1
                    ' NULL and NOT NULL are dropped from ALTER COLUMN, so the column's nullability
                    ' stays as it was. SQL Server applies the new nullability.
                    If W(j) = "NULL" OrElse W(j) = "NOT" Then Skip.Add(j)
                Next
            End If
        End If
    End Sub

    Private Sub MarkType(s As Integer)
        If s >= Ts.Count Then Return
        TypeAt(s) = If(s + 1 < Ts.Count AndAlso Ts(s + 1).Kind = TK.LParen, Match(s + 1) + 1, s + 1)
    End Sub

    ''' <summary>Column definitions between from and upto, separated by commas at their depth.</summary>
    Private Sub MarkColumns(from As Integer, upto As Integer)
        Dim s = from
        While s < upto
            Dim e = s
            While e < upto AndAlso Ts(e).Kind <> TK.Comma
                If Ts(e).Kind = TK.LParen Then e = Match(e)
                e += 1
            End While
            If Not {"CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK", "INDEX"}.Contains(W(s)) AndAlso s + 1 < e AndAlso W(s + 1) <> "AS" Then
                MarkType(s + 1)
                For j = s To e - 1
                    If W(j) = "IDENTITY" Then IdentityType.Add(s + 1)
                Next
            End If
            s = e + 1
        End While
    End Sub

    Public Shared Function MapType(name As String, args As List(Of String), forCast As Boolean, identity As Boolean) As String
        Dim a0 = If(args.Count > 0, args(0), "")
        Select Case name.ToLowerInvariant()
            Case "bigint" : Return "bigint"
            Case "int", "integer" : Return "integer"
            ' tinyint becomes smallint, so values outside tinyint's 0..255 range are accepted. SQL
            ' Server rejects them.
            Case "smallint", "tinyint" : Return "smallint"
            Case "bit" : Return "boolean"
            Case "decimal", "numeric", "dec"
                If identity Then Return "bigint"
                Return "numeric(" & If(a0 = "", "18", a0) & "," & If(args.Count > 1, args(1), "0") & ")"
            Case "money" : Return "numeric(19,4)"
            Case "smallmoney" : Return "numeric(10,4)"
            Case "float" : Return If(a0 <> "" AndAlso Val(a0) <= 24, "real", "double precision")
            Case "real" : Return "real"
            ' datetime becomes millisecond precision. SQL Server's datetime rounds to steps of
            ' 1/300 second.
            Case "datetime", "smalldatetime" : Return "timestamp(3)"
            Case "datetime2" : Return "timestamp"
            Case "date" : Return "date"
            Case "time" : Return "time"
            Case "datetimeoffset" : Return "timestamptz"
            Case "char", "nchar" : Return "char(" & If(a0 = "", "1", a0) & ")"
            Case "varchar", "nvarchar", "sysname"
                ' A bare sysname becomes text. In SQL Server, sysname is nvarchar(128).
                If forCast OrElse a0 = "" AndAlso name.ToLowerInvariant() = "sysname" Then Return "text"
                If a0.ToUpperInvariant() = "MAX" Then Return "text"
                Return "varchar(" & If(a0 = "", "1", a0) & ")"
            Case "text", "ntext", "xml", "sql_variant" : Return "text"
            Case "uniqueidentifier" : Return "uuid"
            ' timestamp and rowversion become a plain bytea column. SQL Server fills and changes
            ' such a column by itself on every insert and update.
            Case "varbinary", "binary", "image", "timestamp", "rowversion" : Return "bytea"
        End Select
        Return name.ToLowerInvariant()
    End Function

    Private Function TypeText(from As Integer, upto As Integer, forCast As Boolean) As String
        Dim args As New List(Of String)
        For j = from + 2 To upto - 2
            If Ts(j).Kind <> TK.Comma Then args.Add(Ts(j).Text)
        Next
        Return MapType(Ts(from).Text, args, forCast, IdentityType.Contains(from))
    End Function

    Public Shared Function QuoteIdent(name As String) As String
        Return """" & name.ToLowerInvariant().Replace("""", """""") & """"
    End Function

    Private Shared Function Ident(text As String) As String
        Dim l = text.ToLowerInvariant()
        If l.StartsWith("#") OrElse PgOnlyReserved.Contains(l) Then Return QuoteIdent(l)
        Return l
    End Function

    ''' <summary>Indexes of the comma-separated arguments inside the parens opened at open.</summary>
    Private Function Args(open As Integer) As List(Of (S As Integer, E As Integer))
        Dim res As New List(Of (Integer, Integer))
        Dim s = open + 1
        Dim j = s
        Dim close = Match(open)
        While j < close
            If Ts(j).Kind = TK.LParen Then
                j = Match(j)
            ElseIf Ts(j).Kind = TK.Comma Then
                res.Add((s, j)) : s = j + 1
            End If
            j += 1
        End While
        If close > s Then res.Add((s, close))
        Return res
    End Function

    Private Shared Function DatePart(p As String) As String
        Select Case p.ToLowerInvariant()
            Case "year", "yy", "yyyy" : Return "year"
            Case "quarter", "qq", "q" : Return "quarter"
            Case "month", "mm", "m" : Return "month"
            Case "week", "wk", "ww" : Return "week"
            Case "hour", "hh" : Return "hour"
            Case "minute", "mi", "n" : Return "minute"
            Case "second", "ss", "s" : Return "second"
            Case "millisecond", "ms" : Return "millisecond"
            Case "weekday", "dw" : Return "weekday"
        End Select
        ' Any unlisted datepart falls back to day. This includes dayofyear (dy, y) and unknown
        ' names. SQL Server raises an error for an unknown datepart and treats dayofyear as its
        ' own part.
        Return "day"
    End Function

    Private Shared Sub Add(sb As StringBuilder, s As String)
        If s = "" Then Return
        If sb.Length > 0 Then
            Dim last = sb(sb.Length - 1)
            If last <> "("c AndAlso last <> "."c AndAlso last <> " "c AndAlso Not s.StartsWith(".") AndAlso Not s.StartsWith(")") AndAlso Not s.StartsWith(",") Then sb.Append(" "c)
        End If
        sb.Append(s)
    End Sub

    Private Function Emit(from As Integer, upto As Integer) As String
        Dim sb As New StringBuilder()
        Dim i = from
        While i < upto
            If InsertBefore.ContainsKey(i) AndAlso i > from Then Add(sb, InsertBefore(i))
            If Skip.Contains(i) Then i += 1 : Continue While
            If PrefixBefore.ContainsKey(i) Then Add(sb, PrefixBefore(i))
            If TypeAt.ContainsKey(i) Then
                Add(sb, TypeText(i, TypeAt(i), False))
                i = TypeAt(i)
                Continue While
            End If
            Dim t = Ts(i)
            Dim nx = If(i + 1 < Ts.Count, Ts(i + 1), New Tok(TK.Semi, ""))
            Select Case t.Kind
                Case TK.Word, TK.QIdent
                    ' schema and database prefixes: dbo.x, db.dbo.x, db..x
                    If nx.Kind = TK.Dot Then
                        If t.Text.ToUpperInvariant() = "DBO" Then i += 2 : Continue While
                        If W(i + 2) = "DBO" AndAlso i + 3 < Ts.Count AndAlso Ts(i + 3).Kind = TK.Dot Then i += 4 : Continue While
                        If i + 2 < Ts.Count AndAlso Ts(i + 2).Kind = TK.Dot Then i += 3 : Continue While
                    End If
                    If t.Kind = TK.QIdent Then
                        Add(sb, QuoteIdent(t.Text))
                    ElseIf nx.Kind = TK.LParen Then
                        i = EmitFunction(sb, i)
                        Continue While
                    Else
                        i = EmitWord(sb, i)
                        Continue While
                    End If
                Case TK.Str
                    If i > 0 AndAlso Ts(i - 1).IsWord("AS") Then
                        Add(sb, QuoteIdent(t.Text))
                    Else
                        Add(sb, "'" & t.Text.Replace("'", "''") & "'")
                    End If
                Case TK.Num
                    If t.Text.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then
                        Add(sb, "'\x" & t.Text.Substring(2) & "'::bytea")
                    Else
                        Add(sb, t.Text)
                    End If
                Case TK.Var
                    Add(sb, Bind(t))
                Case TK.Op
                    Add(sb, If(t.Text = "!<", ">=", If(t.Text = "!>", "<=", t.Text)))
                Case TK.LParen
                    ' Table hints in parentheses are dropped, so locking hints such as UPDLOCK or
                    ' HOLDLOCK request no locks here. SQL Server acts on them.
                    If Hints.Contains(W(i + 1)) AndAlso i > 0 AndAlso (Ts(i - 1).Kind = TK.Word OrElse Ts(i - 1).Kind = TK.QIdent) AndAlso Not Ts(i - 1).IsWord("WHERE", "AND", "OR", "ON") Then
                        i = Match(i) + 1
                        Continue While
                    End If
                    Add(sb, "(")
                Case TK.Dot
                    sb.Append("."c)
                Case TK.Semi
                Case Else
                    Add(sb, t.Text)
            End Select
            i += 1
        End While
        Return sb.ToString()
    End Function

    Private Function EmitWord(sb As StringBuilder, i As Integer) As Integer
        Dim t = Ts(i)
        Select Case t.U
            Case "SELECT"
                Return EmitSelect(sb, i)
            Case "WITH"
                If i = 0 Then Add(sb, "with recursive") : Return i + 1
                If i + 1 < Ts.Count AndAlso Ts(i + 1).Kind = TK.LParen AndAlso Hints.Contains(W(i + 2)) Then Return Match(i + 1) + 1
                If W(i + 1) = "CHECK" OrElse W(i + 1) = "NOCHECK" Then Return i + 2
                Add(sb, "with")
            Case "INTO"
                If W(i + 1).StartsWith("#") AndAlso Not (i > 0 AndAlso Ts(i - 1).IsWord("INSERT")) Then
                    Add(sb, "into temp")
                Else
                    Add(sb, "into")
                End If
            Case "INSERT"
                Add(sb, If(W(i + 1) = "INTO", "insert", "insert into"))
            Case "DELETE"
                Add(sb, If(W(i + 1) = "FROM" OrElse i > 0, "delete", "delete from"))
            Case "CREATE"
                If W(i + 1) = "TABLE" AndAlso W(i + 2).StartsWith("#") Then Add(sb, "create temp table") : Return i + 2
                Add(sb, "create")
            Case "CLUSTERED", "NONCLUSTERED", "ROWGUIDCOL", "SPARSE"
            Case "NOT"
                If W(i + 1) = "FOR" AndAlso W(i + 2) = "REPLICATION" Then Return i + 3
                Add(sb, "not")
            Case "ON"
                If W(i + 1) = "PRIMARY" AndAlso W(i + 2) <> "KEY" Then Return i + 2
                Add(sb, "on")
            Case "TEXTIMAGE_ON", "FILESTREAM_ON", "COLLATE"
                ' COLLATE and its collation name are dropped, so the default collation applies.
                ' SQL Server uses the named collation.
                Return i + 2
            Case "KEY", "UNIQUE"
                Add(sb, t.Text.ToLowerInvariant())
                Dim j = i + 1
                While W(j) = "CLUSTERED" OrElse W(j) = "NONCLUSTERED" : j += 1 : End While
                If j < Ts.Count AndAlso Ts(j).Kind = TK.LParen AndAlso (t.U = "KEY" OrElse W(0) <> "CREATE" OrElse W(1) = "TABLE") Then
                    For k = j To Match(j)
                        ' ASC and DESC inside key column lists are dropped, so every key column
                        ' uses the default ascending order.
                        If W(k) = "ASC" OrElse W(k) = "DESC" Then Skip.Add(k)
                    Next
                End If
            Case "IDENTITY"
                If i + 1 < Ts.Count AndAlso Ts(i + 1).Kind = TK.LParen Then
                    Dim a = Args(i + 1)
                    Dim seed = If(a.Count > 0, Emit(a(0).S, a(0).E), "1")
                    Dim inc = If(a.Count > 1, Emit(a(1).S, a(1).E), "1")
                    Add(sb, "generated by default as identity (start with " & seed & " increment by " & inc & ")")
                    Return Match(i + 1) + 1
                End If
                Add(sb, "generated by default as identity")
            Case "CURRENT_TIMESTAMP"
                Add(sb, "localtimestamp")
            Case Else
                Add(sb, Ident(t.Text))
        End Select
        Return i + 1
    End Function

    ''' <summary>SELECT [DISTINCT] TOP n ...: the n becomes a LIMIT at the end of this query.</summary>
    Private Function EmitSelect(sb As StringBuilder, i As Integer) As Integer
        Dim j = i + 1
        Dim words = "select"
        If W(j) = "DISTINCT" OrElse W(j) = "ALL" Then words &= " " & Ts(j).Text.ToLowerInvariant() : j += 1
        If W(j) <> "TOP" Then Add(sb, words) : Return j
        Dim limit As String
        If j + 1 < Ts.Count AndAlso Ts(j + 1).Kind = TK.LParen Then
            limit = Emit(j + 2, Match(j + 1))
            j = Match(j + 1) + 1
        Else
            limit = Emit(j + 1, j + 2)
            j += 2
        End If
        ' TOP n PERCENT loses its limit entirely and returns every row. SQL Server returns that
        ' percentage of rows.
        If W(j) = "PERCENT" Then j += 1 : limit = ""
        ' WITH TIES is dropped, so only n rows are returned. SQL Server also returns rows that tie
        ' with the last one.
        If W(j) = "WITH" AndAlso W(j + 1) = "TIES" Then j += 2
        Dim depth = 0
        Dim e = j
        Dim setOp = False
        While e < Ts.Count
            If Ts(e).Kind = TK.LParen Then depth += 1
            If Ts(e).Kind = TK.RParen Then
                depth -= 1
                If depth < 0 Then Exit While
            End If
            If depth = 0 AndAlso Ts(e).IsWord("UNION", "EXCEPT", "INTERSECT") Then setOp = True : Exit While
            e += 1
        End While
        If limit <> "" Then
            If setOp Then words = "(" & words
            Dim text = " limit " & limit & If(setOp, ")", "")
            InsertBefore(e) = If(InsertBefore.ContainsKey(e), InsertBefore(e), "") & text
        End If
        Add(sb, words)
        Return j
    End Function

    Private Function EmitFunction(sb As StringBuilder, i As Integer) As Integer
        Dim t = Ts(i)
        Dim open = i + 1
        Dim close = Match(open)
        Dim a = Args(open)
        Dim arg = Function(k As Integer) If(k < a.Count, Emit(a(k).S, a(k).E), "NULL")
        Select Case t.U
            Case "ISNULL"
                ' A number as the replacement takes the first argument's type, as in SQL Server
                ' (ISNULL(MAX(text), 0) is a text): it goes in as an untyped literal.
                If a.Count = 2 AndAlso a(1).E = a(1).S + 1 AndAlso Ts(a(1).S).Kind = TK.Num AndAlso Not Ts(a(1).S).Text.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then
                    Add(sb, "tds_isnull(" & arg(0) & ", '" & Ts(a(1).S).Text & "')")
                    Return close + 1
                End If
                Add(sb, "tds_isnull")
            Case "LEN" : Add(sb, "tds_len")
            Case "DATALENGTH" : Add(sb, "octet_length")
            Case "CHARINDEX" : Add(sb, "tds_charindex")
            Case "ISNUMERIC" : Add(sb, "tds_isnumeric")
            ' GETUTCDATE maps to the same function as GETDATE. SQL Server returns the current UTC
            ' time for it.
            Case "GETDATE", "SYSDATETIME", "GETUTCDATE" : Add(sb, "getdate")
            Case "NEWID" : Add(sb, "gen_random_uuid")
            ' lastval gives the last sequence value drawn in the session from any scope, including
            ' triggers. SCOPE_IDENTITY is limited to the current scope.
            Case "SCOPE_IDENTITY" : Add(sb, "lastval")
            Case "OBJECT_ID" : Add(sb, "tds_object_id")
            Case "DB_NAME" : Add(sb, "current_database")
            Case "REPLICATE" : Add(sb, "repeat")
            Case "COUNT_BIG" : Add(sb, "count")
            Case "SPACE"
                Add(sb, "repeat(' ', " & arg(0) & ")")
                Return close + 1
            Case "COUNT"
                Add(sb, "CAST(count(" & Emit(open + 1, close) & ") AS integer)")
                Return close + 1
            Case "CAST"
                Dim asAt = -1
                Dim j = open + 1
                While j < close
                    If Ts(j).Kind = TK.LParen Then j = Match(j)
                    If Ts(j).IsWord("AS") Then asAt = j
                    j += 1
                End While
                If asAt < 0 Then Exit Select
                Add(sb, "CAST(" & Emit(open + 1, asAt) & " AS " & TypeText(asAt + 1, close, True) & ")")
                Return close + 1
            Case "CONVERT"
                If a.Count < 2 Then Exit Select
                Dim target = TypeText(a(0).S, a(0).E, True)
                If a.Count > 2 AndAlso (target = "text" OrElse target.StartsWith("char")) AndAlso DateStyles.ContainsKey(Emit(a(2).S, a(2).E)) Then
                    Add(sb, "to_char(" & arg(1) & ", '" & DateStyles(Emit(a(2).S, a(2).E)) & "')")
                Else
                    ' A CONVERT style that is not one of the listed date styles is ignored, so the
                    ' value is cast as it is. SQL Server applies every style it supports.
                    Add(sb, "CAST(" & arg(1) & " AS " & target & ")")
                End If
                Return close + 1
            Case "DATEADD"
                Dim part = DatePart(Ts(a(0).S).Text)
                Dim unit = If(part = "quarter", "3 month", If(part = "week", "7 day", If(part = "weekday", "1 day", "1 " & part)))
                Add(sb, "((" & arg(2) & ") + (" & arg(1) & ") * interval '" & unit & "')")
                Return close + 1
            Case "DATEDIFF"
                Add(sb, "tds_datediff('" & DatePart(Ts(a(0).S).Text) & "', " & arg(1) & ", " & arg(2) & ")")
                Return close + 1
            Case "DATEPART"
                Dim part = DatePart(Ts(a(0).S).Text)
                If part = "weekday" Then
                    ' The weekday number assumes Sunday is day 1. In SQL Server this number
                    ' depends on SET DATEFIRST.
                    Add(sb, "(CAST(extract(dow from " & arg(1) & ") AS integer) + 1)")
                Else
                    Add(sb, "CAST(extract(" & part & " from " & arg(1) & ") AS integer)")
                End If
                Return close + 1
            Case "YEAR", "MONTH", "DAY"
                Add(sb, "CAST(extract(" & t.U.ToLowerInvariant() & " from " & arg(0) & ") AS integer)")
                Return close + 1
            Case "IIF"
                Add(sb, "(CASE WHEN " & arg(0) & " THEN " & arg(1) & " ELSE " & arg(2) & " END)")
                Return close + 1
            Case Else
                ' a keyword before a parenthesis (IN (...), EXISTS (...), VALUES (...)) or a plain function
                Return EmitWord(sb, i)
        End Select
        sb.Append("("c)
        sb.Append(Emit(open + 1, close))
        sb.Append(")"c)
        Return close + 1
    End Function
End Class
