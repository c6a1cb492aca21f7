' Part of the SQL Server stand-in (stubs/SqlServer): the PostgreSQL side. One PostgreSQL
' database for each SQL Server database name, the few functions and operators that T-SQL
' expects (created once in each database), the names as the DDL wrote them (PostgreSQL keeps
' them in lower case), attach/detach, and SQL Server error numbers for PostgreSQL's errors.
Friend Module Database

    ''' <summary>
    ''' Some helpers here behave differently from their T-SQL counterparts. tds_isnumeric gives 0
    ''' for text such as '$' or '1,000', which SQL Server's ISNUMERIC counts as numeric.
    ''' tds_datediff gives milliseconds for any unit name it does not list, abbreviations such as
    ''' 'dd' included, whereas SQL Server reads 'dd' as day. tds_object_id with a type other than
    ''' 'U' or 'V' returns any table or view of that name, whereas SQL Server's OBJECT_ID returns
    ''' NULL unless the object is of the given type.
    ''' </summary>
    Private Const Compat As String = "
SELECT pg_advisory_xact_lock(14330001);
CREATE TABLE IF NOT EXISTS tds_names (lname text PRIMARY KEY, name text NOT NULL);
CREATE OR REPLACE FUNCTION tds_isnull(anycompatible, anycompatible) RETURNS anycompatible LANGUAGE sql IMMUTABLE AS 'SELECT COALESCE($1, $2)';
CREATE OR REPLACE FUNCTION tds_isnull(boolean, integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT COALESCE($1, $2 <> 0)';
CREATE OR REPLACE FUNCTION tds_textplusint(text, integer) RETURNS numeric LANGUAGE sql IMMUTABLE AS 'SELECT $1::numeric + $2';
CREATE OR REPLACE FUNCTION getdate() RETURNS timestamp LANGUAGE sql VOLATILE AS 'SELECT clock_timestamp()::timestamp(3)';
CREATE OR REPLACE FUNCTION tds_len(text) RETURNS integer LANGUAGE sql IMMUTABLE AS $f$SELECT length(rtrim($1, ' '))$f$;
CREATE OR REPLACE FUNCTION tds_charindex(text, text, integer DEFAULT 1) RETURNS integer LANGUAGE sql IMMUTABLE AS
 $f$SELECT CASE WHEN strpos(substr($2, greatest($3, 1)), $1) = 0 THEN 0 ELSE strpos(substr($2, greatest($3, 1)), $1) + greatest($3, 1) - 1 END$f$;
CREATE OR REPLACE FUNCTION tds_isnumeric(text) RETURNS integer LANGUAGE sql IMMUTABLE AS
 $f$SELECT CASE WHEN $1 ~ '^\s*[-+]?([0-9]+\.?[0-9]*|\.[0-9]+)([eE][-+]?[0-9]+)?\s*$' THEN 1 ELSE 0 END$f$;
CREATE OR REPLACE FUNCTION tds_isnumeric(numeric) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT CASE WHEN $1 IS NULL THEN 0 ELSE 1 END';
CREATE OR REPLACE FUNCTION tds_datediff(text, timestamp, timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS $f$SELECT (CASE $1
 WHEN 'year' THEN extract(year FROM $3) - extract(year FROM $2)
 WHEN 'quarter' THEN (extract(year FROM $3) - extract(year FROM $2)) * 4 + extract(quarter FROM $3) - extract(quarter FROM $2)
 WHEN 'month' THEN (extract(year FROM $3) - extract(year FROM $2)) * 12 + extract(month FROM $3) - extract(month FROM $2)
 WHEN 'week' THEN floor((($3::date - extract(dow FROM $3)::int) - ($2::date - extract(dow FROM $2)::int)) / 7)
 WHEN 'day' THEN $3::date - $2::date
 WHEN 'hour' THEN floor(extract(epoch FROM date_trunc('hour', $3) - date_trunc('hour', $2)) / 3600)
 WHEN 'minute' THEN floor(extract(epoch FROM date_trunc('minute', $3) - date_trunc('minute', $2)) / 60)
 WHEN 'second' THEN floor(extract(epoch FROM date_trunc('second', $3) - date_trunc('second', $2)))
 ELSE floor(extract(epoch FROM $3 - $2) * 1000) END)::integer$f$;
CREATE OR REPLACE FUNCTION tds_object_id(text) RETURNS integer LANGUAGE sql STABLE AS
 $f$SELECT to_regclass(lower(replace(replace(replace($1, '[', ''), ']', ''), 'dbo.', '')))::oid::integer$f$;
CREATE OR REPLACE FUNCTION tds_object_id(text, text) RETURNS integer LANGUAGE sql STABLE AS
 $f$SELECT c.oid::integer FROM pg_class c WHERE c.oid = to_regclass(lower(replace(replace(replace($1, '[', ''), ']', ''), 'dbo.', '')))
 AND (upper($2) NOT IN ('U', 'V') OR c.relkind = CASE upper($2) WHEN 'U' THEN 'r' ELSE 'v' END)$f$;
CREATE OR REPLACE FUNCTION tds_booleq(boolean, integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 = ($2 <> 0)';
CREATE OR REPLACE FUNCTION tds_boolne(boolean, integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 <> ($2 <> 0)';
CREATE OR REPLACE FUNCTION tds_intbooleq(integer, boolean) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT ($1 <> 0) = $2';
CREATE OR REPLACE FUNCTION tds_intboolne(integer, boolean) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT ($1 <> 0) <> $2';
DO $f$BEGIN
 IF NOT EXISTS (SELECT 1 FROM pg_operator WHERE oprname = '=' AND oprleft = 'boolean'::regtype AND oprright = 'integer'::regtype) THEN
  CREATE OPERATOR = (LEFTARG = boolean, RIGHTARG = integer, FUNCTION = tds_booleq);
  CREATE OPERATOR <> (LEFTARG = boolean, RIGHTARG = integer, FUNCTION = tds_boolne);
  CREATE OPERATOR = (LEFTARG = integer, RIGHTARG = boolean, FUNCTION = tds_intbooleq);
  CREATE OPERATOR <> (LEFTARG = integer, RIGHTARG = boolean, FUNCTION = tds_intboolne);
 END IF;
 IF NOT EXISTS (SELECT 1 FROM pg_operator WHERE oprname = '+' AND oprleft = 'text'::regtype AND oprright = 'text'::regtype) THEN
  CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat);
 END IF;
 IF NOT EXISTS (SELECT 1 FROM pg_operator WHERE oprname = '+' AND oprleft = 'text'::regtype AND oprright = 'integer'::regtype) THEN
  CREATE OPERATOR + (LEFTARG = text, RIGHTARG = integer, FUNCTION = tds_textplusint);
 END IF;
 END$f$;
UPDATE pg_cast SET castcontext = 'a' WHERE castsource = 'integer'::regtype AND casttarget = 'boolean'::regtype AND castcontext = 'e';
"

    Private ReadOnly Ready As New Dictionary(Of String, Dictionary(Of String, String))
    Private ReadOnly ReadyOid As New Dictionary(Of String, Object)

    ''' <summary>The PostgreSQL database that stands for a SQL Server database name.</summary>
    Public Function PgName(sqlName As String) As String
        Dim n = sqlName.Trim().ToLowerInvariant()
        ' master, tempdb, msdb and an empty name all map to the one PostgreSQL database
        ' "postgres", whereas SQL Server keeps them as separate databases, so anything made in one
        ' of them is seen in the others.
        Return If(n = "" OrElse n = "master" OrElse n = "tempdb" OrElse n = "msdb", "postgres", n)
    End Function

    Public Function ConnString(pgDb As String) As String
        Dim b As New NpgsqlConnectionStringBuilder With {
            .Host = PgHost, .Port = CInt(PgPort), .Username = PgUser, .Password = PgPassword, .Database = pgDb,
            .Pooling = False, .IncludeErrorDetail = True, .CommandTimeout = 0, .Timeout = 15}
        Return b.ConnectionString
    End Function

    Public Function Exec(conn As NpgsqlConnection, sql As String, ParamArray values As Object()) As Object
        Using cmd As New NpgsqlCommand(sql, conn)
            For Each v In values
                cmd.Parameters.Add(New NpgsqlParameter With {.Value = v})
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Private Function OpenAdmin() As NpgsqlConnection
        Dim c As New NpgsqlConnection(ConnString("postgres"))
        c.Open()
        Return c
    End Function

    ''' <summary>Opens the database, creating it at the first login unless it was detached.</summary>
    Public Function Open(sqlName As String) As NpgsqlConnection
        Dim pgDb = PgName(sqlName)
        Dim conn As New NpgsqlConnection(ConnString(pgDb))
        Try
            conn.Open()
        Catch ex As PostgresException When ex.SqlState = "3D000"
            Using admin = OpenAdmin()
                Try
                    ' A missing database is made here and the login goes on, whereas SQL Server
                    ' refuses a login to a database that does not exist with error 4060.
                    Exec(admin, "CREATE DATABASE " & Translator.QuoteIdent(pgDb))
                Catch dup As PostgresException When dup.SqlState = "42P04"
                End Try
            End Using
            conn.Open()
        Catch ex As PostgresException When ex.SqlState = "55000"
            Throw New TdsException(4060, "Cannot open database """ & sqlName & """ requested by the login. The login failed.", 11)
        End Try
        EnsureCompat(conn, pgDb)
        Return conn
    End Function

    Private Sub EnsureCompat(conn As NpgsqlConnection, pgDb As String)
        ' a database dropped and made again (SqlServer --script --fresh from another process) is prepared again
        Dim oid = Exec(conn, "SELECT oid FROM pg_database WHERE datname = current_database()")
        SyncLock Ready
            If Ready.ContainsKey(pgDb) AndAlso Equals(ReadyOid(pgDb), oid) Then Return
            Using tx = conn.BeginTransaction()
                For Each part In Regex.Split(Compat.Trim(), ";\r?\n(?=\S)")
                    Using cmd As New NpgsqlCommand(part, conn, tx)
                        cmd.ExecuteNonQuery()
                    End Using
                Next
                tx.Commit()
            End Using
            Dim names As New Dictionary(Of String, String)
            Using cmd As New NpgsqlCommand("SELECT lname, name FROM tds_names", conn)
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        names(r.GetString(0)) = r.GetString(1)
                    End While
                End Using
            End Using
            Ready(pgDb) = names
            ReadyOid(pgDb) = oid
        End SyncLock
    End Sub

    ''' <summary>A name as the DDL wrote it, or Nothing.</summary>
    Public Function KnownName(pgDb As String, lname As String) As String
        SyncLock Ready
            Dim names As Dictionary(Of String, String) = Nothing
            Dim name As String = Nothing
            If Ready.TryGetValue(pgDb, names) AndAlso names.TryGetValue(lname, name) Then Return name
        End SyncLock
        Return Nothing
    End Function

    Public Sub RecordNames(conn As NpgsqlConnection, pgDb As String, names As IEnumerable(Of String))
        Dim fresh As New Dictionary(Of String, String)
        SyncLock Ready
            Dim known = Ready(pgDb)
            For Each n In names
                Dim l = n.ToLowerInvariant()
                If Not known.ContainsKey(l) AndAlso Not fresh.ContainsKey(l) Then fresh(l) = n
            Next
            For Each kv In fresh
                known(kv.Key) = kv.Value
            Next
        End SyncLock
        If fresh.Count = 0 Then Return
        Exec(conn, "INSERT INTO tds_names (lname, name) SELECT * FROM unnest($1::text[], $2::text[]) ON CONFLICT DO NOTHING",
             fresh.Keys.ToArray(), fresh.Values.ToArray())
    End Sub

    Public Sub Attach(sqlName As String)
        Dim pgDb = PgName(sqlName)
        Using admin = OpenAdmin()
            Dim allow = Exec(admin, "SELECT datallowconn FROM pg_database WHERE datname = $1", pgDb)
            If allow Is Nothing Then
                ' A name that was never detached gets a new, empty database here, whereas SQL
                ' Server's attach needs the database's files to exist.
                Exec(admin, "CREATE DATABASE " & Translator.QuoteIdent(pgDb))
            ElseIf CBool(allow) Then
                Throw New TdsException(1801, "Database '" & sqlName & "' already exists. Choose a different database name.")
            Else
                Exec(admin, "ALTER DATABASE " & Translator.QuoteIdent(pgDb) & " ALLOW_CONNECTIONS true")
            End If
        End Using
    End Sub

    Public Sub Detach(sqlName As String)
        Dim pgDb = PgName(sqlName)
        Using admin = OpenAdmin()
            Dim allow = Exec(admin, "SELECT datallowconn FROM pg_database WHERE datname = $1", pgDb)
            If allow Is Nothing OrElse Not CBool(allow) OrElse pgDb = "postgres" Then
                Throw New TdsException(15010, "The database '" & sqlName & "' does not exist. Supply a valid database name. To see available databases, use sys.databases.")
            End If
            If CLng(Exec(admin, "SELECT count(*) FROM pg_stat_activity WHERE datname = $1", pgDb)) > 0 Then
                Throw New TdsException(3703, "Cannot detach the database '" & sqlName & "' because it is currently in use.")
            End If
            Exec(admin, "ALTER DATABASE " & Translator.QuoteIdent(pgDb) & " ALLOW_CONNECTIONS false")
        End Using
        SyncLock Ready
            Ready.Remove(pgDb)
        End SyncLock
    End Sub

    ''' <summary>Drops the database if it exists, whoever is connected to it (SqlServer --script --fresh).</summary>
    Public Sub Drop(sqlName As String)
        Dim pgDb = PgName(sqlName)
        If pgDb = "postgres" Then Throw New TdsException(3708, "Cannot drop the database '" & sqlName & "' because it is a system database.")
        Using admin = OpenAdmin()
            Exec(admin, "DROP DATABASE IF EXISTS " & Translator.QuoteIdent(pgDb) & " WITH (FORCE)")
        End Using
        SyncLock Ready
            Ready.Remove(pgDb)
        End SyncLock
    End Sub

    Private Function KeyTable(detail As String) As String
        Dim m = Regex.Match(If(detail, ""), "table ""([^""]+)""")
        Return If(m.Success, m.Groups(1).Value, "")
    End Function

    Private Function KeyColumn(detail As String) As String
        Dim m = Regex.Match(If(detail, ""), "Key \(([^)]+)\)")
        Return If(m.Success, m.Groups(1).Value, "")
    End Function

    Private Function KeyValue(detail As String) As String
        Dim m = Regex.Match(If(detail, ""), "\)=\((.*)\)")
        Return If(m.Success, m.Groups(1).Value, "")
    End Function

    ''' <summary>The SQL Server number and message for a PostgreSQL error.</summary>
    Public Function MapError(ex As PostgresException, verb As String, sqlDb As String) As TdsException
        Dim cased = Function(n As String) If(KnownName(PgName(sqlDb), If(n, "")), n)
        Dim c = cased(ex.ConstraintName)
        Dim tbl = "dbo." & cased(ex.TableName)
        Select Case ex.SqlState
            Case "23505"
                Dim lc = If(c, "").ToLowerInvariant()
                If lc.EndsWith("_pkey") OrElse lc.StartsWith("pk") Then
                    Return New TdsException(2627, "Violation of PRIMARY KEY constraint '" & c & "'. Cannot insert duplicate key in object '" & tbl & "'. The duplicate key value is (" & KeyValue(ex.Detail) & ").", 14)
                ElseIf lc.EndsWith("_key") OrElse lc.StartsWith("uq") OrElse lc.StartsWith("uk") Then
                    Return New TdsException(2627, "Violation of UNIQUE KEY constraint '" & c & "'. Cannot insert duplicate key in object '" & tbl & "'. The duplicate key value is (" & KeyValue(ex.Detail) & ").", 14)
                End If
                Return New TdsException(2601, "Cannot insert duplicate key row in object '" & tbl & "' with unique index '" & c & "'. The duplicate key value is (" & KeyValue(ex.Detail) & ").", 14)
            Case "23503"
                Dim other = "dbo." & cased(KeyTable(ex.Detail))
                If ex.MessageText.StartsWith("update or delete") Then
                    Return New TdsException(547, "The " & verb & " statement conflicted with the REFERENCE constraint """ & c & """. The conflict occurred in database """ & sqlDb & """, table """ & other & """, column '" & cased(KeyColumn(ex.Detail)) & "'.")
                End If
                Return New TdsException(547, "The " & verb & " statement conflicted with the FOREIGN KEY constraint """ & c & """. The conflict occurred in database """ & sqlDb & """, table """ & other & """, column '" & cased(KeyColumn(ex.Detail)) & "'.")
            Case "23514"
                Return New TdsException(547, "The " & verb & " statement conflicted with the CHECK constraint """ & c & """. The conflict occurred in database """ & sqlDb & """, table """ & tbl & """.")
            Case "23502"
                Return New TdsException(515, "Cannot insert the value NULL into column '" & cased(ex.ColumnName) & "', table '" & sqlDb & "." & tbl & "'; column does not allow nulls. " & verb & " fails.")
            Case "22001" : Return New TdsException(8152, "String or binary data would be truncated.")
            Case "22012" : Return New TdsException(8134, "Divide by zero error encountered.")
            Case "22003" : Return New TdsException(8115, "Arithmetic overflow error. " & ex.MessageText)
            Case "22P02", "22007", "22008" : Return New TdsException(245, "Conversion failed: " & ex.MessageText)
            ' The messages for 208, 207 and 102 carry PostgreSQL's wording after a short prefix,
            ' not SQL Server's own message text.
            Case "42P01" : Return New TdsException(208, "Invalid object name: " & ex.MessageText)
            Case "42703" : Return New TdsException(207, "Invalid column name: " & ex.MessageText)
            Case "42601" : Return New TdsException(102, "Incorrect syntax: " & ex.MessageText, 15)
            Case "40P01" : Return New TdsException(1205, "Transaction was deadlocked on lock resources with another process and has been chosen as the deadlock victim. Rerun the transaction.", 13)
            Case "57014" : Return New TdsException(3617, "The query was cancelled.", 11)
        End Select
        ' Any other PostgreSQL error comes back as number 50000, the number SQL Server gives to
        ' user messages raised without a number of their own.
        Return New TdsException(50000, ex.MessageText & If(String.IsNullOrEmpty(ex.Detail), "", " " & ex.Detail))
    End Function
End Module
