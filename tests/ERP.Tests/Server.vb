Imports System.Data.SqlClient

''' <summary>Connections to the SQL Server stand-in that .ci/services starts (127.0.0.1, TDS_PORT or 1433).</summary>
Public Module Server
    Public Function ConnectionString(ByVal Database As String) As String
        Dim port = If(Environment.GetEnvironmentVariable("TDS_PORT"), "1433")
        Return "server=127.0.0.1," & port & ";Database=" & Database & ";UID=sa;PWD=sa;Connect Timeout=100;"
    End Function

    Public Function Open(ByVal Database As String) As SqlConnection
        Dim cn As New SqlConnection(ConnectionString(Database))
        cn.Open()
        Return cn
    End Function
End Module
