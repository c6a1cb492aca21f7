' Runs read-only SQL queries over the detail rows (AC_DocD) of one accounting document, picked by
' its header id. One query returns each line with display codes and names, one rolls the totals up
' to level-1 accounts, and one totals each account with BedTot-only and BesTot-only lines kept
' apart. Each method builds its core query as text, wraps it as derived table Q so the caller's
' Where_ fragment can filter its output columns after WHERE (1=1), and binds parameters from the
' arguments and PublicVariables. It then fills a DataSet over its own new connection. If the query
' fails, the error is handled inside the method and an empty DataTable is returned.
Option Strict On
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports ERP_Common
Imports WelmeviaLibrary
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports WelmeviaLibrary.FarsiLibrary.Utils


Namespace Accounting

    Partial Public Class AC_Reports
#Region "Docs again"


        ''' <summary>
        ''' Returns every AC_DocD line of header AC_DocH_ID_ in the current financial year and
        ''' company, adding _C/_N code and name columns for account tree, expense center, project
        ''' and account float, ordered by SortInDocH. Where_ must be empty or start with AND,
        ''' because it is appended straight after WHERE (1=1).
        ''' </summary>
        Public Function ViewDocD_AccountLastLevel(ByVal AC_DocH_ID_ As Int64, ByVal Where_ As String) As DataTable


            Dim myDs As New DataSet
            Dim mySda As New SqlClient.SqlDataAdapter
            Dim myCn As New SqlConnection(PublicVariables.CnString)
            Dim myCm As New SqlCommand
            Try


                'بازیابی مشخصات هر سند 
                Dim str_Sql_ As String = ""
                ' Copies the three views into session temp tables, restricted to the current
                ' company, and for the account tree also to the current year. The main query then
                ' joins only against these smaller sets. They exist only in this connection's
                ' session, so they vanish once the connection is closed.
                Dim str_Temp_Tbl_ As String = ""

                str_Temp_Tbl_ &= "SELECT A.* " & vbCrLf
                str_Temp_Tbl_ &= "INTO #AC_AccountTree_View" & vbCrLf
                str_Temp_Tbl_ &= "FROM AC_AccountTree_View A" & vbCrLf
                str_Temp_Tbl_ &= "INNER JOIN AC_AccountTree AT ON A.RowID = AT.RowID" & vbCrLf
                str_Temp_Tbl_ &= "WHERE (AT.GN_Company_ID = @GN_Company_ID) " & vbCrLf
                str_Temp_Tbl_ &= "AND (AT.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                str_Temp_Tbl_ &= ";" & vbCrLf
                str_Temp_Tbl_ &= "SELECT A.* " & vbCrLf
                str_Temp_Tbl_ &= "INTO #AC_ExpenseCenter_View" & vbCrLf
                str_Temp_Tbl_ &= "FROM AC_ExpenseCenter_View A" & vbCrLf
                str_Temp_Tbl_ &= "INNER JOIN AC_ExpenseCenter EC ON A.RowID = EC.RowID" & vbCrLf
                str_Temp_Tbl_ &= "WHERE (EC.GN_Company_ID = @GN_Company_ID )" & vbCrLf
                str_Temp_Tbl_ &= ";" & vbCrLf
                str_Temp_Tbl_ &= "SELECT A.* " & vbCrLf
                str_Temp_Tbl_ &= "INTO #AC_Project_View" & vbCrLf
                str_Temp_Tbl_ &= "FROM AC_Project_View A" & vbCrLf
                str_Temp_Tbl_ &= "INNER JOIN AC_Project P ON A.RowID = P.RowID" & vbCrLf
                str_Temp_Tbl_ &= "WHERE (P.GN_Company_ID = @GN_Company_ID )" & vbCrLf
                str_Temp_Tbl_ &= ";" & vbCrLf
                str_Temp_Tbl_ &= "" & vbCrLf
                str_Temp_Tbl_ &= "" & vbCrLf

                ' A.* already carries the raw id columns, so the aliased _C/_N columns add display
                ' values beside them rather than replacing them.
                str_Sql_ &= "SELECT A.*" & vbCrLf
                str_Sql_ &= ",ATV.FullRowCode AS AC_AccountTree_ID_C" & vbCrLf
                str_Sql_ &= ",ATV.FullRowName AS AC_AccountTree_ID_N" & vbCrLf
                str_Sql_ &= ",ECV.FullRowCode AS AC_ExpenseCenter_ID_C" & vbCrLf
                str_Sql_ &= ",ECV.FullRowName AS AC_ExpenseCenter_ID_N" & vbCrLf
                str_Sql_ &= ",PV.FullRowCode AS AC_Project_ID_C" & vbCrLf
                str_Sql_ &= ",PV.FullRowName AS AC_Project_ID_N" & vbCrLf
                str_Sql_ &= ",AF.RowCode AS AC_AccountFloat_ID_C" & vbCrLf
                str_Sql_ &= ",AF.RowName AS AC_AccountFloat_ID_N" & vbCrLf
                str_Sql_ &= "FROM AC_DocD A" & vbCrLf
                ' LEFT JOINs keep a detail line even when its id has no match in the filtered set,
                ' for example an empty project; its _C/_N columns then come back NULL.
                str_Sql_ &= "LEFT JOIN #AC_AccountTree_View ATV ON A.AC_AccountTree_ID = ATV.RowID" & vbCrLf
                str_Sql_ &= "LEFT JOIN #AC_ExpenseCenter_View ECV ON A.AC_ExpenseCenter_ID = ECV.RowID" & vbCrLf
                str_Sql_ &= "LEFT JOIN #AC_Project_View PV ON A.AC_Project_ID = PV.RowID" & vbCrLf
                str_Sql_ &= "LEFT JOIN AC_AccountFloat AF ON A.AC_AccountFloat_ID = AF.RowID" & vbCrLf
                str_Sql_ &= "WHERE (A.AC_DocH_ID = @AC_DocH_ID )" & vbCrLf
                str_Sql_ &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID )" & vbCrLf
                str_Sql_ &= "AND (A.GN_Company_ID = @GN_Company_ID )" & vbCrLf
                str_Sql_ &= "" & vbCrLf
                str_Sql_ &= "" & vbCrLf


                Dim Sql As String = ""
                ' READ UNCOMMITTED makes the session's reads ignore writers' locks, so results may
                ' include rows from transactions that are not yet committed. It is sent in the
                ' same batch, so it governs the statements after it.
                Sql = " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sql &= str_Temp_Tbl_ & vbCrLf
                Sql &= "SELECT * FROM " & vbCrLf
                ' Wrapping the query as Q lets Where_ refer to computed aliases; Where_ = "AND
                ' Q.AC_Project_ID_C IS NULL" yields "WHERE (1=1) AND Q.AC_Project_ID_C IS NULL".
                Sql &= "(" & str_Sql_ & ")Q" & vbCrLf
                Sql &= "WHERE (1=1) " & vbCrLf
                Sql &= Where_ & vbCrLf
                Sql &= "ORDER BY Q.SortInDocH ASC" & vbCrLf

                myCn.Open()
                With myCm
                    .Connection = myCn
                    .CommandType = CommandType.Text
                    ' CommandTimeout is in seconds, so a slow report may run for up to 2000 s
                    ' before failing.
                    .CommandTimeout = 2000
                    .CommandText = Sql
                    ' Each parameter is added once but can be referenced many times across the
                    ' whole batch, including inside the temp-table statements.
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", PublicVariables.CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@AC_DocH_ID", AC_DocH_ID_)
                End With
                mySda.SelectCommand = myCm
                ' SELECT ... INTO statements return no result set, so the one rowset of the final
                ' SELECT becomes Tables(0).
                mySda.Fill(myDs)


            Catch myex As SqlException
                ' The error is shown rather than rethrown, so execution continues through Finally
                ' to the Return below.
                Msg.ErrSql(Msg.GetFarsiException(myex))


            Finally
                myCm.Dispose()
                mySda.Dispose()
                ' Close only when Open succeeded; if Open itself threw, the state is still Closed.
                If myCn.State = ConnectionState.Open Then myCn.Close()

            End Try
            ' When Fill never ran, the DataSet has no tables and the caller gets an empty
            ' DataTable with no columns.
            Return If(myDs.Tables.Count > 0, myDs.Tables(0), New DataTable)
        End Function

        ''' <summary>
        ''' Totals the document's lines per level-1 account of the current company and year, with
        ''' its account group code/name and account type name. The result has no ORDER BY, so row
        ''' order is not guaranteed.
        ''' </summary>
        Public Function ViewDocD_AccountKol(ByVal AC_DocH_ID_ As Int64, ByVal Where_ As String) As DataTable


            Dim myDs As New DataSet
            Dim mySda As New SqlClient.SqlDataAdapter
            Dim myCn As New SqlConnection(PublicVariables.CnString)
            Dim myCm As New SqlCommand
            Try


                'بازیابی مشخصات هر سند 
                Dim str_Sql_ As String = ""


                str_Sql_ &= "SELECT ATV.RowID " & vbCrLf
                str_Sql_ &= ",ATV.FullRowCode AS AC_AccountTree_ID_C" & vbCrLf
                str_Sql_ &= ",ATV.FullRowName AS AC_AccountTree_ID_N" & vbCrLf
                ' Outer SUMs add up every V1 row whose account lies under the same level-1
                ' account.
                str_Sql_ &= ",SUM(V1.SumBed) AS SumBed" & vbCrLf
                str_Sql_ &= ",SUM(V1.SumBes) AS SumBes" & vbCrLf
                str_Sql_ &= ",AG.RowCode AS AC_AccountGroup_ID_C" & vbCrLf
                str_Sql_ &= ",AG.RowName AS AC_AccountGroup_ID_N" & vbCrLf
                str_Sql_ &= ",FAT.RowName AS AC_Fix_AccountType_ID_N" & vbCrLf
                str_Sql_ &= "FROM AC_AccountTree_View ATV" & vbCrLf
                str_Sql_ &= "INNER JOIN AC_AccountTree AT ON ATV.RowID = AT.RowID" & vbCrLf
                str_Sql_ &= "INNER JOIN AC_AccountGroup AG ON AT.AC_AccountGroup_ID = AG.RowID" & vbCrLf
                str_Sql_ &= "INNER JOIN AC_Fix_AccountType FAT ON AG.AC_Fix_AccountType_ID = FAT.RowID" & vbCrLf
                str_Sql_ &= "INNER JOIN" & vbCrLf
                str_Sql_ &= "(" & vbCrLf
                ' V1 holds one row per account used in the document with its BedTot/BesTot totals;
                ' it is filtered by header id only.
                str_Sql_ &= "SELECT A.AC_AccountTree_ID" & vbCrLf
                str_Sql_ &= ",SUM(A.BedTot) AS SumBed" & vbCrLf
                str_Sql_ &= ",SUM(A.BesTot) AS SumBes" & vbCrLf
                str_Sql_ &= ",ATV.FullRowCode" & vbCrLf
                str_Sql_ &= "FROM AC_DocD A" & vbCrLf
                str_Sql_ &= "INNER JOIN AC_AccountTree_View ATV ON A.AC_AccountTree_ID = ATV.RowID" & vbCrLf
                str_Sql_ &= "WHERE A.AC_DocH_ID = @AC_DocH_ID" & vbCrLf
                str_Sql_ &= "GROUP BY A.AC_AccountTree_ID,ATV.FullRowCode" & vbCrLf
                str_Sql_ &= ")V1" & vbCrLf
                ' Prefix match on codes with '-' appended to both sides. Top code '1' matches
                ' '1-02-3' ('1-02-3-' LIKE '1-%') and '1' itself ('1-' LIKE '1-%'), but not
                ' '11-05', because '11-05-' does not start with '1-'.
                str_Sql_ &= "ON (V1.FullRowCode + '-') LIKE N'' + (ATV.FullRowCode + '-') + '%'" & vbCrLf
                str_Sql_ &= "WHERE (ATV.AccountLevel = 1)" & vbCrLf
                str_Sql_ &= "AND (AT.GN_Company_ID = @GN_Company_ID )" & vbCrLf
                str_Sql_ &= "AND (AT.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                ' Groups by every non-aggregated output column, so each level-1 account gives
                ' exactly one row.
                str_Sql_ &= "GROUP BY ATV.RowID,ATV.FullRowCode,ATV.FullRowName,AG.RowCode ,AG.RowName,FAT.RowName" & vbCrLf
                str_Sql_ &= "" & vbCrLf
                str_Sql_ &= "" & vbCrLf

                Dim Sql As String = ""
                Sql = " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sql &= "SELECT * FROM " & vbCrLf
                Sql &= "(" & str_Sql_ & ")Q" & vbCrLf
                Sql &= "WHERE (1=1) " & vbCrLf
                Sql &= Where_ & vbCrLf
                Sql &= "" & vbCrLf
                myCn.Open()
                With myCm
                    .Connection = myCn
                    .CommandType = CommandType.Text
                    .CommandTimeout = 2000
                    .CommandText = Sql
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", PublicVariables.CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@AC_DocH_ID", AC_DocH_ID_)
                End With
                mySda.SelectCommand = myCm
                mySda.Fill(myDs)


            Catch myex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(myex))


            Finally
                myCm.Dispose()
                mySda.Dispose()
                If myCn.State = ConnectionState.Open Then myCn.Close()

            End Try
            Return If(myDs.Tables.Count > 0, myDs.Tables(0), New DataTable)
        End Function


        Public Function ViewDocD_AccountLastLevel_Grouped(ByVal AC_DocH_ID_ As Int64, ByVal Where_ As String) As DataTable


            Dim myDs As New DataSet
            Dim mySda As New SqlClient.SqlDataAdapter
            Dim myCn As New SqlConnection(PublicVariables.CnString)
            Dim myCm As New SqlCommand
            Try


                'بازیابی مشخصات هر سند 
                Dim str_Sql_ As String = ""


                ' Output column names come from this first UNION branch, so the second branch's
                ' first column is also named RowID.
                str_Sql_ &= "SELECT A.AC_AccountTree_ID AS RowID" & vbCrLf
                str_Sql_ &= ",AT.FullRowCode" & vbCrLf
                str_Sql_ &= ",AT.FullRowName" & vbCrLf
                str_Sql_ &= ",SUM(A.BedTot) AS SumBedTot" & vbCrLf
                str_Sql_ &= ",SUM(A.BesTot) AS SumBesTot" & vbCrLf
                str_Sql_ &= "FROM AC_DocD A" & vbCrLf
                ' Joins the AC_AccountTree table, not the view used elsewhere; an unmatched id
                ' leaves FullRowCode and FullRowName NULL.
                str_Sql_ &= "LEFT JOIN AC_AccountTree AT ON A.AC_AccountTree_ID = AT.RowID" & vbCrLf
                str_Sql_ &= "WHERE (A.AC_DocH_ID = @AC_DocH_ID )" & vbCrLf
                str_Sql_ &= "AND (A.BesTot = 0)" & vbCrLf
                str_Sql_ &= "GROUP BY A.AC_AccountTree_ID, AT.FullRowCode, AT.FullRowName" & vbCrLf

                ' UNION ALL keeps both rows of an account. A line with both totals zero meets both
                ' conditions and is counted in each, adding zero; a line with both totals non-zero
                ' meets neither and is left out.
                str_Sql_ &= "UNION ALL" & vbCrLf
                str_Sql_ &= "SELECT A.AC_AccountTree_ID" & vbCrLf
                str_Sql_ &= ",AT.FullRowCode" & vbCrLf
                str_Sql_ &= ",AT.FullRowName" & vbCrLf
                str_Sql_ &= ",SUM(A.BedTot) AS SumBedTot" & vbCrLf
                str_Sql_ &= ",SUM(A.BesTot) AS SumBesTot" & vbCrLf
                str_Sql_ &= "FROM AC_DocD A" & vbCrLf
                str_Sql_ &= "LEFT JOIN AC_AccountTree AT ON A.AC_AccountTree_ID = AT.RowID" & vbCrLf
                str_Sql_ &= "WHERE (A.AC_DocH_ID = @AC_DocH_ID )" & vbCrLf
                str_Sql_ &= "AND (A.BedTot = 0)" & vbCrLf
                str_Sql_ &= "GROUP BY A.AC_AccountTree_ID, AT.FullRowCode, AT.FullRowName" & vbCrLf

                str_Sql_ &= "" & vbCrLf

                Dim Sql As String = ""
                Sql = " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sql &= "SELECT * FROM " & vbCrLf
                Sql &= "(" & str_Sql_ & ")Q" & vbCrLf
                Sql &= "WHERE (1=1) " & vbCrLf
                Sql &= Where_ & vbCrLf
                Sql &= "" & vbCrLf
                myCn.Open()
                With myCm
                    .Connection = myCn
                    .CommandType = CommandType.Text
                    .CommandTimeout = 2000
                    .CommandText = Sql
                    ' Only the header id is bound, since this query references no company or year
                    ' parameter.
                    .Parameters.AddWithValue("@AC_DocH_ID", AC_DocH_ID_)
                End With
                mySda.SelectCommand = myCm
                mySda.Fill(myDs)


            Catch myex As SqlException
                ' Unlike the other methods, the error is stored in the shared PublicVariables.Err_
                ' rather than shown, and a second Catch records any other exception the same way.
                With PublicVariables.Err_
                    .ErrDesc = myex.Message
                    ' Combines the VB Err.Number with the SqlException error code, separated by
                    ' "/".
                    .ErrNumber = Err.Number & "/" & myex.ErrorCode
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_Reports.ViewDocD_AccountLastLevel_Grouped"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_Reports.ViewDocD_AccountLastLevel_Grouped"
                End With
            Finally
                myCm.Dispose()
                mySda.Dispose()
                If myCn.State = ConnectionState.Open Then myCn.Close()

            End Try
            Return If(myDs.Tables.Count > 0, myDs.Tables(0), New DataTable)
        End Function


#End Region

    End Class

End Namespace
