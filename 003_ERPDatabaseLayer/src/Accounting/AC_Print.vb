' Loads the header and the detail lines of one accounting document, each with display names and
' codes added from joined lookup tables. AC_DocH takes the header's RowID, and AC_DocD takes the
' same value as AC_DocH_ID_. Both limit rows to the current financial year and company held in
' PublicVariables, so a document outside that scope comes back empty. Each call opens and closes
' its own connection. A SqlException is shown to the user through WelmeviaLibrary.Msg and replaced
' by an empty DataTable, while other exceptions pass to the caller.
Imports ERP_Common

Namespace Accounting
Public Class AC_Print
    ''' <summary>
    ''' Returns the header row with the names of the users who inserted, updated and fixed it, plus
    ''' the name of its document type. Where_ is appended verbatim after WHERE (1=1), so it must be
    ''' empty or begin with AND/OR.
    ''' </summary>
    Public Function AC_DocH(RowID_ As Int64, Where_ As String) As DataTable
        Dim DataSet_ As New DataSet
        Dim Sql_DataAdapt As New SqlClient.SqlDataAdapter
        Dim Sql_Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Sql_Cm As New SqlClient.SqlCommand
        Try
            Dim CmndText As String = ""
            CmndText &= "SELECT A.*" & vbCrLf
            CmndText &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            CmndText &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
            CmndText &= ",U3.RowName AS FixedBy_N" & vbCrLf
            CmndText &= ",DT.RowName AS AC_Fix_DocHType_ID_N" & vbCrLf
            CmndText &= "FROM dbo.AC_DocH A" & vbCrLf
            ' SC_UserInfo is joined three times under different aliases because each user column
            ' can point to a different user. LEFT JOIN leaves a name null when its user column is
            ' empty or has no match.
            CmndText &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            CmndText &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            CmndText &= "LEFT JOIN SC_UserInfo U3 ON A.FixedBy = U3.RowID" & vbCrLf
            CmndText &= "LEFT JOIN AC_Fix_DocHType DT ON A.AC_Fix_DocHType_ID = DT.RowID" & vbCrLf
            ' Besides RowID, the year and company must also match, so a RowID from another company
            ' or year returns no row.
            CmndText &= "WHERE (A.RowID = @RowID)" & vbCrLf
            CmndText &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            CmndText &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            CmndText &= vbCrLf
            CmndText &= vbCrLf

            Dim SqlText As String = ""
            ' READ UNCOMMITTED avoids waiting on locks held by open transactions, but it may
            ' return changes that are later rolled back.
            SqlText &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SqlText &= "SELECT * FROM " & vbCrLf
            ' The derived table Q exposes joined alias columns such as FixedBy_N to the caller's
            ' Where_ filter.
            SqlText &= "(" & CmndText & ")Q" & vbCrLf
            SqlText &= "WHERE (1=1) " & vbCrLf
            SqlText &= Where_ & vbCrLf
            SqlText &= vbCrLf

            Sql_Cn.Open()
            With Sql_Cm
                .Connection = Sql_Cn
                .CommandType = System.Data.CommandType.Text
                .CommandText = SqlText
                ' Parameters are matched by name, so adding them in a different order from the SQL
                ' has no effect. The year and company values are read from shared state at the
                ' moment of the call.
                .Parameters.AddWithValue("@AC_FinancialYear_ID", PublicVariables.CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Sql_DataAdapt.SelectCommand = Sql_Cm
            Sql_DataAdapt.Fill(DataSet_)
        Catch ex As SqlClient.SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(ex))
            Return New DataTable
        Finally
            Sql_Cm.Dispose()
            Sql_DataAdapt.Dispose()
            If Sql_Cn.State = ConnectionState.Open Then Sql_Cn.Close()
        End Try
        Return DataSet_.Tables(0)
    End Function
    ''' <summary>
    ''' Returns the detail lines of one document header with codes and names for the account, float
    ''' account, float group, expense center, project, system and auto document. There is no ORDER
    ''' BY, so line order is whatever the server returns.
    ''' </summary>
    Public Function AC_DocD(AC_DocH_ID_ As Int64, Where_ As String) As DataTable
        Dim DataSet_ As New DataSet
        Dim Sql_DataAdapt As New SqlClient.SqlDataAdapter
        Dim Sql_Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Sql_Cm As New SqlClient.SqlCommand
        Try
            Dim CmndText As String = ""
            CmndText &= "SELECT A.*" & vbCrLf
            CmndText &= ",AT.FullRowCode AS AC_AccountTree_C" & vbCrLf
            CmndText &= ",AT.FullRowName AS AC_AccountTree_N" & vbCrLf
            CmndText &= ",AF.RowCode AS AC_AccountFloat_C" & vbCrLf
            CmndText &= ",AF.RowName AS AC_AccountFloat_N" & vbCrLf
            CmndText &= ",AFG.RowCode AS AC_AccountFloatGroup_C" & vbCrLf
            CmndText &= ",AFG.RowName AS AC_AccountFloatGroup_N" & vbCrLf
            CmndText &= ",EC.FullRowCode AS AC_ExpenseCenter_C" & vbCrLf
            CmndText &= ",EC.FullRowName AS AC_ExpenseCenter_N" & vbCrLf
            CmndText &= ",P.FullRowCode AS AC_Project_C" & vbCrLf
            CmndText &= ",P.FullRowName AS AC_Project_N" & vbCrLf
            CmndText &= ",FS.RowName AS GN_Fix_Systems_N" & vbCrLf
            CmndText &= ",FAD.RowName AS AC_Fix_AutoDoc_N" & vbCrLf
            CmndText &= "FROM AC_DocD A" & vbCrLf
            CmndText &= "LEFT JOIN AC_AccountTree AT ON A.AC_AccountTree_ID = AT.RowID" & vbCrLf
            CmndText &= "LEFT JOIN AC_AccountFloat AF ON A.AC_AccountFloat_ID = AF.RowID" & vbCrLf
            ' The float group is reached through the float account, not from the line itself, so
            ' it is null whenever the line has no float account.
            CmndText &= "LEFT JOIN AC_AccountFloatGroup AFG ON AF.AC_AccountFloatGroup_ID = AFG.RowID" & vbCrLf
            CmndText &= "LEFT JOIN AC_ExpenseCenter EC ON A.AC_ExpenseCenter_ID = EC.RowID" & vbCrLf
            CmndText &= "LEFT JOIN AC_Project P ON A.AC_Project_ID = P.RowID" & vbCrLf
            CmndText &= "LEFT JOIN GN_Fix_Systems FS ON A.GN_Fix_Systems_ID = FS.RowID" & vbCrLf
            CmndText &= "LEFT JOIN AC_Fix_AutoDoc FAD ON A.AC_Fix_AutoDoc_ID = FAD.RowID" & vbCrLf
            ' Lines must also belong to the current year and company, the same filters used for
            ' the header.
            CmndText &= "WHERE (A.AC_DocH_ID = @AC_DocH_ID)" & vbCrLf
            CmndText &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            CmndText &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            CmndText &= vbCrLf

            Dim SqlText As String = ""
            SqlText &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SqlText &= "SELECT * FROM " & vbCrLf
            SqlText &= "(" & CmndText & ")Q" & vbCrLf
            SqlText &= "WHERE (1=1) " & vbCrLf
            SqlText &= Where_ & vbCrLf
            SqlText &= vbCrLf

            Sql_Cn.Open()
            With Sql_Cm
                .Connection = Sql_Cn
                .CommandType = System.Data.CommandType.Text
                .CommandText = SqlText
                .Parameters.AddWithValue("@AC_FinancialYear_ID", PublicVariables.CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@AC_DocH_ID", AC_DocH_ID_)
            End With
            Sql_DataAdapt.SelectCommand = Sql_Cm
            Sql_DataAdapt.Fill(DataSet_)
        Catch ex As SqlClient.SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(ex))
            Return New DataTable
        Finally
            Sql_Cm.Dispose()
            Sql_DataAdapt.Dispose()
            If Sql_Cn.State = ConnectionState.Open Then Sql_Cn.Close()
        End Try
        Return DataSet_.Tables(0)
    End Function
End Class
End Namespace
