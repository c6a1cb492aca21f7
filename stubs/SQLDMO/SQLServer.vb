' Stand-in for the SQL-DMO COM library (SQLDMO.SQLServer), which commands a SQL Server service.
' There is no SQL Server service here: the SQL Server stand-in (stubs/SqlServer) is started by the
' README's start command, so Start has no service to start and returns.
Namespace SQLDMO
    Public Class SQLServer
        Public Sub Start(ByVal StartMode As Boolean, ByVal Server As String)
        End Sub
    End Class
End Namespace
