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

End Module
