Imports System.Data.SqlClient
Public Class FrmAttachDB
    ''' <summary>
    ''' Targets the master catalog with Windows integrated authentication rather than a stored user
    ''' name and password.
    ''' </summary>
    Dim CnStringMaster As String = "Data Source=**servername**;" & _
                                   "Initial Catalog=master;" & _
                                   "Integrated Security=True;"
    ''' <summary>
    ''' Same server and authentication as CnStringMaster but opens the ERPDB catalog, so the two
    ''' Data Source values must be kept in step.
    ''' </summary>
    Dim CnString As String = "Data Source=**servername**;" & _
                             "Initial Catalog=ERPDB;" & _
                             "Integrated Security=True;"
#Region "Events"
    Private Sub btnGet_SqlServerInstances_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGet_SqlServerInstances.Click
        Try

        Catch ex As Exception

        Finally

        End Try
    End Sub
#End Region

End Class
