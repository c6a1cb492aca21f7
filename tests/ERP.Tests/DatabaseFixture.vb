Imports ERP_Common
Imports ERP_DatabaseLayer

''' <summary>
''' A fresh database for one test run, made through the SQL Server stand-in from the layer's
''' Schema.sql and FixedRows.sql, with a user, a company and a financial year inserted through the
''' layer's own classes and set as the program's current ones.
''' </summary>
Public Class DatabaseFixture
    Implements IDisposable

    Public ReadOnly Name As String = "erptest_" & If(Environment.GetEnvironmentVariable("TDS_PORT"), "1433") & "_" & Guid.NewGuid().ToString("N").Substring(0, 12)

    Public Sub New()
        Dim dir = Path.GetDirectoryName(GetType(DatabaseFixture).Assembly.Location)
        Do Until Directory.Exists(Path.Combine(dir, "003_ERPDatabaseLayer"))
            dir = Path.GetDirectoryName(dir)
        Loop
        Dim scripts = Path.Combine(dir, "003_ERPDatabaseLayer", "Database")
        Dim cs = Server.ConnectionString(Name)
        For Each script In {"Schema.sql", "FixedRows.sql"}
            WelmeviaLibrary.WelmeviaSQL.SQL_Direct.ExecuteNonQuery_(cs, File.ReadAllText(Path.Combine(scripts, script)))
        Next
        PublicVariables.CnString = cs
        InTransaction(Sub(tr, cn)
                          Dim user = Guid.NewGuid()
                          Assert.True(New Security.SC_UserInfo(tr, cn).Insert_("tester", "tester", "pw", "", True, user))
                          Assert.True(New General.GN_Company(tr, cn).Insert_("Test company", ""))
                      End Sub)
        PublicVariables.CurrentUserInfo_.RowID = Scalar("SELECT RowID FROM SC_UserInfo WHERE UserLoginName = 'tester'")
        PublicVariables.CurrentCompanyInfo_.RowID = Scalar("SELECT MAX(RowID) FROM GN_Company")
        InTransaction(Sub(tr, cn) Assert.True(New Accounting.AC_FinancialYear(tr, cn).Insert_("1403", "", PublicVariables.CurrentCompanyInfo_.RowID, "1403/01/01", "1403/12/29")))
        With PublicVariables.CurrentFinancialYearInfo_
            .RowID = Scalar("SELECT MAX(RowID) FROM AC_FinancialYear")
            .FDateStart = "1403/01/01"
            .FDateEnd = "1403/12/29"
        End With
    End Sub

    ''' <summary>Runs Work in one transaction on one connection, as the screens do, and commits it.</summary>
    Public Shared Sub InTransaction(ByVal Work As Action(Of SqlClient.SqlTransaction, SqlClient.SqlConnection))
        Using cn As New SqlClient.SqlConnection(PublicVariables.CnString)
            cn.Open()
            Dim tr = cn.BeginTransaction()
            Work(tr, cn)
            tr.Commit()
        End Using
    End Sub

    Public Shared Function Scalar(ByVal Sql As String) As Object
        Using cn As New SqlClient.SqlConnection(PublicVariables.CnString), cmd As New SqlClient.SqlCommand(Sql, cn)
            cn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Public Shared Function Rows(ByVal Sql As String) As DataTable
        Return WelmeviaLibrary.WelmeviaSQL.SQL_Direct.ReturnDataset(PublicVariables.CnString, Sql, "T").Tables(0)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        SqlClient.SqlConnection.ClearAllPools()
    End Sub
End Class
