' Builds and runs three SQL Server reports for one expense center and every center whose
' FullRowCode extends its code with '-'. Each report totals AC_DocD lines per pair of expense
' center and, in turn, account tree node, project or account float. Each method stages the
' matching rows into session temp tables. A two-level query then unions a range total (SumBed,
' SumBes from BedTot, BesTot) with a net balance up to the range end (MonBed, MonBes) and regroups
' the pairs by code and name. Company and financial year come from PublicVariables, the range from
' the SearchDocs mode, and the caller's Where_ text filters the final rows; each call opens its
' own connection and returns one DataTable.
Imports ERP_Common
Imports ERP_Common.Enums
Imports WelmeviaLibrary

Imports System.Data.SqlClient

Namespace Accounting
Partial Public Class AC_Reports

    ''' <summary>
    ''' Returns one row per pair of expense center (inside the subtree of AC_ExpenseCenter_ID_C_)
    ''' and account tree node, with AC_ExpenseCenter_ID_C/_N, AC_AccountTree_ID_C/_N, SumBed,
    ''' SumBes, MonBed and MonBes. FDate_1_/FDate_2_ are referenced only in SearchByDate mode and
    ''' DocNo_1_/DocNo_2_ only in SearchByDocNo mode. A pair whose lines all fall before the range
    ''' still appears, with SumBed and SumBes of zero, because the balance branch has no lower
    ''' bound.
    ''' </summary>
    Public Function GardeshAccountsInOneExpenseCenter(ByVal FDate_1_ As String, ByVal FDate_2_ As String,
                                                      ByVal DocNo_1_ As Int64, ByVal DocNo_2_ As Int64,
                                                      ByVal SearchDocs_ As SearchDocs,
                                                      ByVal AC_ExpenseCenter_ID_C_ As String,
                                                      ByVal Where_ As String) As DataTable

        ' Ds_ stays without tables if the command fails, and the check at the end turns that into
        ' an empty DataTable.
        Dim Ds_ As New DataSet
        Dim Adp_ As New SqlDataAdapter
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand

        Try

            ' Stages two sets of rows into session temp tables: the current company's expense
            ' centers whose FullRowCode equals the requested code or starts with it plus '-', and
            ' the account tree nodes of that company and the current financial year. Appending '-'
            ' on both sides keeps sibling codes apart. For code 12, center 12 gives '12-' and 12-3
            ' gives '12-3-', both LIKE '12-%', while 123 gives '123-', which does not match. The
            ' self-join on RowID pairs each row with itself, so the company test on EC applies to
            ' the same row as A.
            Dim Sql_Temp1 As String = "" &
                                    "SELECT A.* " & vbCrLf &
                                    "INTO #AC_ExpenseCenter" & vbCrLf &
                                    "FROM AC_ExpenseCenter A" & vbCrLf &
                                    "INNER JOIN AC_ExpenseCenter EC ON A.RowID = EC.RowID" & vbCrLf &
                                    "WHERE (EC.GN_Company_ID = @GN_Company_ID )" & vbCrLf &
                                    "AND ((A.FullRowCode + '-') LIKE N'' + (@AC_ExpenseCenter_ID_C + '-') + '%' )" & vbCrLf &
                                    ";" & vbCrLf &
                                    "SELECT A.* " & vbCrLf &
                                    "INTO #AC_AccountTree" & vbCrLf &
                                    "FROM AC_AccountTree A" & vbCrLf &
                                    "INNER JOIN AC_AccountTree AT ON A.RowID = AT.RowID" & vbCrLf &
                                    "WHERE (AT.GN_Company_ID = @GN_Company_ID) " & vbCrLf &
                                    "AND (AT.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf &
                                    ";" & vbCrLf &
                                    "" & vbCrLf &
                                    "" & vbCrLf
            '--------------- فرمول اصلی
            Dim SqlStr_ As String = ""

            ' The query nests three levels. V1 unions a range branch and a balance branch per
            ' (account tree, expense center) ID pair. V2 joins V1 to the temp tables and sums both
            ' branches per code and name. The outer SELECT clamps the balance columns.
            SqlStr_ &= "SELECT" & vbCrLf
            SqlStr_ &= "V2.AC_ExpenseCenter_ID_C" & vbCrLf
            SqlStr_ &= ",V2.AC_ExpenseCenter_ID_N" & vbCrLf
            SqlStr_ &= ",V2.AC_AccountTree_ID_C" & vbCrLf
            SqlStr_ &= ",V2.AC_AccountTree_ID_N" & vbCrLf
            SqlStr_ &= ",V2.SumBed" & vbCrLf
            SqlStr_ &= ",V2.SumBes" & vbCrLf
            ' MonBed and MonBes leave V2 as exact negatives of each other, so clamping at zero
            ' keeps only the positive side. Example: BedTot 500 and BesTot 200 up to the range end
            ' give MonBed 300 and MonBes -300, which become 300 and 0; equal totals give 0 and 0.
            SqlStr_ &= ",CASE WHEN V2.MonBed > 0 THEN V2.MonBed ELSE 0 END AS MonBed" & vbCrLf
            SqlStr_ &= ",CASE WHEN V2.MonBes > 0 THEN V2.MonBes ELSE 0 END AS MonBes" & vbCrLf

            SqlStr_ &= "FROM" & vbCrLf

            SqlStr_ &= "(" & vbCrLf

            SqlStr_ &= "SELECT" & vbCrLf
            SqlStr_ &= "ECV.FullRowCode AS AC_ExpenseCenter_ID_C" & vbCrLf
            SqlStr_ &= ",ECV.FullRowName AS AC_ExpenseCenter_ID_N" & vbCrLf
            SqlStr_ &= ",ATV.FullRowCode AS AC_AccountTree_ID_C" & vbCrLf
            SqlStr_ &= ",ATV.FullRowName AS AC_AccountTree_ID_N" & vbCrLf
            SqlStr_ &= ",SUM(V1.SumBed) AS SumBed" & vbCrLf
            SqlStr_ &= ",SUM(V1.SumBes) AS SumBes" & vbCrLf
            SqlStr_ &= ",SUM(V1.MonBed) AS MonBed" & vbCrLf
            SqlStr_ &= ",SUM(V1.MonBes) AS MonBes" & vbCrLf
            SqlStr_ &= "FROM" & vbCrLf

            SqlStr_ &= "(" & vbCrLf
            SqlStr_ &= "SELECT" & vbCrLf
            SqlStr_ &= "A.AC_AccountTree_ID" & vbCrLf
            SqlStr_ &= ",A.AC_ExpenseCenter_ID" & vbCrLf
            ' Range branch: BedTot and BesTot totals of the matching lines per ID pair, with zero
            ' balance columns so V2 can add this row to the balance branch row for the same pair.
            SqlStr_ &= ",SUM(A.BedTot) AS SumBed" & vbCrLf
            SqlStr_ &= ",SUM(A.BesTot) AS SumBes" & vbCrLf
            SqlStr_ &= ",0 AS MonBed" & vbCrLf
            SqlStr_ &= ",0 AS MonBes" & vbCrLf

            SqlStr_ &= "FROM AC_DocD A" & vbCrLf
            SqlStr_ &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
            SqlStr_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SqlStr_ &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf

            ' Only the matched mode narrows the range branch. DoNot, or any value not listed,
            ' leaves it covering every line of the company and current financial year. BETWEEN
            ' includes both bounds.
            Select Case SearchDocs_
                Case ERP_Common.Enums.SearchDocs.DoNot
                Case ERP_Common.Enums.SearchDocs.SearchByDate
                    SqlStr_ &= "AND (DH.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
                Case ERP_Common.Enums.SearchDocs.SearchByDocNo
                    SqlStr_ &= "AND (DH.DocNo BETWEEN @DocNo_1 AND @DocNo_2)" & vbCrLf
            End Select

            SqlStr_ &= "GROUP BY A.AC_AccountTree_ID,A.AC_ExpenseCenter_ID " & vbCrLf

            ' UNION ALL stacks the rows of both branches as they are, with no duplicate removal;
            ' the SUMs in V2 then combine them per pair.
            SqlStr_ &= "UNION ALL" & vbCrLf

            SqlStr_ &= "SELECT" & vbCrLf
            SqlStr_ &= "A.AC_AccountTree_ID" & vbCrLf
            SqlStr_ &= ",A.AC_ExpenseCenter_ID" & vbCrLf
            SqlStr_ &= ",0 AS SumBed" & vbCrLf
            SqlStr_ &= ",0 AS SumBes" & vbCrLf
            ' Balance branch: the net of BedTot minus BesTot per ID pair, written once with each
            ' sign so the clamp above can keep the positive side. Example: sums of 80 and 120 give
            ' MonBed -40 and MonBes 40.
            SqlStr_ &= ",SUM(A.BedTot) - SUM(A.BesTot) AS MonBed" & vbCrLf
            SqlStr_ &= ",SUM(A.BesTot) - SUM(A.BedTot) AS MonBes" & vbCrLf

            SqlStr_ &= "FROM AC_DocD A" & vbCrLf
            SqlStr_ &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
            SqlStr_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SqlStr_ &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf

            ' Only the upper bound applies here. With SearchByDate the branch covers every
            ' current-year line dated up to FDate_2, including those before FDate_1. Example with
            ' SearchByDocNo and range 10 to 20: documents 10 to 20 feed SumBed/SumBes, but all
            ' documents up to 20 feed MonBed/MonBes.
            Select Case SearchDocs_
                Case ERP_Common.Enums.SearchDocs.DoNot
                Case ERP_Common.Enums.SearchDocs.SearchByDate
                    SqlStr_ &= "AND (DH.FDate <= @FDate_2)" & vbCrLf
                Case ERP_Common.Enums.SearchDocs.SearchByDocNo
                    SqlStr_ &= "AND (DH.DocNo <= @DocNo_2)" & vbCrLf
            End Select

            SqlStr_ &= "GROUP BY A.AC_AccountTree_ID,A.AC_ExpenseCenter_ID " & vbCrLf

            SqlStr_ &= ")V1" & vbCrLf

            ' These INNER JOINs confine the report to the requested subtree. V1 rows are dropped
            ' when their expense center ID is not in #AC_ExpenseCenter, including lines with no
            ' center ID, or when their account node is not in #AC_AccountTree.
            SqlStr_ &= "INNER JOIN #AC_ExpenseCenter ECV ON V1.AC_ExpenseCenter_ID = ECV.RowID" & vbCrLf
            SqlStr_ &= "INNER JOIN #AC_AccountTree ATV ON V1.AC_AccountTree_ID = ATV.RowID" & vbCrLf

            ' Grouping by code and name rather than RowID merges each pair's range and balance
            ' rows. For example, (100, 40, 0, 0) plus (0, 0, 260, -260) gives (100, 40, 260,
            ' -260). Distinct RowIDs that share a FullRowCode and FullRowName are added together
            ' as well.
            SqlStr_ &= "GROUP BY " & vbCrLf
            SqlStr_ &= "ATV.FullRowCode,ATV.FullRowName " & vbCrLf
            SqlStr_ &= ",ECV.FullRowCode ,ECV.FullRowName " & vbCrLf

            SqlStr_ &= ")V2" & vbCrLf

            SqlStr_ &= "" & vbCrLf

            SqlStr_ &= "" & vbCrLf

            '------------------------
            '-------------------
            Dim Sql_Execute As String = ""
            ' The isolation setting covers the whole batch, letting its reads see rows other
            ' transactions have not yet committed. The temp-table statements must precede the
            ' final SELECT in this same command text, because # tables exist only in the session
            ' that created them.
            Sql_Execute &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_Execute &= Sql_Temp1 & vbCrLf

            ' Wrapping the report as the derived table Q exposes its output column names, such as
            ' AC_ExpenseCenter_ID_C or MonBed, to the Where_ text.
            Sql_Execute &= "SELECT * FROM " & vbCrLf
            Sql_Execute &= "(" & SqlStr_ & ")Q" & vbCrLf

            ' WHERE (1=1) lets Where_ be empty or a run of clauses each starting with AND, with no
            ' check for which condition comes first.
            Sql_Execute &= "WHERE (1=1) " & vbCrLf
            Sql_Execute &= Where_ & vbCrLf

            Sql_Execute &= "" & vbCrLf

            '----------------------------

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = Data.CommandType.Text
                ' CommandTimeout is in seconds, so the batch may run up to 2000 seconds before the
                ' client cancels it.
                .CommandTimeout = 2000
                .CommandText = Sql_Execute
                '--------------
                .Parameters.AddWithValue("@AC_FinancialYear_ID", PublicVariables.CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
                .Parameters.AddWithValue("@AC_ExpenseCenter_ID_C", AC_ExpenseCenter_ID_C_)
                .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                '------------------------
            End With
            '-----------------
            Adp_.SelectCommand = Cmd
            ' Neither the SET statement nor the SELECT ... INTO statements return rows, so the
            ' final SELECT is the only result that Fill turns into a table.
            Adp_.Fill(Ds_)


        Catch Ex As SqlException
            ' Only SqlException is caught. It is passed to Msg.ErrSql through
            ' Msg.GetFarsiException and not rethrown, so the caller receives an empty DataTable
            ' instead of an exception. Other exception types propagate after the Finally block
            ' runs.
            Msg.ErrSql(Msg.GetFarsiException(Ex))
        Finally
            ' Cleanup runs on every path; the connection is closed only if it reached the Open
            ' state, since Cn.Open itself may have failed.
            Cmd.Dispose()
            Adp_.Dispose()
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        ' Ds_ has no table when the command failed before producing a result, and the caller then
        ' gets a new DataTable with no columns.
        If Ds_.Tables.Count = 0 Then Return New DataTable
        Return Ds_.Tables(0)

    End Function
    ''' <summary>
    ''' Same pipeline as GardeshAccountsInOneExpenseCenter, but each center of the subtree is paired
    ''' with a project. AC_Project_ID replaces AC_AccountTree_ID in both branches, and the output
    ''' carries AC_Project_ID_C/_N. Sums, balances, clamping and SearchDocs filters work the same
    ''' way.
    ''' </summary>
    Public Function GardeshProjectsInOneExpenseCenter(ByVal FDate_1_ As String, ByVal FDate_2_ As String,
                                                      ByVal DocNo_1_ As Int64, ByVal DocNo_2_ As Int64,
                                                      ByVal SearchDocs_ As SearchDocs,
                                                      ByVal AC_ExpenseCenter_ID_C_ As String,
                                                      ByVal Where_ As String) As DataTable

        Dim Ds_ As New DataSet
        Dim Adp_ As New SqlDataAdapter
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand

        Try

            ' Projects are staged by company only, with no financial year condition; the year
            ' limit here comes solely from AC_DocD.AC_FinancialYear_ID in both branches.
            Dim Sql_Temp1 As String = "" &
                                    "SELECT A.* " & vbCrLf &
                                    "INTO #AC_ExpenseCenter" & vbCrLf &
                                    "FROM AC_ExpenseCenter A" & vbCrLf &
                                    "INNER JOIN AC_ExpenseCenter EC ON A.RowID = EC.RowID" & vbCrLf &
                                    "WHERE (EC.GN_Company_ID = @GN_Company_ID )" & vbCrLf &
                                    "AND ((A.FullRowCode + '-') LIKE N'' + (@AC_ExpenseCenter_ID_C + '-') + '%' )" & vbCrLf &
                                    ";" & vbCrLf &
                                    "SELECT A.* " & vbCrLf &
                                    "INTO #AC_Project" & vbCrLf &
                                    "FROM AC_Project A" & vbCrLf &
                                    "INNER JOIN AC_Project P ON A.RowID = P.RowID" & vbCrLf &
                                    "WHERE (P.GN_Company_ID = @GN_Company_ID) " & vbCrLf &
                                    ";" & vbCrLf &
                                    "" & vbCrLf &
                                    "" & vbCrLf
            '--------------- فرمول اصلی
            Dim SqlStr_ As String = ""

            SqlStr_ &= "SELECT" & vbCrLf
            SqlStr_ &= "V2.AC_ExpenseCenter_ID_C" & vbCrLf
            SqlStr_ &= ",V2.AC_ExpenseCenter_ID_N" & vbCrLf
            SqlStr_ &= ",V2.AC_Project_ID_C" & vbCrLf
            SqlStr_ &= ",V2.AC_Project_ID_N" & vbCrLf
            SqlStr_ &= ",V2.SumBed" & vbCrLf
            SqlStr_ &= ",V2.SumBes" & vbCrLf
            SqlStr_ &= ",CASE WHEN V2.MonBed > 0 THEN V2.MonBed ELSE 0 END AS MonBed" & vbCrLf
            SqlStr_ &= ",CASE WHEN V2.MonBes > 0 THEN V2.MonBes ELSE 0 END AS MonBes" & vbCrLf

            SqlStr_ &= "FROM" & vbCrLf

            SqlStr_ &= "(" & vbCrLf

            SqlStr_ &= "SELECT" & vbCrLf
            SqlStr_ &= "ECV.FullRowCode AS AC_ExpenseCenter_ID_C" & vbCrLf
            SqlStr_ &= ",ECV.FullRowName AS AC_ExpenseCenter_ID_N" & vbCrLf
            SqlStr_ &= ",PV.FullRowCode AS AC_Project_ID_C" & vbCrLf
            SqlStr_ &= ",PV.FullRowName AS AC_Project_ID_N" & vbCrLf
            SqlStr_ &= ",SUM(V1.SumBed) AS SumBed" & vbCrLf
            SqlStr_ &= ",SUM(V1.SumBes) AS SumBes" & vbCrLf
            SqlStr_ &= ",SUM(V1.MonBed) AS MonBed" & vbCrLf
            SqlStr_ &= ",SUM(V1.MonBes) AS MonBes" & vbCrLf
            SqlStr_ &= "FROM" & vbCrLf

            SqlStr_ &= "(" & vbCrLf
            SqlStr_ &= "SELECT" & vbCrLf
            SqlStr_ &= "A.AC_Project_ID" & vbCrLf
            SqlStr_ &= ",A.AC_ExpenseCenter_ID" & vbCrLf
            SqlStr_ &= ",SUM(A.BedTot) AS SumBed" & vbCrLf
            SqlStr_ &= ",SUM(A.BesTot) AS SumBes" & vbCrLf
            SqlStr_ &= ",0 AS MonBed" & vbCrLf
            SqlStr_ &= ",0 AS MonBes" & vbCrLf

            SqlStr_ &= "FROM AC_DocD A" & vbCrLf
            SqlStr_ &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
            SqlStr_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SqlStr_ &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf

            Select Case SearchDocs_
                Case ERP_Common.Enums.SearchDocs.DoNot
                Case ERP_Common.Enums.SearchDocs.SearchByDate
                    SqlStr_ &= "AND (DH.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
                Case ERP_Common.Enums.SearchDocs.SearchByDocNo
                    SqlStr_ &= "AND (DH.DocNo BETWEEN @DocNo_1 AND @DocNo_2)" & vbCrLf
            End Select

            SqlStr_ &= "GROUP BY A.AC_Project_ID,A.AC_ExpenseCenter_ID " & vbCrLf

            SqlStr_ &= "UNION ALL" & vbCrLf

            SqlStr_ &= "SELECT" & vbCrLf
            SqlStr_ &= "A.AC_Project_ID" & vbCrLf
            SqlStr_ &= ",A.AC_ExpenseCenter_ID" & vbCrLf
            SqlStr_ &= ",0 AS SumBed" & vbCrLf
            SqlStr_ &= ",0 AS SumBes" & vbCrLf
            SqlStr_ &= ",SUM(A.BedTot) - SUM(A.BesTot) AS MonBed" & vbCrLf
            SqlStr_ &= ",SUM(A.BesTot) - SUM(A.BedTot) AS MonBes" & vbCrLf

            SqlStr_ &= "FROM AC_DocD A" & vbCrLf
            SqlStr_ &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
            SqlStr_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SqlStr_ &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf

            Select Case SearchDocs_
                Case ERP_Common.Enums.SearchDocs.DoNot
                Case ERP_Common.Enums.SearchDocs.SearchByDate
                    SqlStr_ &= "AND (DH.FDate <= @FDate_2)" & vbCrLf
                Case ERP_Common.Enums.SearchDocs.SearchByDocNo
                    SqlStr_ &= "AND (DH.DocNo <= @DocNo_2)" & vbCrLf
            End Select

            SqlStr_ &= "GROUP BY A.AC_Project_ID,A.AC_ExpenseCenter_ID " & vbCrLf

            SqlStr_ &= ")V1" & vbCrLf

            SqlStr_ &= "INNER JOIN #AC_ExpenseCenter ECV ON V1.AC_ExpenseCenter_ID = ECV.RowID" & vbCrLf
            ' Lines with no project, or whose project is not among the company's staged projects,
            ' are dropped here, as are lines outside the expense center subtree.
            SqlStr_ &= "INNER JOIN #AC_Project PV ON V1.AC_Project_ID = PV.RowID" & vbCrLf

            SqlStr_ &= "GROUP BY " & vbCrLf
            SqlStr_ &= "PV.FullRowCode,PV.FullRowName " & vbCrLf
            SqlStr_ &= ",ECV.FullRowCode ,ECV.FullRowName " & vbCrLf

            SqlStr_ &= ")V2" & vbCrLf

            SqlStr_ &= "" & vbCrLf

            SqlStr_ &= "" & vbCrLf

            '------------------------
            '-------------------
            Dim Sql_Execute As String = ""
            Sql_Execute &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_Execute &= Sql_Temp1 & vbCrLf

            Sql_Execute &= "SELECT * FROM " & vbCrLf
            Sql_Execute &= "(" & SqlStr_ & ")Q" & vbCrLf

            Sql_Execute &= "WHERE (1=1) " & vbCrLf
            Sql_Execute &= Where_ & vbCrLf

            Sql_Execute &= "" & vbCrLf

            '----------------------------

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = Data.CommandType.Text
                .CommandTimeout = 2000
                .CommandText = Sql_Execute
                '--------------
                .Parameters.AddWithValue("@AC_FinancialYear_ID", PublicVariables.CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
                .Parameters.AddWithValue("@AC_ExpenseCenter_ID_C", AC_ExpenseCenter_ID_C_)
                .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                '------------------------
            End With
            '-----------------
            Adp_.SelectCommand = Cmd
            Adp_.Fill(Ds_)


        Catch Ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(Ex))
        Finally
            Cmd.Dispose()
            Adp_.Dispose()
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        If Ds_.Tables.Count = 0 Then Return New DataTable
        Return Ds_.Tables(0)

    End Function
    ''' <summary>
    ''' Pairs each center of the subtree with an account float (AC_AccountFloat_ID), and derives
    ''' SumBed, SumBes and the clamped MonBed/MonBes exactly as the two methods above do.
    ''' </summary>
    Public Function GardeshAccountFloatsInOneExpenseCenter(ByVal FDate_1_ As String, ByVal FDate_2_ As String,
                                                      ByVal DocNo_1_ As Int64, ByVal DocNo_2_ As Int64,
                                                      ByVal SearchDocs_ As SearchDocs,
                                                      ByVal AC_ExpenseCenter_ID_C_ As String,
                                                      ByVal Where_ As String) As DataTable

        Dim Ds_ As New DataSet
        Dim Adp_ As New SqlDataAdapter
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand

        Try

            ' Only expense centers are staged here; account floats are joined from their base
            ' table further down.
            Dim Sql_Temp1 As String = "" &
                                    "SELECT A.* " & vbCrLf &
                                    "INTO #AC_ExpenseCenter" & vbCrLf &
                                    "FROM AC_ExpenseCenter A" & vbCrLf &
                                    "INNER JOIN AC_ExpenseCenter EC ON A.RowID = EC.RowID" & vbCrLf &
                                    "WHERE (EC.GN_Company_ID = @GN_Company_ID )" & vbCrLf &
                                    "AND ((A.FullRowCode + '-') LIKE N'' + (@AC_ExpenseCenter_ID_C + '-') + '%' )" & vbCrLf &
                                    ";" & vbCrLf &
                                    "" & vbCrLf &
                                    "" & vbCrLf
            '--------------- فرمول اصلی
            Dim SqlStr_ As String = ""

            SqlStr_ &= "SELECT" & vbCrLf
            SqlStr_ &= "V2.AC_ExpenseCenter_ID_C" & vbCrLf
            SqlStr_ &= ",V2.AC_ExpenseCenter_ID_N" & vbCrLf
            SqlStr_ &= ",V2.AC_AccountFloat_ID_C" & vbCrLf
            SqlStr_ &= ",V2.AC_AccountFloat_ID_N" & vbCrLf
            SqlStr_ &= ",V2.SumBed" & vbCrLf
            SqlStr_ &= ",V2.SumBes" & vbCrLf
            SqlStr_ &= ",CASE WHEN V2.MonBed > 0 THEN V2.MonBed ELSE 0 END AS MonBed" & vbCrLf
            SqlStr_ &= ",CASE WHEN V2.MonBes > 0 THEN V2.MonBes ELSE 0 END AS MonBes" & vbCrLf

            SqlStr_ &= "FROM" & vbCrLf

            SqlStr_ &= "(" & vbCrLf

            SqlStr_ &= "SELECT" & vbCrLf
            SqlStr_ &= "ECV.FullRowCode AS AC_ExpenseCenter_ID_C" & vbCrLf
            SqlStr_ &= ",ECV.FullRowName AS AC_ExpenseCenter_ID_N" & vbCrLf
            ' Account floats report RowCode and RowName, not the FullRowCode/FullRowName pair used
            ' for the other dimensions.
            SqlStr_ &= ",AF.RowCode AS AC_AccountFloat_ID_C" & vbCrLf
            SqlStr_ &= ",AF.RowName AS AC_AccountFloat_ID_N" & vbCrLf
            SqlStr_ &= ",SUM(V1.SumBed) AS SumBed" & vbCrLf
            SqlStr_ &= ",SUM(V1.SumBes) AS SumBes" & vbCrLf
            SqlStr_ &= ",SUM(V1.MonBed) AS MonBed" & vbCrLf
            SqlStr_ &= ",SUM(V1.MonBes) AS MonBes" & vbCrLf
            SqlStr_ &= "FROM" & vbCrLf

            SqlStr_ &= "(" & vbCrLf
            SqlStr_ &= "SELECT" & vbCrLf
            SqlStr_ &= "A.AC_AccountFloat_ID" & vbCrLf
            SqlStr_ &= ",A.AC_ExpenseCenter_ID" & vbCrLf
            SqlStr_ &= ",SUM(A.BedTot) AS SumBed" & vbCrLf
            SqlStr_ &= ",SUM(A.BesTot) AS SumBes" & vbCrLf
            SqlStr_ &= ",0 AS MonBed" & vbCrLf
            SqlStr_ &= ",0 AS MonBes" & vbCrLf

            SqlStr_ &= "FROM AC_DocD A" & vbCrLf
            SqlStr_ &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
            SqlStr_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SqlStr_ &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf

            Select Case SearchDocs_
                Case ERP_Common.Enums.SearchDocs.DoNot
                Case ERP_Common.Enums.SearchDocs.SearchByDate
                    SqlStr_ &= "AND (DH.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
                Case ERP_Common.Enums.SearchDocs.SearchByDocNo
                    SqlStr_ &= "AND (DH.DocNo BETWEEN @DocNo_1 AND @DocNo_2)" & vbCrLf
            End Select

            SqlStr_ &= "GROUP BY A.AC_AccountFloat_ID,A.AC_ExpenseCenter_ID " & vbCrLf

            SqlStr_ &= "UNION ALL" & vbCrLf

            SqlStr_ &= "SELECT" & vbCrLf
            SqlStr_ &= "A.AC_AccountFloat_ID" & vbCrLf
            SqlStr_ &= ",A.AC_ExpenseCenter_ID" & vbCrLf
            SqlStr_ &= ",0 AS SumBed" & vbCrLf
            SqlStr_ &= ",0 AS SumBes" & vbCrLf
            SqlStr_ &= ",SUM(A.BedTot) - SUM(A.BesTot) AS MonBed" & vbCrLf
            SqlStr_ &= ",SUM(A.BesTot) - SUM(A.BedTot) AS MonBes" & vbCrLf

            SqlStr_ &= "FROM AC_DocD A" & vbCrLf
            SqlStr_ &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
            SqlStr_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SqlStr_ &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf

            Select Case SearchDocs_
                Case ERP_Common.Enums.SearchDocs.DoNot
                Case ERP_Common.Enums.SearchDocs.SearchByDate
                    SqlStr_ &= "AND (DH.FDate <= @FDate_2)" & vbCrLf
                Case ERP_Common.Enums.SearchDocs.SearchByDocNo
                    SqlStr_ &= "AND (DH.DocNo <= @DocNo_2)" & vbCrLf
            End Select

            SqlStr_ &= "GROUP BY A.AC_AccountFloat_ID,A.AC_ExpenseCenter_ID " & vbCrLf

            SqlStr_ &= ")V1" & vbCrLf

            SqlStr_ &= "INNER JOIN #AC_ExpenseCenter ECV ON V1.AC_ExpenseCenter_ID = ECV.RowID" & vbCrLf
            ' This join has no company or financial year condition of its own. The AC_AccountFloat
            ' rows that appear are limited only by the IDs that the company- and year-filtered
            ' AC_DocD lines reference.
            SqlStr_ &= "INNER JOIN AC_AccountFloat AF ON V1.AC_AccountFloat_ID = AF.RowID" & vbCrLf

            SqlStr_ &= "GROUP BY " & vbCrLf
            SqlStr_ &= "AF.RowCode,AF.RowName " & vbCrLf
            SqlStr_ &= ",ECV.FullRowCode ,ECV.FullRowName " & vbCrLf

            SqlStr_ &= ")V2" & vbCrLf

            SqlStr_ &= "" & vbCrLf

            SqlStr_ &= "" & vbCrLf

            '------------------------
            '-------------------
            Dim Sql_Execute As String = ""
            Sql_Execute &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_Execute &= Sql_Temp1 & vbCrLf

            Sql_Execute &= "SELECT * FROM " & vbCrLf
            Sql_Execute &= "(" & SqlStr_ & ")Q" & vbCrLf

            Sql_Execute &= "WHERE (1=1) " & vbCrLf
            Sql_Execute &= Where_ & vbCrLf

            Sql_Execute &= "" & vbCrLf

            '----------------------------

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = Data.CommandType.Text
                .CommandTimeout = 2000
                .CommandText = Sql_Execute
                '--------------
                .Parameters.AddWithValue("@AC_FinancialYear_ID", PublicVariables.CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
                .Parameters.AddWithValue("@AC_ExpenseCenter_ID_C", AC_ExpenseCenter_ID_C_)
                .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                '------------------------
            End With
            '-----------------
            Adp_.SelectCommand = Cmd
            Adp_.Fill(Ds_)


        Catch Ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(Ex))
        Finally
            Cmd.Dispose()
            Adp_.Dispose()
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        If Ds_.Tables.Count = 0 Then Return New DataTable
        ' As in the other two methods, a failed command yields an empty DataTable here.
        Return Ds_.Tables(0)

    End Function

End Class
End Namespace
