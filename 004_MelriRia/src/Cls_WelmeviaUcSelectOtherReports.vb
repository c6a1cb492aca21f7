' Runs parameterized insert, update, delete and lookup statements against the
' _WelmeviaUcSelectOtherReports table. Each method builds its SQL text, binds values by named
' parameters and executes on a fresh SqlConnection. Every public method calls
' Create_WelmeviaUcSelectOtherReports first, so callers need no separate setup step. RowID selects
' the row for update, delete and single lookup, while UniqName selects the group for the list
' query. Write methods return a Boolean, and read methods return a DataSet or Nothing.
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaSQL
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.Common

''' <summary>
''' Shared helpers over dbo._WelmeviaUcSelectOtherReports; every call opens and closes its own
''' connection and first runs the table-creation script.
''' </summary>
Public Class Cls_WelmeviaUcSelectOtherReports

    ''' <summary>
    ''' Executes the embedded resource script through SQL_Direct. It runs before every public
    ''' statement, so repeated runs against an existing table have to succeed for the later
    ''' statement to run.
    ''' </summary>
    Private Shared Sub Create_WelmeviaUcSelectOtherReports(ByVal ConnectionString_ As String)
        WelmeviaLibrary.WelmeviaSQL.SQL_Direct.ExecuteNonQuery_(ConnectionString_, My.Resources._WelmeviaUcSelectOtherReports)
    End Sub


    ''' <summary>
    ''' Adds one row without a RowID value, so RowID is left to the table itself. Returns True once
    ''' ExecuteNonQuery finishes, or False after reporting a SqlException. Other exception types are
    ''' not caught and reach the caller.
    ''' </summary>
    Public Shared Function INSERT(ByVal ConnectionString_ As String, _
        ByVal UniqName_ As String, _
        ByVal RowName_ As String, _
        ByVal Des_ As String) As Boolean
        ' Created before Try so the Catch block can always test its State. If the creation script
        ' throws, this connection was never opened and Close is skipped.
        Dim m_Conn As New SqlConnection
        Try

            Create_WelmeviaUcSelectOtherReports(ConnectionString_)
            Dim cmndtxt As String = ""
            cmndtxt += "INSERT INTO [dbo].[_WelmeviaUcSelectOtherReports] "
            cmndtxt += "([UniqName] , [RowName] , [Des] ) "
            cmndtxt += "VALUES( @UniqName , @RowName , @Des ) "
            cmndtxt += ""
            cmndtxt += ""

            Dim m_Cmd As New SqlCommand
            m_Conn.ConnectionString = ConnectionString_
            m_Conn.Open()
            m_Cmd.Connection = m_Conn
            m_Cmd.CommandType = CommandType.Text
            m_Cmd.CommandText = cmndtxt
            ' AddWithValue infers the SQL type from the .NET value, so String arguments bind as
            ' nvarchar.
            m_Cmd.Parameters.AddWithValue("@UniqName", UniqName_)
            m_Cmd.Parameters.AddWithValue("@RowName", RowName_)
            m_Cmd.Parameters.AddWithValue("@Des", Des_)
            m_Cmd.ExecuteNonQuery()

            m_Cmd = Nothing
            m_Conn.Close()
            m_Conn = Nothing
            Return True
        Catch ex As SqlException
            If m_Conn.State = ConnectionState.Open Then m_Conn.Close()
            ' Passes the error code, the message and a fixed closing line to the library's SQL
            ' error display.
            WelmeviaLibrary.Msg.ErrSql(ex.ErrorCode & vbCrLf & ex.Message & vbCrLf & vbCrLf & "اجرای دستور با شکست مواجه شد")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Overwrites RowName and Des of the rows matching RowID, leaving UniqName unchanged. It
    ''' returns True even when no row matched, because the affected-row count is not read.
    ''' </summary>
    Public Shared Function UPDATE(ByVal ConnectionString_ As String, _
      ByVal RowID_ As Double, _
      ByVal RowName_ As String, _
      ByVal Des_ As String) As Boolean
        Dim m_Conn As New SqlConnection
        Try

            Create_WelmeviaUcSelectOtherReports(ConnectionString_)
            Dim cmndtxt As String = ""
            cmndtxt += "UPDATE [dbo].[_WelmeviaUcSelectOtherReports] "
            cmndtxt += "SET [RowName] = @RowName , [Des] = @Des  "
            cmndtxt += "WHERE (RowID = @RowID ) "
            cmndtxt += ""
            cmndtxt += ""

            Dim m_Cmd As New SqlCommand
            m_Conn.ConnectionString = ConnectionString_
            m_Conn.Open()
            m_Cmd.Connection = m_Conn
            m_Cmd.CommandType = CommandType.Text
            m_Cmd.CommandText = cmndtxt
            m_Cmd.Parameters.AddWithValue("@RowName", RowName_)
            m_Cmd.Parameters.AddWithValue("@Des", Des_)
            ' Parameters are matched by name, so @RowID can be added last. The Double binds as a
            ' float value for the comparison.
            m_Cmd.Parameters.AddWithValue("@RowID", RowID_)
            m_Cmd.ExecuteNonQuery()

            m_Cmd = Nothing
            m_Conn.Close()
            m_Conn = Nothing
            Return True
        Catch ex As SqlException
            If m_Conn.State = ConnectionState.Open Then m_Conn.Close()
            WelmeviaLibrary.Msg.ErrSql(ex.ErrorCode & vbCrLf & ex.Message & vbCrLf & vbCrLf & "اجرای دستور با شکست مواجه شد")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the rows sharing UniqName as the first table of a new DataSet. No match yields an
    ''' empty table, while any exception yields Nothing, so callers must tell these two cases apart.
    ''' </summary>
    Public Shared Function Get_UniqName_Return_OtherReportsList(ByVal ConnectionString_ As String, ByVal UniqName_ As String) As DataSet
        Dim m_Conn As New SqlConnection
        Dim m_DataSet As New DataSet
        Try
            Create_WelmeviaUcSelectOtherReports(ConnectionString_)
            Dim m_SQL As String = ""
            ' ISNULL turns a NULL IsSys into 0, so readers of this result see 0 rather than
            ' DBNull. Search_RowID returns IsSys as stored.
            m_SQL += "SELECT [RowID], [UniqName], [RowName], [Des] , ISNULL([IsSys],0) AS [IsSys] "
            m_SQL += "from dbo._WelmeviaUcSelectOtherReports "
            m_SQL += "where (UniqName = N'' + @UniqName + '') "
            m_SQL += " "
            Dim m_DataAdapter As New SqlDataAdapter
            Dim m_Cmd As New SqlCommand
            m_Conn.ConnectionString = ConnectionString_
            m_Conn.Open()
            With m_Cmd
                .Connection = m_Conn
                .CommandType = CommandType.Text
                .CommandText = m_SQL
            End With
            m_Cmd.Parameters.AddWithValue("@UniqName", UniqName_)
            m_DataAdapter.SelectCommand = m_Cmd
            ' Fill on a DataSet with no tables adds one named Table holding the result columns.
            m_DataAdapter.Fill(m_DataSet)
            m_Conn.Close()
            m_Conn = Nothing
            m_DataAdapter = Nothing
            m_Cmd = Nothing
            Return m_DataSet
        Catch ex As Exception
            If m_Conn.State = ConnectionState.Open Then m_Conn.Close()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Fetches the rows whose RowID equals the argument, adding SysID, with the same
    ''' empty-versus-Nothing result rules as the UniqName query.
    ''' </summary>
    Public Shared Function Search_RowID(ByVal ConnectionString_ As String, ByVal RowID_ As Double) As DataSet
        Dim m_Conn As New SqlConnection
        Dim m_DataSet As New DataSet
        Try
            Create_WelmeviaUcSelectOtherReports(ConnectionString_)
            Dim m_SQL As String = ""
            m_SQL += "SELECT [RowID], [UniqName], [RowName], [Des] , [IsSys] , [SysID] "
            m_SQL += "from dbo._WelmeviaUcSelectOtherReports "
            m_SQL += "where (RowID = @RowID) "
            m_SQL += " "
            Dim m_DataAdapter As New SqlDataAdapter
            Dim m_Cmd As New SqlCommand
            m_Conn.ConnectionString = ConnectionString_
            m_Conn.Open()

            With m_Cmd
                .Connection = m_Conn
                .CommandType = CommandType.Text
                .CommandText = m_SQL
            End With
            m_Cmd.Parameters.AddWithValue("@RowID", RowID_)
            m_DataAdapter.SelectCommand = m_Cmd
            m_DataAdapter.Fill(m_DataSet)
            m_Conn.Close()
            m_Conn = Nothing
            m_DataAdapter = Nothing
            m_Cmd = Nothing
            Return m_DataSet
        Catch ex As Exception
            If m_Conn.State = ConnectionState.Open Then m_Conn.Close()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Like UPDATE, it returns True whether or not a row existed, and False only after a reported
    ''' SqlException.
    ''' </summary>
    Public Shared Function DELETE(ByVal ConnectionString_ As String, _
        ByVal RowID_ As Double) As Boolean
        Dim m_Conn As New SqlConnection
        Try

            Create_WelmeviaUcSelectOtherReports(ConnectionString_)
            Dim m_CmndText As String = ""
            m_CmndText += "DELETE FROM [dbo].[_WelmeviaUcSelectOtherReports] "
            m_CmndText += "WHERE (RowID = @RowID ) "
            m_CmndText += " "
            m_CmndText += ""
            Dim m_Cmd As New SqlCommand
            m_Conn.ConnectionString = ConnectionString_
            m_Conn.Open()
            m_Cmd.Connection = m_Conn
            m_Cmd.CommandType = CommandType.Text
            m_Cmd.CommandText = m_CmndText
            m_Cmd.Parameters.AddWithValue("@RowID", RowID_)
            m_Cmd.ExecuteNonQuery()
            m_Cmd = Nothing
            m_Conn.Close()
            m_Conn = Nothing
            Return True
        Catch ex As SqlException
            If m_Conn.State = ConnectionState.Open Then m_Conn.Close()
            WelmeviaLibrary.Msg.ErrSql(ex.ErrorCode & vbCrLf & ex.Message & vbCrLf & vbCrLf & "اجرای دستور با شکست مواجه شد")
            Return False
        End Try
    End Function


End Class
