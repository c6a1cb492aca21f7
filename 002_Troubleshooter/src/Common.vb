''' <summary>
''' Holds the file and folder names, placeholder tokens and connection-string templates the
''' troubleshooter shares, plus existence checks and an instance-name parser. All paths are
''' relative, so they resolve against the process's current directory. The templates carry the same
''' token text as the four token constants, so replacing each token with a real value fills in a
''' usable connection string. Each existence check returns False only when the File or Directory
''' test reports the item missing, and an exception leaves the result True.
''' </summary>
Module Common

    Public Const ConnectionStringFileName As String = "CnString.txt"
    Public Const ConnectionStringFileName_MasterDB As String = "CnStringMasterDB.txt"

    Public Const SqlInstanceName As String = "**SqlInstanceName**"
    Public Const DatabaseName As String = "**DatabaseName**"
    Public Const SqlUserName As String = "**SqlUserName**"
    Public Const SqlUserPassword As String = "**SqlUserPassword**"

    Public Const Database_MDF_FileName As String = "ERPDB.mdf"
    Public Const Database_LDF_FileName As String = "ERPDB_log.LDF"

    Public Const Database_Folder As String = "Database"

    Public Const Database_MDF_FilePath As String = "Database\ERPDB.mdf"
    Public Const Database_LDF_FilePath As String = "Database\ERPDB_log.LDF"

    Public Const DatabaseNameInSqlServer As String = "ERPDB"

    ''' <summary>
    ''' These are variables rather than constants, so callers can change the templates at run time.
    ''' Windows authentication uses the Data Source key and the SQL login form uses the server key,
    ''' and the parser below recognises both.
    ''' </summary>
    Public ConnectionString_WindowsAuthentication As String = "Data Source=**SqlInstanceName**;Initial Catalog=**DatabaseName**;Integrated Security=True;"
    Public ConnectionString_SqlServerAuthentication As String = "server=**SqlInstanceName**;Database=**DatabaseName**;UID=**SqlUserName**;PWD=**SqlUserPassword**;Connect Timeout=100;"

    Public Function IsDatabaseFolder_Exists() As Boolean
        Dim Result As Boolean = True

        Try
            If System.IO.Directory.Exists(Database_Folder) = False Then
                Result = False
            End If
        Catch ex As Exception

        End Try

        Return Result
    End Function
    Public Function IsDatabase_MDF_File_Exists() As Boolean
        Dim Result As Boolean = True

        Try
            If System.IO.File.Exists(Database_MDF_FilePath) = False Then
                Result = False
            End If
        Catch ex As Exception

        End Try

        Return Result
    End Function
    Public Function IsDatabase_LDF_File_Exists() As Boolean
        Dim Result As Boolean = True

        Try
            If System.IO.File.Exists(Database_LDF_FilePath) = False Then
                Result = False
            End If
        Catch ex As Exception

        End Try

        Return Result
    End Function
    Public Function IsConnectionString_File_Exists() As Boolean
        Dim Result As Boolean = True

        Try
            If System.IO.File.Exists(ConnectionStringFileName) = False Then
                Result = False
            End If
        Catch ex As Exception

        End Try

        Return Result
    End Function
    Public Function IsConnectionStringMaster_File_Exists() As Boolean
        Dim Result As Boolean = True

        Try
            If System.IO.File.Exists(ConnectionStringFileName_MasterDB) = False Then
                Result = False
            End If
        Catch ex As Exception

        End Try

        Return Result
    End Function

    ''' <summary>
    ''' Only the first semicolon-separated segment is read, and it is upper-cased before the key is
    ''' stripped, so the name comes back upper-cased: "Data Source=.\sqlexpress;Initial
    ''' Catalog=ERPDB" yields ".\SQLEXPRESS". If the server key is not in the first segment, the
    ''' result is empty.
    ''' </summary>
    Public Function Get_ServerInstanceName_From_ConnectionString(ByVal CnString_ As String) As String
        Dim Name As String = ""
        Dim CsSourceTag As String = ""
        Dim CsSplit_1() As String = Split(CnString_, ";")

        If CsSplit_1.Length > 0 Then
            CsSourceTag = CsSplit_1(0).Trim.ToUpper
        End If

        If CsSourceTag.Contains("DATA SOURCE=") Then
            Name = CsSourceTag.Replace("DATA SOURCE=", "")
        ElseIf CsSourceTag.Contains("SERVER=") Then
            Name = CsSourceTag.Replace("SERVER=", "")
        Else
            Name = ""
        End If

        Return Name
    End Function

End Module
