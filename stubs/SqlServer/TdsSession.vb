' Part of the SQL Server stand-in (stubs/SqlServer): one client connection. It answers
' PRELOGIN (no encryption) and LOGIN7, runs SQL batches and RPC calls (sp_executesql,
' sp_attach_db, sp_detach_db), transaction manager requests and attention, and runs the T-SQL
' control flow (DECLARE, SET, SELECT @v =, IF, WHILE, BEGIN...END) itself, each plain statement
' on the PostgreSQL connection that belongs to this session.
Friend Class TdsSession
    Private Enum Flow
        Normal
        BreakLoop
        ContinueLoop
        ReturnNow
    End Enum

    Private Shared NextTranId As Long
    Private Shared ReadOnly Iso As String() = {"READ COMMITTED", "READ UNCOMMITTED", "READ COMMITTED", "REPEATABLE READ", "SERIALIZABLE", "REPEATABLE READ"}

    Private ReadOnly Client As TcpClient
    Private Stream As NetworkStream
    Private ReadOnly Out As New TdsWriter()
    Private PacketSize As Integer = 4096
    Private Pg As NpgsqlConnection
    Private LoginDb As String = "master"
    Private DbName As String = "master"
    Private InTran As Boolean
    Private TranId As Long
    Private NoCount As Boolean
    Private RowCount As Long
    Private ReadOnly SessionNames As New Dictionary(Of String, String)
    Private ReadOnly CurrentLock As New Object()
    Private Current As NpgsqlCommand
    Private Attention As Boolean
    Private Shared ReadOnly OpenTrans As New List(Of TdsSession)
    Private ReadOnly ExecLock As New Object()
    Private ClientPid As Integer
    Private LastUsed As Long
    Private ReadUncommitted As Boolean

    ' state of the batch being run
    Private Vars As Dictionary(Of String, SqlVar)
    Private InProc As Boolean
    Private TextTyped As Boolean

    Public Sub New(client As TcpClient)
        Me.Client = client
    End Sub

    ''' <summary>A session without a client, for SqlServer --script: batches run in the database named.</summary>
    Public Sub New(dbName As String)
        Pg = Database.Open(dbName)
        LoginDb = dbName
        Me.DbName = dbName
    End Sub

    ''' <summary>Runs one batch as a SQL batch request runs it; the first error is thrown.</summary>
    Public Sub RunBatch(text As String)
        RunText(text, New Dictionary(Of String, SqlVar)(StringComparer.OrdinalIgnoreCase))
        Out.Clear()
    End Sub

    Public Sub Close()
        Pg.Dispose()
    End Sub

    Private ReadOnly Property PgDb As String
        Get
            Return Database.PgName(DbName)
        End Get
    End Property

    Public Sub Run()
        Try
            Client.NoDelay = True
            Stream = Client.GetStream()
            Do
                Dim status As Integer
                Dim msg = ReadMessage(status)
                If msg.Data Is Nothing Then Exit Do
                Select Case msg.Type
                    Case &H12 : Prelogin()
                    Case &H10 : Login(msg.Data)
                    Case &H1, &H3, &HE
                        If (status And &H18) <> 0 Then ResetSession((status And &H8) <> 0)
                        If msg.Type = &H1 Then
                            Dim r As New TdsReader(msg.Data)
                            r.SkipAllHeaders()
                            RunRequest(Sub() RunText(r.Unicode((msg.Data.Length - r.Pos) \ 2), New Dictionary(Of String, SqlVar)(StringComparer.OrdinalIgnoreCase)), False)
                        ElseIf msg.Type = &H3 Then
                            Rpc(msg.Data)
                        Else
                            TransactionRequest(msg.Data)
                        End If
                    Case &H6
                        Out.Clear()
                        Out.Done(&HFD, TdsWriter.DONE_ATTN, 0, 0)
                        Send()
                End Select
            Loop
        Catch ex As IOException
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        Catch ex As Exception
            Console.Error.WriteLine("SqlServer stand-in: session ended: " & ex.ToString())
        Finally
            SyncLock OpenTrans
                OpenTrans.Remove(Me)
            End SyncLock
            Try
                Pg?.Dispose()
            Catch
            End Try
            Client.Close()
        End Try
    End Sub

