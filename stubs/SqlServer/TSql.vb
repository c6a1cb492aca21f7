' Part of the SQL Server stand-in (stubs/SqlServer): splits T-SQL text into tokens and a batch
' into statements (plain SQL, DECLARE, SET @v, IF, WHILE, BEGIN...END and the like), so that
' the control flow runs here and each plain statement runs on PostgreSQL.

Friend Enum TK
    Word
    QIdent
    Str
    Num
    Var
    Op
    LParen
    RParen
    Comma
    Semi
    Dot
End Enum

Friend Class Tok
    Public Kind As TK
    Public Text As String
    Public U As String

    Public Sub New(kind As TK, text As String)
        Me.Kind = kind
        Me.Text = text
        U = If(kind = TK.Word, text.ToUpperInvariant(), text)
    End Sub

    Public Function IsWord(ParamArray words As String()) As Boolean
        Return Kind = TK.Word AndAlso words.Contains(U)
    End Function

    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class

Friend Module TSql

    Public Function Tokenize(sql As String) As List(Of Tok)
        Dim res As New List(Of Tok)
        Dim i = 0
        Dim n = sql.Length
        While i < n
            Dim c = sql(i)
            Dim nx = If(i + 1 < n, sql(i + 1), ChrW(0))
            If Char.IsWhiteSpace(c) Then
                i += 1
            ElseIf c = "-"c AndAlso nx = "-"c Then
                While i < n AndAlso sql(i) <> vbLf(0) : i += 1 : End While
            ElseIf c = "/"c AndAlso nx = "*"c Then
                ' Block comments nest as in SQL Server, but one left open runs silently to the end
                ' of the text, where SQL Server rejects the batch with error 113 (missing end
                ' comment mark).
                Dim depth = 0
                Do
                    If i + 1 < n AndAlso sql(i) = "/"c AndAlso sql(i + 1) = "*"c Then
                        depth += 1 : i += 2
                    ElseIf i + 1 < n AndAlso sql(i) = "*"c AndAlso sql(i + 1) = "/"c Then
                        depth -= 1 : i += 2
                    Else
                        i += 1
                    End If
                Loop While depth > 0 AndAlso i < n
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso nx = "'"c) Then
                If c <> "'"c Then i += 1
                Dim sb As New StringBuilder()
                i += 1
                While i < n
                    If sql(i) = "'"c Then
                        If i + 1 < n AndAlso sql(i + 1) = "'"c Then
                            sb.Append("'"c) : i += 2
                        Else
                            i += 1 : Exit While
                        End If
                    Else
                        sb.Append(sql(i)) : i += 1
                    End If
                End While
                ' A string left unclosed ends at the end of the text and is kept, where SQL Server
                ' rejects the batch with error 105 (unclosed quotation mark).
                res.Add(New Tok(TK.Str, sb.ToString()))
            ElseIf c = "["c OrElse c = """"c Then
                Dim close = If(c = "["c, "]"c, """"c)
                Dim sb As New StringBuilder()
                i += 1
                While i < n
                    If sql(i) = close Then
                        If i + 1 < n AndAlso sql(i + 1) = close Then
                            sb.Append(close) : i += 2
                        Else
                            i += 1 : Exit While
                        End If
                    Else
                        sb.Append(sql(i)) : i += 1
                    End If
                End While
                res.Add(New Tok(TK.QIdent, sb.ToString()))
            ElseIf c = "@"c Then
                Dim s = i
                i += 1
                While i < n AndAlso (Char.IsLetterOrDigit(sql(i)) OrElse "_@#$".Contains(sql(i))) : i += 1 : End While
                res.Add(New Tok(TK.Var, sql.Substring(s, i - s)))
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "#"c Then
                Dim s = i
                i += 1
                While i < n AndAlso (Char.IsLetterOrDigit(sql(i)) OrElse "_@#$".Contains(sql(i))) : i += 1 : End While
                res.Add(New Tok(TK.Word, sql.Substring(s, i - s)))
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso Char.IsDigit(nx)) Then
                Dim m = Regex.Match(sql.Substring(i), "^(0[xX][0-9A-Fa-f]*|[0-9]*\.?[0-9]*([eE][-+]?[0-9]+)?)")
                res.Add(New Tok(TK.Num, m.Value))
                i += m.Length
            Else
                Select Case c
                    Case "("c : res.Add(New Tok(TK.LParen, "("))
                    Case ")"c : res.Add(New Tok(TK.RParen, ")"))
                    Case ","c : res.Add(New Tok(TK.Comma, ","))
                    Case ";"c : res.Add(New Tok(TK.Semi, ";"))
                    Case "."c : res.Add(New Tok(TK.Dot, "."))
                    Case Else
                        Dim two = c & nx
                        ' Of the compound assignment operators only +=, -=, *= and /= become
                        ' single tokens. SQL Server also accepts %=, &=, ^= and |= in SET @v, but
                        ' here they come out as two Op tokens, so the SET parse, which takes the
                        ' operator as one token, does not read them as assignments.
                        If {"<=", ">=", "<>", "!=", "!<", "!>", "+=", "-=", "*=", "/=", "||"}.Contains(two) Then
                            res.Add(New Tok(TK.Op, two)) : i += 1
                        Else
                            res.Add(New Tok(TK.Op, c.ToString()))
                        End If
                End Select
                i += 1
            End If
        End While
        Return res
    End Function

    ''' <summary>Rewrites each select-list item written as name = expression into expression AS name.</summary>
    Public Function SelectAliases(toks As List(Of Tok)) As List(Of Tok)
        Dim res As New List(Of Tok)(toks)
        For i = 0 To res.Count - 1
            If Not res(i).IsWord("SELECT") Then Continue For
            Dim j = i + 1
            If j < res.Count AndAlso res(j).IsWord("DISTINCT", "ALL") Then j += 1
            If j < res.Count AndAlso res(j).IsWord("TOP") Then
                j += 1
                If j < res.Count AndAlso res(j).Kind = TK.LParen Then
                    Dim d = 0
                    Do
                        If res(j).Kind = TK.LParen Then d += 1
                        If res(j).Kind = TK.RParen Then d -= 1
                        j += 1
                    Loop While d > 0 AndAlso j < res.Count
                Else
                    j += 1
                End If
                If j < res.Count AndAlso res(j).IsWord("PERCENT") Then j += 1
                If j + 1 < res.Count AndAlso res(j).IsWord("WITH") AndAlso res(j + 1).IsWord("TIES") Then j += 2
            End If
            Dim depth = 0
            Dim start = j
            While j <= res.Count
                Dim t = If(j < res.Count, res(j), New Tok(TK.Semi, ";"))
                If t.Kind = TK.LParen Then depth += 1
                If t.Kind = TK.RParen Then depth -= 1
                Dim ends = depth < 0 OrElse t.Kind = TK.Semi OrElse (depth = 0 AndAlso t.IsWord("FROM", "INTO", "WHERE", "GROUP", "HAVING", "ORDER", "UNION", "EXCEPT", "INTERSECT", "OPTION", "FOR", "SELECT", "INSERT", "UPDATE", "DELETE"))
                If ends OrElse (depth = 0 AndAlso t.Kind = TK.Comma) Then
                    ' name = expression (same token count): expression AS name
                    If j - start > 2 AndAlso {TK.Word, TK.QIdent, TK.Str}.Contains(res(start).Kind) AndAlso res(start + 1).Kind = TK.Op AndAlso res(start + 1).Text = "=" Then
                        Dim name = res(start)
                        res.RemoveRange(start, 2)
                        res.Insert(j - 2, New Tok(TK.Word, "AS"))
                        res.Insert(j - 1, name)
                    End If
                    If ends Then Exit While
                    start = j + 1
                End If
                j += 1
            End While
        Next
        Return res
    End Function

    ''' <summary>
    ''' Casts each result of every CASE (after THEN and ELSE) to NVARCHAR: SQL Server converts the
    ''' results of a CASE to one type, PostgreSQL refuses results of types it cannot match.
    ''' </summary>
    Public Function CaseAsText(toks As List(Of Tok)) As List(Of Tok)
        Dim res As New List(Of Tok)
        ' For each open CASE: the paren depth of the result being cast, or -1 between results.
        Dim opened As New Stack(Of Integer)
        Dim depth = 0
        For Each t In toks
            If opened.Count > 0 AndAlso opened.Peek() = depth AndAlso t.IsWord("WHEN", "ELSE", "END") Then
                res.AddRange(Tokenize("AS NVARCHAR(4000))"))
                opened.Pop() : opened.Push(-1)
            End If
            If t.IsWord("CASE") Then opened.Push(-1)
            If t.IsWord("END") AndAlso opened.Count > 0 Then opened.Pop()
            If t.Kind = TK.LParen Then depth += 1
            If t.Kind = TK.RParen Then depth -= 1
            res.Add(t)
            If t.IsWord("THEN", "ELSE") AndAlso opened.Count > 0 Then
                res.AddRange(Tokenize("CAST("))
                opened.Pop() : opened.Push(depth)
            End If
        Next
        Return res
    End Function

    ''' <summary>Splits a script at lines that hold GO alone.</summary>
    Public Function SplitGo(sql As String) As List(Of String)
        ' SQL Server itself answers GO inside a batch with a syntax error, since GO is a separator
        ' of client tools such as sqlcmd. Here the server splits at it, and a GO line with a
        ' repeat count, which sqlcmd accepts, is not matched.
        Return Regex.Split(sql, "^\s*GO\s*;?\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase).Where(Function(s) s.Trim() <> "").ToList()
    End Function
End Module

Friend MustInherit Class Stmt
End Class

Friend Class SqlStmt
    Inherits Stmt
    Public Toks As List(Of Tok)
End Class

Friend Class DeclareStmt
    Inherits Stmt
    Public Items As New List(Of (Name As String, Type As List(Of Tok), Init As List(Of Tok)))
End Class

Friend Class SetVarStmt
    Inherits Stmt
    Public Name As String
    Public Op As String
    Public Expr As List(Of Tok)
End Class

Friend Class IfStmt
    Inherits Stmt
    Public Cond As List(Of Tok)
    Public ThenS As Stmt
    Public ElseS As Stmt
    Public IsWhile As Boolean
End Class

Friend Class BlockStmt
    Inherits Stmt
    Public Body As New List(Of Stmt)
End Class

''' <summary>BREAK, CONTINUE, RETURN, NOOP, BEGINTRAN, COMMIT, ROLLBACK, SAVE, USE, EXEC, IDENTITY_INSERT.</summary>
Friend Class SimpleStmt
    Inherits Stmt
    Public Kind As String
    Public Args As New List(Of List(Of Tok))
End Class

Friend Class StmtParser
    Private Shared ReadOnly Starts As String() = {"SELECT", "INSERT", "UPDATE", "DELETE", "CREATE", "ALTER", "DROP", "TRUNCATE",
        "DECLARE", "SET", "IF", "ELSE", "WHILE", "BEGIN", "END", "RETURN", "BREAK", "CONTINUE", "PRINT", "EXEC", "EXECUTE",
        "USE", "COMMIT", "ROLLBACK", "SAVE", "GO", "MERGE", "GRANT", "DENY", "REVOKE", "RAISERROR"}

    Private ReadOnly Ts As List(Of Tok)
    Private P As Integer

    Public Sub New(toks As List(Of Tok))
        Ts = toks
    End Sub

    Private Function Cur(Optional ahead As Integer = 0) As Tok
        Return If(P + ahead < Ts.Count, Ts(P + ahead), New Tok(TK.Semi, ""))
    End Function

    Private ReadOnly Property AtEnd As Boolean
        Get
            Return P >= Ts.Count
        End Get
    End Property

    Public Function ParseAll() As List(Of Stmt)
        Dim res As New List(Of Stmt)
        Do
            While Not AtEnd AndAlso Cur().Kind = TK.Semi : P += 1 : End While
            If AtEnd Then Exit Do
            res.Add(Parse())
        Loop
        Return res
    End Function

    Private Function Fail() As Exception
        Return New TdsException(102, "Incorrect syntax near '" & Cur().Text & "'.", 15)
    End Function

    Private Function Parse() As Stmt
        While Cur().Kind = TK.Semi AndAlso Not AtEnd : P += 1 : End While
        Dim t = Cur()
        If t.Kind <> TK.Word Then
            If t.Kind = TK.LParen Then Return New SqlStmt With {.Toks = ReadSql()}
            Throw Fail()
        End If
        Select Case t.U
            Case "BEGIN"
                If Cur(1).IsWord("TRAN", "TRANSACTION") Then
                    P += 2
                    ' The name after BEGIN TRAN is skipped and kept nowhere. A later ROLLBACK TRAN
                    ' with that name is therefore taken as a savepoint name, where SQL Server
                    ' rolls back the whole transaction.
                    If Cur().Kind = TK.Word OrElse Cur().Kind = TK.Var Then If Not Starts.Contains(Cur().U) Then P += 1
                    Return New SimpleStmt With {.Kind = "BEGINTRAN"}
                End If
                P += 1
                Dim b As New BlockStmt()
                Do
                    While Cur().Kind = TK.Semi AndAlso Not AtEnd : P += 1 : End While
                    If AtEnd Then Throw New TdsException(102, "Incorrect syntax: BEGIN without END.", 15)
                    If Cur().IsWord("END") Then P += 1 : Exit Do
                    b.Body.Add(Parse())
                Loop
                Return b
            Case "IF", "WHILE"
                P += 1
                Dim s As New IfStmt With {.IsWhile = t.U = "WHILE", .Cond = ReadExpr(False)}
                s.ThenS = Parse()
                While Cur().Kind = TK.Semi AndAlso Not AtEnd : P += 1 : End While
                If Not s.IsWhile AndAlso Cur().IsWord("ELSE") Then
                    P += 1
                    s.ElseS = Parse()
                End If
                Return s
            Case "DECLARE"
                P += 1
                Dim d As New DeclareStmt()
                Do
                    If Cur().Kind <> TK.Var Then Throw Fail()
                    Dim name = Cur().Text
                    P += 1
                    If Cur().IsWord("AS") Then P += 1
                    Dim type As New List(Of Tok) From {Cur()}
                    P += 1
                    If Cur().Kind = TK.LParen Then
                        Do
                            type.Add(Cur()) : P += 1
                        Loop Until type.Last().Kind = TK.RParen OrElse AtEnd
                    End If
                    Dim init As List(Of Tok) = Nothing
                    If Cur().Kind = TK.Op AndAlso Cur().Text = "=" Then
                        P += 1
                        init = ReadExpr(True)
                    End If
                    d.Items.Add((name, type, init))
                    If Cur().Kind <> TK.Comma Then Exit Do
                    P += 1
                Loop
                Return d
            Case "SET"
                If Cur(1).Kind = TK.Var Then
                    Dim s As New SetVarStmt With {.Name = Cur(1).Text, .Op = Cur(2).Text}
                    P += 3
                    s.Expr = ReadExpr(False)
                    Return s
                End If
                P += 1
                Dim opt As New SimpleStmt With {.Kind = "NOOP"}
                If Cur().IsWord("IDENTITY_INSERT") Then opt.Kind = "IDENTITY_INSERT"
                opt.Args.Add(ReadExpr(False))
                Return opt
            Case "ELSE", "END"
                Throw Fail()
            Case "BREAK", "CONTINUE"
                P += 1
                Return New SimpleStmt With {.Kind = t.U}
            Case "RETURN"
                P += 1
                Dim s As New SimpleStmt With {.Kind = "RETURN"}
                If Cur().Kind = TK.Num OrElse Cur().Kind = TK.Var Then P += 1
                Return s
            ' PRINT and RAISERROR are read and dropped, so the client gets no message from them
            ' and RAISERROR with severity 11 or more does not fail the request, as it does in SQL
            ' Server. GRANT, DENY and REVOKE likewise change no permissions.
            Case "PRINT", "RAISERROR", "GRANT", "DENY", "REVOKE", "GO"
                P += 1
                If t.U <> "GO" Then ReadExpr(False)
                Return New SimpleStmt With {.Kind = "NOOP"}
            Case "COMMIT", "ROLLBACK", "SAVE"
                P += 1
                If Cur().IsWord("TRAN", "TRANSACTION", "WORK") Then P += 1
                Dim s As New SimpleStmt With {.Kind = t.U}
                If (Cur().Kind = TK.Word AndAlso Not Starts.Contains(Cur().U)) OrElse Cur().Kind = TK.QIdent Then
                    s.Args.Add(New List(Of Tok) From {Cur()}) : P += 1
                End If
                Return s
            Case "USE"
                P += 1
                Dim s As New SimpleStmt With {.Kind = "USE"}
                s.Args.Add(New List(Of Tok) From {Cur()})
                P += 1
                Return s
            Case "EXEC", "EXECUTE"
                P += 1
                Dim s As New SimpleStmt With {.Kind = "EXEC"}
                Dim name As New List(Of Tok)
                While Cur().Kind = TK.Word OrElse Cur().Kind = TK.QIdent OrElse Cur().Kind = TK.Dot
                    name.Add(Cur()) : P += 1
                End While
                s.Args.Add(name)
                Dim all = ReadExpr(False)
                Dim arg As New List(Of Tok)
                For Each a In all
                    If a.Kind = TK.Comma Then s.Args.Add(arg) : arg = New List(Of Tok) Else arg.Add(a)
                Next
                If arg.Count > 0 Then s.Args.Add(arg)
                Return s
        End Select
        Return New SqlStmt With {.Toks = ReadSql()}
    End Function

    ''' <summary>An expression: up to a statement keyword at depth 0 (or a comma, for DECLARE).</summary>
    Private Function ReadExpr(stopAtComma As Boolean) As List(Of Tok)
        Dim res As New List(Of Tok)
        Dim depth = 0, caseDepth = 0
        While Not AtEnd
            Dim t = Cur()
            If depth = 0 Then
                If t.Kind = TK.Semi Then Exit While
                If stopAtComma AndAlso t.Kind = TK.Comma Then Exit While
                If t.Kind = TK.RParen Then Exit While
                If t.Kind = TK.Word Then
                    If t.U = "CASE" Then
                        caseDepth += 1
                    ElseIf t.U = "END" AndAlso caseDepth > 0 Then
                        caseDepth -= 1
                    ElseIf t.U = "ELSE" AndAlso caseDepth > 0 Then
                    ElseIf Starts.Contains(t.U) AndAlso res.Count > 0 Then
                        Exit While
                    End If
                End If
            End If
            If t.Kind = TK.LParen Then depth += 1
            If t.Kind = TK.RParen Then depth -= 1
            res.Add(t)
            P += 1
        End While
        Return res
    End Function

    ''' <summary>One plain SQL statement, which T-SQL may end without a semicolon.</summary>
    Private Function ReadSql() As List(Of Tok)
        Dim res As New List(Of Tok)
        Dim head = Cur().U
        Dim second = Cur(1).U
        ' As in SQL Server, a CREATE VIEW, PROCEDURE, FUNCTION or TRIGGER runs to the end of the
        ' batch. No check is made that it is the batch's first statement, where SQL Server raises
        ' error 111 otherwise.
        Dim toBatchEnd = head = "CREATE" AndAlso Cur(1).IsWord("VIEW", "PROC", "PROCEDURE", "FUNCTION", "TRIGGER")
        Dim mainSeen = head <> "WITH"
        Dim bodySeen = False
        Dim depth = 0, caseDepth = 0
        While Not AtEnd
            Dim t = Cur()
            If depth = 0 AndAlso t.Kind = TK.Semi Then P += 1 : Exit While
            If depth = 0 AndAlso t.Kind = TK.RParen Then Exit While
            If depth = 0 AndAlso t.Kind = TK.Word AndAlso res.Count > 0 AndAlso Not toBatchEnd Then
                Dim u = t.U
                Dim prev = res.Last()
                Dim goesOn = False
                If u = "CASE" Then
                    caseDepth += 1 : goesOn = True
                ElseIf (u = "END" OrElse u = "ELSE") AndAlso caseDepth > 0 Then
                    If u = "END" Then caseDepth -= 1
                    goesOn = True
                ElseIf u = "VALUES" Then
                    bodySeen = True : goesOn = True
                ElseIf u = "SELECT" AndAlso prev.IsWord("UNION", "ALL", "EXCEPT", "INTERSECT") Then
                    goesOn = True
                ElseIf Not mainSeen AndAlso {"SELECT", "INSERT", "UPDATE", "DELETE"}.Contains(u) Then
                    mainSeen = True : head = u : goesOn = True
                ElseIf head = "INSERT" AndAlso u = "SELECT" AndAlso Not bodySeen Then
                    bodySeen = True : goesOn = True
                ElseIf head = "UPDATE" AndAlso u = "SET" AndAlso Not bodySeen Then
                    bodySeen = True : goesOn = True
                ElseIf (head = "CREATE" OrElse head = "ALTER") AndAlso
                        (((u = "DELETE" OrElse u = "UPDATE") AndAlso prev.IsWord("ON")) OrElse
                         (u = "SET" AndAlso prev.IsWord("DELETE", "UPDATE")) OrElse
                         (u = "DROP" AndAlso head = "ALTER") OrElse
                         (u = "ALTER" AndAlso Cur(1).IsWord("COLUMN"))) Then
                    goesOn = True
                ElseIf u = "IF" AndAlso prev.IsWord("TABLE", "VIEW", "INDEX", "PROCEDURE", "PROC", "FUNCTION", "DATABASE", "COLUMN", "CONSTRAINT") Then
                    goesOn = True
                ElseIf Not Starts.Contains(u) Then
                    goesOn = True
                End If
                If Not goesOn Then Exit While
            End If
            If t.Kind = TK.LParen Then depth += 1
            If t.Kind = TK.RParen Then depth -= 1
            res.Add(t)
            P += 1
        End While
        If res.Count = 0 Then Throw Fail()
        Return res
    End Function
End Class
