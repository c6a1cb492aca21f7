' Stand-in for Microsoft SQL Server (stubs/SqlServer): a console program that listens on
' 127.0.0.1, answers the TDS protocol as the managed System.Data.SqlClient of Mono speaks it,
' and runs every statement on PostgreSQL through Npgsql.
'
' Settings:
'   port     first argument, else the environment variable TDS_PORT, else 1433
'   PostgreSQL  PGHOST (127.0.0.1), PGPORT (5432), PGUSER (postgres), PGPASSWORD (postgres)
'   TDS_TRACE=1 prints each statement as PostgreSQL gets it, and each error, on stderr
' Each database named by Initial Catalog is one PostgreSQL database of the same name in lower
' case ("master" is PostgreSQL's "postgres"); a missing one is created at the first login.
'
' SqlServer --script <Database> [--fresh] <file>...  runs script files instead of listening, as
' sqlcmd would: --fresh drops and recreates the database first; each file is split at GO lines and
' each batch runs as a TDS batch does; the first error goes to stderr and the exit code is 1.
Module Program

    Public PgHost As String = Setting("PGHOST", "127.0.0.1")
    Public PgPort As String = Setting("PGPORT", "5432")
    Public PgUser As String = Setting("PGUSER", "postgres")
    Public PgPassword As String = Setting("PGPASSWORD", "postgres")
    Public Trace As Boolean = Setting("TDS_TRACE", "") = "1"

    Private Function Setting(name As String, fallback As String) As String
        Dim v = Environment.GetEnvironmentVariable(name)
        Return If(String.IsNullOrEmpty(v), fallback, v)
    End Function

    Function Main(args As String()) As Integer
        AppContext.SetSwitch("Npgsql.EnableSqlRewriting", False)
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance)
        If args.Length > 0 AndAlso args(0) = "--script" Then Return RunScript(args)
        Dim port = 1433
        Dim portText = If(args.Length > 0, args(0), Setting("TDS_PORT", "1433"))
        If Not Integer.TryParse(portText, port) Then
            Console.Error.WriteLine("usage: SqlServer [port]")
            Return 2
        End If
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        Try
            listener.Start()
        Catch ex As SocketException
            Console.Error.WriteLine("SqlServer stand-in: cannot listen on 127.0.0.1:" & port & ": " & ex.Message)
            Return 1
        End Try
        Console.WriteLine("SqlServer stand-in ready on 127.0.0.1:" & port & " (PostgreSQL " & PgHost & ":" & PgPort & ")")
        Console.Out.Flush()
        Do
            Dim client = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Call New TdsSession(client).Run())
            t.IsBackground = True
            t.Start()
        Loop
    End Function

    Private Function RunScript(args As String()) As Integer
        Dim fresh = args.Contains("--fresh")
        Dim rest = args.Skip(1).Where(Function(a) a <> "--fresh").ToList()
        If rest.Count < 2 Then
            Console.Error.WriteLine("usage: SqlServer --script <Database> [--fresh] <file>...")
            Return 2
        End If
        Dim first = ""
        Try
            If fresh Then Database.Drop(rest(0))
            Dim session As New TdsSession(rest(0))
            For Each file In rest.Skip(1)
                For Each batch In TSql.SplitGo(IO.File.ReadAllText(file))
                    first = file & ": " & batch.Trim().Split(ControlChars.Lf)(0).Trim()
                    session.RunBatch(batch)
                Next
            Next
            session.Close()
        Catch ex As TdsException
            Console.Error.WriteLine("Msg " & ex.Number & ": " & ex.Message & If(first = "", "", ControlChars.Lf & "in the batch " & first))
            Return 1
        Catch ex As PostgresException
            Dim e = Database.MapError(ex, "", rest(0))
            Console.Error.WriteLine("Msg " & e.Number & ": " & e.Message & If(first = "", "", ControlChars.Lf & "in the batch " & first))
            Return 1
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is NpgsqlException
            Console.Error.WriteLine(ex.Message)
            Return 1
        End Try
        Return 0
    End Function

End Module