#Region "Packets"

    Private Function ReadExact(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Dim got = 0
        While got < n
            Dim k = Stream.Read(b, got, n - got)
            If k <= 0 Then Return Nothing
            got += k
        End While
        Return b
    End Function

    Private Function ReadMessage(ByRef status As Integer) As (Type As Integer, Data As Byte())
        Dim ms As New MemoryStream()
        Dim type = -1
        Do
            Dim h = ReadExact(8)
            If h Is Nothing Then Return (0, Nothing)
            If type = -1 Then type = h(0) : status = h(1)
            Dim len = (CInt(h(2)) << 8) Or h(3)
            If len > 8 Then
                Dim body = ReadExact(len - 8)
                If body Is Nothing Then Return (0, Nothing)
                ms.Write(body, 0, body.Length)
            End If
            If (h(1) And 1) <> 0 Then Exit Do
        Loop
        Return (type, ms.ToArray())
    End Function

    Private Sub Send()
        Out.Send(Stream, 4, PacketSize)
    End Sub

#End Region

#Region "Login"

    Private Sub Prelogin()
        ' VERSION, ENCRYPTION (not supported), INSTOPT, MARS, terminator
        Dim body As Byte() = {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF,
                              15, 0, 7, &HD0, 0, 0, 2, 0, 0}
        Out.Bytes(body)
        Send()
    End Sub

    Private Sub Login(data As Byte())
        Dim r As New TdsReader(data)
        Dim size = BitConverter.ToInt32(data, 8)
        PacketSize = If(size >= 512 AndAlso size <= 32767, size, 4096)
        ClientPid = BitConverter.ToInt32(data, 16)
        ' The user name and password of LOGIN7 are never read, so any login whose database opens
        ' is accepted. SQL Server checks them and refuses a bad one with error 18456.
        LoginDb = r.LoginString(68)
        If LoginDb = "" Then LoginDb = "master"
        Try
            Pg = Database.Open(LoginDb)
        Catch ex As TdsException
            Out.Message(True, ex.Number, ex.Severity, ex.Message, 1)
            Out.Done(&HFD, TdsWriter.DONE_ERROR, 0, 0)
            Send()
            Return
        Catch ex As Exception
            Out.Message(True, 18456, 14, "Login failed: the PostgreSQL server behind this stand-in could not be reached (" & ex.Message & ").", 1)
            Out.Done(&HFD, TdsWriter.DONE_ERROR, 0, 0)
            Send()
            Return
        End Try
        DbName = LoginDb
        Out.EnvChange(1, DbName, "master")
        Out.Message(False, 5701, 0, "Changed database context to '" & DbName & "'.", 1)
        Out.EnvChangeBytes(7, TdsWriter.Collation, Array.Empty(Of Byte)())
        Out.EnvChange(2, "us_english", "")
        Out.LoginAck()
        Out.EnvChange(4, PacketSize.ToString(), "4096")
        Out.Done(&HFD, 0, 0, 0)
        Send()
    End Sub

    Private Sub ResetSession(rollback As Boolean)
        Try
            If rollback AndAlso InTran Then EndTran(False) : Out.Clear()
            If Not InTran Then PgExec("DISCARD TEMP")
            If DbName <> LoginDb Then UseDatabase(LoginDb)
        Catch ex As Exception
        End Try
        SessionNames.Clear()
        NoCount = False
        ' the isolation level stays: SQL Server's reset of a pooled connection keeps it too
    End Sub

    Private Sub UseDatabase(name As String)
        If InTran Then Throw New TdsException(226, "USE statement not allowed within multi-statement transaction.")
        Dim conn = Database.Open(name)
        Pg.Dispose()
        Pg = conn
        Out.EnvChange(1, name, DbName)
        DbName = name
    End Sub

#End Region

#Region "Requests"

    ''' <summary>Runs a request, turning errors into ERROR tokens and attention into DONE(ATTN).</summary>
    Private Sub RunRequest(body As Action, proc As Boolean)
        Attention = False
        Dim failed = False
        Using watch As New Timer(AddressOf WatchAttention, Nothing, 100, 100)
            Try
                body()
            Catch ex As TdsException
                failed = True
                Out.Message(True, ex.Number, ex.Severity, ex.Message, 1)
            Catch ex As PostgresException
                failed = True
                Dim e = Database.MapError(ex, "", DbName)
                Out.Message(True, e.Number, e.Severity, e.Message, 1)
            Catch ex As Exception When Not TypeOf ex Is IOException
                failed = True
                Out.Message(True, 50000, 16, ex.Message, 1)
            End Try
        End Using
        If Attention Then
            Out.Clear()
            Dim status As Integer
            ReadMessage(status)
            Out.Done(&HFD, TdsWriter.DONE_ATTN, 0, 0)
        ElseIf proc Then
            Out.ReturnStatus(If(failed, -6, 0))
            Out.Done(&HFE, If(failed, TdsWriter.DONE_ERROR, 0), 0, 0)
        Else
            Out.Done(&HFD, If(failed, TdsWriter.DONE_ERROR, 0), 0, 0)
        End If
        Send()
    End Sub

    Private Sub WatchAttention(state As Object)
        Try
            If Attention OrElse Client.Client.Available < 8 Then Return
            Dim head(0) As Byte
            If Client.Client.Receive(head, 0, 1, SocketFlags.Peek) = 1 AndAlso head(0) = 6 Then
                Attention = True
                SyncLock CurrentLock
                    Current?.Cancel()
                End SyncLock
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Rpc(data As Byte())
        Dim r As New TdsReader(data)
        r.SkipAllHeaders()
        While Not r.AtEnd
            Dim nameLen = r.U16()
            Dim name As String
            If nameLen = &HFFFF Then
                Dim id = r.U16()
                ' Only ProcID 10 is named. The other IDs SQL Server serves, such as sp_prepare
                ' (11), sp_execute (12), sp_prepexec (13) and the cursor procedures, become '#n'
                ' and end with error 2812 in CallProc.
                name = If(id = 10, "sp_executesql", "#" & id)
            Else
                name = r.Unicode(nameLen)
            End If
            r.U16()
            Dim params As New List(Of (Name As String, Value As SqlVar))
            Dim readFailure As Exception = Nothing
            Try
                While Not r.AtEnd AndAlso r.Peek <> &H80 AndAlso r.Peek <> &HFF AndAlso r.Peek <> &HFE
                    Dim pname = r.BVarChar()
                    ' The status byte, which holds the by-reference (OUTPUT) flag, is dropped and
                    ' no RETURNVALUE token is ever sent, so an OUTPUT parameter gets no value
                    ' back, where SQL Server returns its final value.
                    r.U8()
                    params.Add((pname, r.TypedValue()))
                End While
            Catch ex As TdsException
                readFailure = ex
                r.Pos = data.Length
            End Try
            If Not r.AtEnd Then r.U8()
            RunRequest(Sub()
                           If readFailure IsNot Nothing Then Throw readFailure
                           CallProc(name, params)
                       End Sub, True)
        End While
    End Sub

    Private Sub CallProc(name As String, params As List(Of (Name As String, Value As SqlVar)))
        Dim proc = name.Split("."c).Last().Trim("["c, "]"c).ToLowerInvariant()
        Dim arg = Function(pname As String, pos As Integer) As Object
                      Dim p = params.FirstOrDefault(Function(x) String.Equals(x.Name, pname, StringComparison.OrdinalIgnoreCase))
                      If p.Value Is Nothing AndAlso pos < params.Count Then p = params(pos)
                      Return If(p.Value Is Nothing, DBNull.Value, p.Value.Value)
                  End Function
        Select Case proc
            Case "sp_executesql"
                Dim vars As New Dictionary(Of String, SqlVar)(StringComparer.OrdinalIgnoreCase)
                ' The declaration string in @params is not read, so each value keeps the type it
                ' came with on the wire (strings untyped), where SQL Server converts it to the
                ' declared type.
                For Each p In params.Skip(2)
                    vars(p.Name) = p.Value
                Next
                InProc = True
                Try
                    RunText(CStr(arg("@stmt", 0)), vars)
                Finally
                    InProc = False
                End Try
            Case "sp_attach_db"
                Database.Attach(CStr(arg("@dbname", 0)))
            Case "sp_detach_db"
                Database.Detach(CStr(arg("@dbname", 0)))
            ' Only these three procedures exist here. Any other name, a procedure made with CREATE
            ' PROCEDURE included, ends with error 2812, where SQL Server would run it.
            Case Else
                Throw New TdsException(2812, "Could not find stored procedure '" & name & "'.")
        End Select
    End Sub

    Private Sub TransactionRequest(data As Byte())
        Dim r As New TdsReader(data)
        r.SkipAllHeaders()
        Dim kind = r.U16()
        RunRequest(Sub()
                       Select Case kind
                           Case 5
                               BeginTran(r.U8())
                           Case 7, 8
                               Dim name = r.BVarChar()
                               Dim flags = If(r.AtEnd, 0, r.U8())
                               If kind = 8 AndAlso name <> "" AndAlso InTran Then
                                   PgExec("ROLLBACK TO SAVEPOINT " & Translator.QuoteIdent(name))
                               Else
                                   EndTran(kind = 7)
                               End If
                               If (flags And 1) <> 0 Then BeginTran(r.U8())
                           Case 9
                               If Not InTran Then Throw New TdsException(628, "Cannot issue SAVE TRANSACTION when there is no active transaction.")
                               PgExec("SAVEPOINT " & Translator.QuoteIdent(r.BVarChar()))
                           ' Besides begin, commit, rollback and save, SQL Server serves the
                           ' distributed-transaction requests, such as getting the DTC address or
                           ' propagating a transaction. All of them end here with error 8522.
                           Case Else
                               Throw New TdsException(8522, "Distributed transactions are not supported by this server.")
                       End Select
                   End Sub, False)
    End Sub

    Private Sub BeginTran(level As Integer)
        ' A nested BEGIN TRAN changes nothing and @@TRANCOUNT never goes above 1, so the first
        ' COMMIT commits. SQL Server counts the nesting and commits only at the outermost COMMIT.
        If InTran Then Return
        SyncLock ExecLock
            ' BEGIN TRAN in a batch passes level 0 and gets READ COMMITTED, whatever SET
            ' TRANSACTION ISOLATION LEVEL said. In a transaction manager request, SQL Server takes
            ' level 0 as keeping the session's current level.
            PgExec("BEGIN ISOLATION LEVEL " & Iso(If(level >= 0 AndAlso level < Iso.Length, level, 0)))
            InTran = True
        End SyncLock
        LastUsed = Environment.TickCount64
        SyncLock OpenTrans
            OpenTrans.Add(Me)
        End SyncLock
        TranId = Interlocked.Increment(NextTranId)
        Out.EnvChangeBytes(8, BitConverter.GetBytes(TranId), Array.Empty(Of Byte)())
    End Sub

    Private Sub EndTran(commit As Boolean)
        If Not InTran Then
            Throw New TdsException(If(commit, 3902, 3903), "The " & If(commit, "COMMIT", "ROLLBACK") & " TRANSACTION request has no corresponding BEGIN TRANSACTION.")
        End If
        SyncLock OpenTrans
            OpenTrans.Remove(Me)
        End SyncLock
        Try
            SyncLock ExecLock
                InTran = False
                PgExec(If(commit, "COMMIT", "ROLLBACK"))
            End SyncLock
        Finally
            Out.EnvChangeBytes(If(commit, 9, 10), Array.Empty(Of Byte)(), BitConverter.GetBytes(TranId))
        End Try
    End Sub

#End Region

#Region "Batches"

    Private Sub RunText(text As String, params As Dictionary(Of String, SqlVar))
        For Each part In TSql.SplitGo(text)
            Vars = New Dictionary(Of String, SqlVar)(params, StringComparer.OrdinalIgnoreCase)
            Dim stmts = New StmtParser(TSql.Tokenize(part)).ParseAll()
            ' Any exception ends the whole request, so the statements after it and the later GO
            ' parts are not run. SQL Server goes on with the next statement after a
            ' statement-level error such as a key violation (2627) unless XACT_ABORT is on, and
            ' client tools send each GO part as its own batch.
            RunList(stmts)
        Next
    End Sub

    Private Function RunList(stmts As List(Of Stmt)) As Flow
        For Each s In stmts
            Dim f = RunStmt(s)
            If f <> Flow.Normal Then Return f
        Next
        Return Flow.Normal
    End Function

    Private Function RunStmt(s As Stmt) As Flow
        If Attention Then Throw New OperationCanceledException()
        Select Case True
            Case TypeOf s Is SqlStmt
                RunSql(DirectCast(s, SqlStmt).Toks)
            Case TypeOf s Is BlockStmt
                Return RunList(DirectCast(s, BlockStmt).Body)
            Case TypeOf s Is DeclareStmt
                For Each item In DirectCast(s, DeclareStmt).Items
                    Dim v = DeclaredVar(item.Type)
                    Vars(item.Name) = v
                    If item.Init IsNot Nothing Then v.Value = ConvertTo(Eval(item.Init), v)
                Next
            Case TypeOf s Is SetVarStmt
                Dim sv = DirectCast(s, SetVarStmt)
                Dim v = GetVar(sv.Name)
                Dim expr = sv.Expr
                If sv.Op <> "=" Then
                    expr = New List(Of Tok) From {New Tok(TK.Var, sv.Name), New Tok(TK.Op, sv.Op.Substring(0, 1)), New Tok(TK.LParen, "(")}
                    expr.AddRange(sv.Expr)
                    expr.Add(New Tok(TK.RParen, ")"))
                End If
                v.Value = ConvertTo(Eval(expr), v)
            Case TypeOf s Is IfStmt
                Dim st = DirectCast(s, IfStmt)
                If st.IsWhile Then
                    While Cond(st.Cond)
                        Dim f = RunStmt(st.ThenS)
                        If f = Flow.BreakLoop Then Exit While
                        If f = Flow.ReturnNow Then Return f
                    End While
                ElseIf Cond(st.Cond) Then
                    Return RunStmt(st.ThenS)
                ElseIf st.ElseS IsNot Nothing Then
                    Return RunStmt(st.ElseS)
                End If
            Case TypeOf s Is SimpleStmt
                Return RunSimple(DirectCast(s, SimpleStmt))
        End Select
        Return Flow.Normal
    End Function

    Private Function RunSimple(s As SimpleStmt) As Flow
        Select Case s.Kind
            Case "BREAK" : Return Flow.BreakLoop
            Case "CONTINUE" : Return Flow.ContinueLoop
            Case "RETURN" : Return Flow.ReturnNow
            Case "BEGINTRAN" : BeginTran(0)
            Case "COMMIT" : EndTran(True)
            Case "ROLLBACK"
                If s.Args.Count > 0 AndAlso InTran Then
                    PgExec("ROLLBACK TO SAVEPOINT " & Translator.QuoteIdent(s.Args(0)(0).Text))
                Else
                    EndTran(False)
                End If
            Case "SAVE"
                ' SAVE TRAN outside a transaction does nothing here, where SQL Server raises error
                ' 628, as the transaction manager path above does.
                If InTran AndAlso s.Args.Count > 0 Then PgExec("SAVEPOINT " & Translator.QuoteIdent(s.Args(0)(0).Text))
            Case "USE"
                UseDatabase(s.Args(0)(0).Text)
            Case "EXEC"
                Dim params As New List(Of (Name As String, Value As SqlVar))
                For Each a In s.Args.Skip(1)
                    Dim pname = ""
                    If a.Count > 2 AndAlso a(0).Kind = TK.Var AndAlso a(1).Text = "=" Then pname = a(0).Text : a = a.Skip(2).ToList()
                    params.Add((pname, New SqlVar(NpgsqlDbType.Unknown, Eval(a))))
                Next
                CallProc(String.Join("", s.Args(0).Select(Function(x) x.Text)), params)
            Case "IDENTITY_INSERT"
                Dim a = s.Args(0)
                If a.Count >= 3 AndAlso a.Last().IsWord("OFF") Then
                    Dim table = New Translator(a.Skip(1).Take(a.Count - 2).ToList(), Function(x) x.Text).Run()
                    ResyncIdentity(table)
                End If
            Case "NOOP"
                ' Only NOCOUNT and whether the isolation level is READ UNCOMMITTED are kept. SET
                ' XACT_ABORT, ANSI_NULLS, DATEFORMAT and the other options are read and ignored,
                ' where SQL Server applies them to the session.
                If s.Args.Count > 0 AndAlso s.Args(0).Count >= 2 AndAlso s.Args(0)(0).IsWord("NOCOUNT") Then NoCount = s.Args(0)(1).IsWord("ON")
                If s.Args.Count > 0 AndAlso s.Args(0).Count >= 4 AndAlso s.Args(0)(0).IsWord("TRANSACTION") Then ReadUncommitted = s.Args(0).Last().IsWord("UNCOMMITTED")
        End Select
        Return Flow.Normal
    End Function

    Private Sub PgExec(sql As String, ParamArray values As Object())
        SyncLock ExecLock
            Database.Exec(Pg, sql, values)
        End SyncLock
    End Sub

    ''' <summary>After explicit values went into an identity column, the next generated value follows them.</summary>
    Private Sub ResyncIdentity(table As String)
        Dim cols As New List(Of String)
        Using cmd As New NpgsqlCommand("SELECT attname FROM pg_attribute WHERE attrelid = $1::regclass AND attidentity <> ''", Pg)
            cmd.Parameters.Add(New NpgsqlParameter With {.Value = table})
            Using rd = cmd.ExecuteReader()
                While rd.Read() : cols.Add(rd.GetString(0)) : End While
            End Using
        End Using
        For Each c In cols
            Dim q = Translator.QuoteIdent(c)
            PgExec("SELECT setval(pg_get_serial_sequence($1, $2), coalesce((SELECT max(" & q & ") FROM " & table & "), 0) + 1, false)", table, c)
        Next
    End Sub

    Private Function GetVar(name As String) As SqlVar
        Dim v As SqlVar = Nothing
        If Not Vars.TryGetValue(name, v) Then Throw New TdsException(137, "Must declare the scalar variable """ & name & """.", 15)
        Return v
    End Function

    Private Shared Function DeclaredVar(type As List(Of Tok)) As SqlVar
        Dim name = type(0).Text.ToLowerInvariant()
        Dim t As NpgsqlDbType
        Select Case name
            Case "bigint" : t = NpgsqlDbType.Bigint
            Case "int", "integer" : t = NpgsqlDbType.Integer
            Case "smallint", "tinyint" : t = NpgsqlDbType.Smallint
            Case "bit" : t = NpgsqlDbType.Boolean
            Case "decimal", "numeric", "money", "smallmoney", "dec" : t = NpgsqlDbType.Numeric
            Case "float" : t = NpgsqlDbType.Double
            Case "real" : t = NpgsqlDbType.Real
            Case "datetime", "smalldatetime", "datetime2" : t = NpgsqlDbType.Timestamp
            Case "date" : t = NpgsqlDbType.Date
            Case "uniqueidentifier" : t = NpgsqlDbType.Uuid
            Case "varbinary", "binary", "image" : t = NpgsqlDbType.Bytea
            Case "table" : Throw New TdsException(50000, "Table variables are not supported by this server.")
            Case Else : t = NpgsqlDbType.Unknown
        End Select
        ' Only the first token of the type is read, so length, precision and scale are ignored.
        ' DECLARE @s varchar(3) = 'abcdef' keeps all six characters and a decimal(5,2) keeps 1.234
        ' unrounded, where SQL Server gives 'abc' and 1.23. tinyint is held as smallint, so values
        ' outside 0 to 255 are not refused.
        Return New SqlVar(t, Nothing) With {.SqlType = name}
    End Function

    ''' <summary>Converts a value to a variable's type, as an assignment in SQL Server does.</summary>
    Private Shared Function ConvertTo(value As Object, v As SqlVar) As Object
        If value Is Nothing OrElse TypeOf value Is DBNull Then Return DBNull.Value
        Dim inv = CultureInfo.InvariantCulture
        Try
            Select Case v.DbType
                Case NpgsqlDbType.Smallint, NpgsqlDbType.Integer, NpgsqlDbType.Bigint
                    ' A string such as '1.5' is read as a decimal and truncated to 1, where SQL
                    ' Server refuses to convert it to an integer type with error 245.
                    Dim d = If(TypeOf value Is Boolean, If(CBool(value), 1D, 0D), Math.Truncate(Convert.ToDecimal(value, inv)))
                    If v.DbType = NpgsqlDbType.Smallint Then Return CShort(d)
                    If v.DbType = NpgsqlDbType.Integer Then Return CInt(d)
                    Return CLng(d)
                Case NpgsqlDbType.Boolean
                    If TypeOf value Is String Then Return CStr(value).Trim() = "1" OrElse CStr(value).Trim().ToLowerInvariant() = "true"
                    Return Convert.ToDecimal(value, inv) <> 0
                Case NpgsqlDbType.Numeric : Return Convert.ToDecimal(value, inv)
                Case NpgsqlDbType.Double : Return Convert.ToDouble(value, inv)
                Case NpgsqlDbType.Real : Return Convert.ToSingle(value, inv)
                Case NpgsqlDbType.Timestamp, NpgsqlDbType.Date : Return Convert.ToDateTime(value, inv)
                Case NpgsqlDbType.Uuid : Return If(TypeOf value Is Guid, value, Guid.Parse(CStr(value)))
                Case NpgsqlDbType.Bytea : Return value
                Case Else
                    If TypeOf value Is Date Then Return CDate(value).ToString("yyyy-MM-dd HH:mm:ss.fff", inv)
                    If TypeOf value Is Boolean Then Return If(CBool(value), "1", "0")
                    Return Convert.ToString(value, inv)
            End Select
        Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
            Throw New TdsException(245, "Conversion failed when converting the value '" & Convert.ToString(value, inv) & "' to data type " & v.SqlType & ".")
        End Try
    End Function

    Private Function Eval(expr As List(Of Tok)) As Object
        Dim q As New List(Of Tok) From {New Tok(TK.Word, "SELECT")}
        q.AddRange(expr)
        Dim res = Query(q, Nothing)
        Return If(res.Rows.Count > 0, res.Rows(0)(0), DBNull.Value)
    End Function

    Private Function Cond(expr As List(Of Tok)) As Boolean
        Dim q = TSql.Tokenize("CASE WHEN")
        q.AddRange(expr)
        q.AddRange(TSql.Tokenize("THEN 1 ELSE 0 END"))
        Return CInt(Eval(q)) = 1
    End Function

#End Region

#Region "Statements"

    Private Class Result
        Public Names As New List(Of String)
        Public Types As New List(Of String)
        Public FieldTypes As New List(Of Type)
        Public Rows As New List(Of Object())
        Public Affected As Integer = -1
    End Class

    ''' <summary>Translates and runs one plain statement; its rows or count go to the client.</summary>
    Private Sub RunSql(toks As List(Of Tok))
        Dim verb = If(toks(0).Kind = TK.LParen, "SELECT", toks(0).U)
        If verb = "WITH" Then verb = toks.FirstOrDefault(Function(t) t.IsWord("SELECT", "INSERT", "UPDATE", "DELETE"))?.U
        ' SELECT @v = expr, ... assigns from the last row and sends nothing
        Dim targets As New List(Of String)
        If verb = "SELECT" AndAlso toks(0).IsWord("SELECT") Then toks = TakeAssignments(toks, targets)
        toks = TSql.SelectAliases(toks)
        Dim isDdl = verb = "CREATE" OrElse verb = "ALTER"
        Dim res = Query(toks, verb)
        If res Is Nothing Then Return
        If isDdl Then
            Dim isTemp = toks.Any(Function(t) t.Text.StartsWith("#"))
            Dim names = toks.Where(Function(t) t.Kind = TK.QIdent OrElse (t.Kind = TK.Word AndAlso t.Text <> t.U AndAlso t.Text <> t.Text.ToLowerInvariant())).Select(Function(t) t.Text)
            If isTemp Then
                For Each n In names
                    SessionNames(n.ToLowerInvariant()) = n
                Next
            Else
                Database.RecordNames(Pg, PgDb, names)
            End If
            Return
        End If
        Dim doneToken = If(InProc, &HFF, &HFD)
        Dim countFlag = If(NoCount, 0, TdsWriter.DONE_COUNT)
        If targets.Count > 0 Then
            If res.Rows.Count > 0 Then
                Dim last = res.Rows.Last()
                For k = 0 To targets.Count - 1
                    Dim v = GetVar(targets(k))
                    v.Value = ConvertTo(last(k), v)
                Next
            End If
            RowCount = res.Rows.Count
        ElseIf res.Names.Count > 0 Then
            SendRows(res, toks)
            RowCount = res.Rows.Count
            Out.Done(doneToken, TdsWriter.DONE_MORE Or countFlag, &HC1, res.Rows.Count)
        Else
            RowCount = Math.Max(res.Affected, 0)
            If res.Affected >= 0 Then
                Dim cmd = If(verb = "INSERT", &HC3, If(verb = "DELETE", &HC4, If(verb = "UPDATE", &HC5, &HC1)))
                Out.Done(doneToken, TdsWriter.DONE_MORE Or countFlag, cmd, res.Affected)
            End If
        End If
    End Sub

    Private Function TakeAssignments(toks As List(Of Tok), targets As List(Of String)) As List(Of Tok)
        Dim res As New List(Of Tok)
        Dim depth = 0
        Dim i = 0
        Dim inList = True
        While i < toks.Count
            Dim t = toks(i)
            If t.Kind = TK.LParen Then depth += 1
            If t.Kind = TK.RParen Then depth -= 1
            If depth = 0 AndAlso t.IsWord("FROM", "WHERE", "INTO", "GROUP", "ORDER", "UNION") Then inList = False
            If inList AndAlso depth = 0 AndAlso t.Kind = TK.Var AndAlso i + 1 < toks.Count AndAlso toks(i + 1).Text = "=" AndAlso
               i > 0 AndAlso (toks(i - 1).Kind = TK.Comma OrElse toks(i - 1).IsWord("SELECT", "DISTINCT") OrElse toks(i - 1).Kind = TK.Num OrElse toks(i - 1).Kind = TK.RParen) Then
                targets.Add(t.Text)
                i += 2
                Continue While
            End If
            res.Add(t)
            i += 1
        End While
        Return res
    End Function

    ''' <summary>Runs a statement on PostgreSQL; inside a transaction a failing statement leaves the transaction usable, as in SQL Server.</summary>
    Private Function Query(toks As List(Of Tok), verb As String) As Result
        TextTyped = False
        ' READ UNCOMMITTED and NOLOCK see what another open transaction of the same client has
        ' written: such a read runs on that transaction's connection.
        Dim host = Me
        If Not InTran AndAlso (ReadUncommitted OrElse toks.Any(Function(t) t.IsWord("NOLOCK"))) AndAlso
           (verb Is Nothing OrElse verb = "SELECT") AndAlso Not toks.Any(Function(t) t.Text.StartsWith("#") OrElse t.IsWord("INTO")) Then
            host = DirtyReadHost()
        End If
        Dim caseText = False
        Do
            Dim params As New List(Of NpgsqlParameter)
            Dim bound As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Dim anyUnknown = False
            Dim tr As New Translator(toks, Function(t) Bind(t, params, bound, anyUnknown))
            Dim sql = tr.Run()
            If tr.IsNoop Then Return Nothing
            If Program.Trace Then Console.Error.WriteLine("SQL" & If(host Is Me, "", " (dirty read)") & ": " & sql)
            SyncLock host.ExecLock
                Dim conn = host.Pg
                Dim guarded = host.InTran
                If guarded Then Database.Exec(conn, "SAVEPOINT tds_stmt")
                Try
                    Dim res = Execute(conn, sql, params)
                    If guarded Then Database.Exec(conn, "RELEASE SAVEPOINT tds_stmt")
                    host.LastUsed = Environment.TickCount64
                    Return res
                Catch ex As PostgresException
                    If guarded AndAlso conn.State = ConnectionState.Open Then
                        Database.Exec(conn, "ROLLBACK TO SAVEPOINT tds_stmt")
                        Database.Exec(conn, "RELEASE SAVEPOINT tds_stmt")
                    End If
                    ' parameters sent without a type that PostgreSQL could not place: send them as text
                    If anyUnknown AndAlso Not TextTyped AndAlso {"42P18", "42P08", "42804", "42725"}.Contains(ex.SqlState) Then
                        TextTyped = True
                        Continue Do
                    End If
                    ' a CASE whose results are of types PostgreSQL cannot match: its results as text
                    If ex.SqlState = "42804" AndAlso ex.MessageText.StartsWith("CASE types") AndAlso Not caseText Then
                        caseText = True
                        toks = TSql.CaseAsText(toks)
                        Continue Do
                    End If
                    If Attention Then Throw New OperationCanceledException()
                    If Program.Trace Then Console.Error.WriteLine("ERROR: " & ex.SqlState & " " & ex.MessageText)
                    Throw Database.MapError(ex, If(verb, "SELECT"), DbName)
                End Try
            End SyncLock
        Loop
    End Function

    ''' <summary>The session of the same client and database whose transaction was used last, else this one.</summary>
    Private Function DirtyReadHost() As TdsSession
        SyncLock OpenTrans
            Dim best As TdsSession = Me
            For Each s In OpenTrans
                If s IsNot Me AndAlso s.InTran AndAlso s.PgDb = PgDb AndAlso s.ClientPid = ClientPid AndAlso
                   (best Is Me OrElse s.LastUsed > best.LastUsed) Then best = s
            Next
            Return best
        End SyncLock
    End Function

    Private Function Bind(t As Tok, params As List(Of NpgsqlParameter), bound As Dictionary(Of String, String), ByRef anyUnknown As Boolean) As String
        Select Case t.Text.ToUpperInvariant()
            Case "@@ROWCOUNT" : Return RowCount.ToString()
            ' lastval() reports the last value drawn from any sequence in the PostgreSQL session
            ' and raises an error before the first one. In SQL Server, @@IDENTITY is NULL until an
            ' identity value is made.
            Case "@@IDENTITY" : Return "lastval()"
            ' @@ERROR is always 0 here, where SQL Server holds the error number of the last
            ' statement in it.
            Case "@@ERROR" : Return "0"
            Case "@@TRANCOUNT" : Return If(InTran, "1", "0")
            Case "@@SPID" : Return "pg_backend_pid()"
            Case "@@VERSION" : Return "'Microsoft SQL Server stand-in on PostgreSQL'"
            Case "@@SERVERNAME" : Return "'127.0.0.1'"
        End Select
        Dim placeholder As String = Nothing
        If bound.TryGetValue(t.Text, placeholder) Then Return placeholder
        Dim v = GetVar(t.Text)
        Dim p As New NpgsqlParameter With {.Value = v.Value}
        If v.DbType = NpgsqlDbType.Unknown Then
            anyUnknown = True
            p.NpgsqlDbType = If(TextTyped, NpgsqlDbType.Text, NpgsqlDbType.Unknown)
        Else
            p.NpgsqlDbType = v.DbType
        End If
        params.Add(p)
        placeholder = "$" & params.Count
        bound(t.Text) = placeholder
        Return placeholder
    End Function

    Private Function Execute(conn As NpgsqlConnection, sql As String, params As List(Of NpgsqlParameter)) As Result
        Dim res As New Result()
        Using cmd As New NpgsqlCommand(sql, conn)
            cmd.Parameters.AddRange(params.ToArray())
            SyncLock CurrentLock
                Current = cmd
            End SyncLock
            Try
                Using rd = cmd.ExecuteReader()
                    For i = 0 To rd.FieldCount - 1
                        res.Names.Add(rd.GetName(i))
                        res.Types.Add(rd.GetDataTypeName(i))
                        res.FieldTypes.Add(rd.GetFieldType(i))
                    Next
                    While rd.Read()
                        Dim row(rd.FieldCount - 1) As Object
                        For i = 0 To rd.FieldCount - 1
                            Try
                                row(i) = rd.GetValue(i)
                            Catch ex As Exception When TypeOf ex Is OverflowException OrElse TypeOf ex Is InvalidCastException
                                row(i) = rd.GetFieldValue(Of Double)(i)
                            End Try
                        Next
                        res.Rows.Add(row)
                    End While
                    rd.Close()
                    res.Affected = rd.RecordsAffected
                End Using
            Finally
                SyncLock CurrentLock
                    Current = Nothing
                End SyncLock
            End Try
        End Using
        Return res
    End Function

    ''' <summary>The name SQL Server would give a result column: as the query or the DDL wrote it.</summary>
    Private Function ColumnName(pgName As String, toks As List(Of Tok)) As String
        If pgName = "?column?" Then Return ""
        Dim asWritten As String = Nothing
        Dim isFunction = False
        For i = 0 To toks.Count - 1
            Dim t = toks(i)
            If (t.Kind = TK.Word OrElse t.Kind = TK.QIdent OrElse (t.Kind = TK.Str AndAlso i > 0 AndAlso toks(i - 1).IsWord("AS"))) AndAlso
               String.Equals(t.Text, pgName, StringComparison.OrdinalIgnoreCase) Then
                If i + 1 < toks.Count AndAlso toks(i + 1).Kind = TK.LParen AndAlso t.Kind = TK.Word Then
                    isFunction = True
                    Continue For
                End If
                If i > 0 AndAlso toks(i - 1).IsWord("AS") Then Return t.Text
                If asWritten Is Nothing Then asWritten = t.Text
            End If
        Next
        If asWritten IsNot Nothing Then Return asWritten
        Dim known As String = Nothing
        If SessionNames.TryGetValue(pgName, known) Then Return known
        known = Database.KnownName(PgDb, pgName)
        If known IsNot Nothing Then Return known
        Return If(isFunction, "", pgName)
    End Function

    Private Sub SendRows(res As Result, toks As List(Of Tok))
        Dim cols As New List(Of TdsColumn)
        For i = 0 To res.Names.Count - 1
            Dim c As New TdsColumn With {.Name = ColumnName(res.Names(i), toks)}
            Dim ft = res.FieldTypes(i)
            Dim col = i
            Dim values = res.Rows.Select(Function(r) r(col)).Where(Function(v) v IsNot Nothing AndAlso Not TypeOf v Is DBNull).ToList()
            Select Case True
                Case ft Is GetType(Boolean) : c.Kind = ColKind.Bit
                Case ft Is GetType(Short) OrElse ft Is GetType(Byte) : c.Kind = ColKind.Int2
                Case ft Is GetType(Integer) : c.Kind = ColKind.Int4
                Case ft Is GetType(Long) OrElse ft Is GetType(UInteger) : c.Kind = ColKind.Int8
                Case ft Is GetType(Single) : c.Kind = ColKind.Real4
                Case ft Is GetType(Double) : c.Kind = ColKind.Float8
                Case ft Is GetType(Date) : c.Kind = ColKind.DateTime
                Case ft Is GetType(Guid) : c.Kind = ColKind.Guid
                Case ft Is GetType(Byte()) : c.Kind = ColKind.VarBinary
                Case ft Is GetType(Decimal)
                    c.Kind = ColKind.Dec
                    Dim m = Regex.Match(res.Types(i), "\((\d+),(\d+)\)")
                    If m.Success Then
                        c.Precision = CByte(Math.Min(38, CInt(m.Groups(1).Value)))
                        c.Scale = CByte(Math.Min(38, CInt(m.Groups(2).Value)))
                    Else
                        Dim scale = 0, digits = 0
                        For Each v In values
                            Dim d = Convert.ToDecimal(v)
                            scale = Math.Max(scale, (Decimal.GetBits(d)(3) >> 16) And &HFF)
                            digits = Math.Max(digits, Math.Truncate(Math.Abs(d)).ToString(CultureInfo.InvariantCulture).Length)
                        Next
                        c.Scale = CByte(Math.Max(0, Math.Min(scale, 28 - digits)))
                    End If
                ' Any other field type, for example TimeSpan from a PostgreSQL time column, is
                ' sent as NVARCHAR text in invariant format, where SQL Server sends a time column
                ' as the TIME type.
                Case Else : c.Kind = ColKind.NVarChar
            End Select
            If c.Kind = ColKind.NVarChar Then
                For Each row In res.Rows
                    Dim v = row(i)
                    If v IsNot Nothing AndAlso Not TypeOf v Is DBNull AndAlso Not TypeOf v Is String Then
                        row(i) = If(TypeOf v Is IFormattable, DirectCast(v, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture), v.ToString())
                    End If
                Next
                c.Plp = res.Rows.Any(Function(r) TypeOf r(col) Is String AndAlso CStr(r(col)).Length > 4000)
            ElseIf c.Kind = ColKind.VarBinary Then
                c.Plp = values.Any(Function(v) DirectCast(v, Byte()).Length > 8000)
            End If
            cols.Add(c)
        Next
        Out.ColMetadata(cols)
        For Each row In res.Rows
            Out.Row(cols, row)
        Next
    End Sub

#End Region
End Class
