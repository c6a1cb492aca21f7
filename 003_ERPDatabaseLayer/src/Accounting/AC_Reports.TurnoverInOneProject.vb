' Builds and runs three SQL Server reports for one project and every project whose FullRowCode
' extends its code with '-'. Each report totals AC_DocD lines per pair of project and, in turn,
' account tree node, expense center or account float. Each method sends one batch holding staging
' statements (Q1) and a two-level aggregation (Q2). Q2 unions a range total of BedTot/BesTot with
' a net balance up to the range end, sums both per code and name, and clamps the balances at zero.
' Company and year come from PublicVariables, the range from the SearchDocs mode, and Where_
' filters the final rows.
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports WelmeviaLibrary.Msg

Namespace Accounting
Partial Public Class AC_Reports


#Region "گردشی _ اقلام"

    ''' <summary>
    ''' Returns one row per pair of project (in the subtree of AC_Project_ID_C_) and current-year
    ''' account tree node, with AC_Project_ID_C/_N, AC_AccountTree_ID_C/_N, SumBed, SumBes, MonBed
    ''' and MonBes. SearchDocs.ByDate uses FDate_1_/FDate_2_ and ByDocNo uses DocNo_1_/DocNo_2_. Any
    ''' other mode sets no range, so both the sums and the balances then span the whole financial
    ''' year.
    ''' </summary>
    Public Function GardeshAccountsInOneProject(ByVal FDate_1_ As String, ByVal FDate_2_ As String, ByVal DocNo_1_ As Long, ByVal DocNo_2_ As Long, ByVal SearchDocs_ As Enums.SearchDocs, ByVal AC_Project_ID_C_ As String, ByVal Where_ As String) As DataTable

        Dim ds As New DataSet
        Dim DA As New SqlDataAdapter
        Dim CN As New SqlConnection(CnString)
        Dim Cm As New SqlCommand
        Try

            '----------------------------------------
            '---------------------------------------- Q1
            '----------------------------------------
            Dim Q1 As String
            ' Q1 stages two sets of rows: the current company's projects whose FullRowCode is the
            ' requested code or starts with it plus '-', and the company's account tree nodes for
            ' the current year. Example with code 7: project 7 becomes '7-' and 7-2 becomes
            ' '7-2-', both matching '7-%', while 70 becomes '70-' and is left out. These # tables
            ' last only for this connection's session, so Q1 must run in the same batch ahead of
            ' Q2.
            Q1 = ""
            Q1 &= "SELECT A.* " & vbCrLf
            Q1 &= "INTO #AC_Project" & vbCrLf
            Q1 &= "FROM AC_Project A" & vbCrLf
            Q1 &= "INNER JOIN AC_Project P ON A.RowID = P.RowID" & vbCrLf
            Q1 &= "WHERE (P.GN_Company_ID = @GN_Company_ID )" & vbCrLf
            Q1 &= "AND ((A.FullRowCode + '-') LIKE N'' + (@AC_Project_ID_C + '-') + '%' )" & vbCrLf
            Q1 &= ";" & vbCrLf
            '---
            Q1 &= "SELECT A.* " & vbCrLf
            Q1 &= "INTO #AC_AccountTree" & vbCrLf
            Q1 &= "FROM AC_AccountTree A" & vbCrLf
            Q1 &= "INNER JOIN AC_AccountTree AT ON A.RowID = AT.RowID" & vbCrLf
            Q1 &= "WHERE (AT.GN_Company_ID = @GN_Company_ID) " & vbCrLf
            Q1 &= "AND (AT.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            Q1 &= ";" & vbCrLf
            '-
            Q1 &= vbCrLf
            Q1 &= vbCrLf

            '----------------------------------------
            '---------------------------------------- Q2
            '----------------------------------------
            Dim Q2 = ""
            ' V2 sums the joined V1 rows per code and name. This outer SELECT then fixes the
            ' column order, project columns first, and clamps the two balance columns.
            Q2 &= "SELECT" & vbCrLf
            Q2 &= "V2.AC_Project_ID_C" & vbCrLf
            Q2 &= ",V2.AC_Project_ID_N" & vbCrLf
            Q2 &= ",V2.AC_AccountTree_ID_C" & vbCrLf
            Q2 &= ",V2.AC_AccountTree_ID_N" & vbCrLf
            Q2 &= ",V2.SumBed" & vbCrLf
            Q2 &= ",V2.SumBes" & vbCrLf
            ' MonBed and MonBes arrive as exact negatives, so only the positive one survives.
            ' Example: BedTot 150 against BesTot 400 gives MonBed -250, shown as 0, and MonBes
            ' 250.
            Q2 &= ",CASE WHEN V2.MonBed > 0 THEN V2.MonBed ELSE 0 END AS MonBed" & vbCrLf
            Q2 &= ",CASE WHEN V2.MonBes > 0 THEN V2.MonBes ELSE 0 END AS MonBes" & vbCrLf
            Q2 &= "FROM" & vbCrLf
            Q2 &= "(" & vbCrLf
            Q2 &= "SELECT" & vbCrLf
            Q2 &= "ATV.FullRowCode AS AC_AccountTree_ID_C" & vbCrLf
            Q2 &= ",ATV.FullRowName AS AC_AccountTree_ID_N" & vbCrLf
            Q2 &= ",PV.FullRowCode AS AC_Project_ID_C" & vbCrLf
            Q2 &= ",PV.FullRowName AS AC_Project_ID_N" & vbCrLf
            Q2 &= ",SUM(V1.SumBed) AS SumBed" & vbCrLf
            Q2 &= ",SUM(V1.SumBes) AS SumBes" & vbCrLf
            Q2 &= ",SUM(V1.MonBed) AS MonBed" & vbCrLf
            Q2 &= ",SUM(V1.MonBes) AS MonBes" & vbCrLf
            Q2 &= "FROM" & vbCrLf
            Q2 &= "(" & vbCrLf
            'sum
            Q2 &= "SELECT" & vbCrLf
            ' Range branch, per (account tree, project) ID pair: totals of BedTot and BesTot for
            ' lines in the range. The balance columns are zero so V2 can add the balance branch's
            ' row for the same pair.
            Q2 &= "A.AC_AccountTree_ID" & vbCrLf
            Q2 &= ",A.AC_Project_ID" & vbCrLf
            Q2 &= ",SUM(A.BedTot) AS SumBed" & vbCrLf
            Q2 &= ",SUM(A.BesTot) AS SumBes" & vbCrLf
            Q2 &= ",0 AS MonBed" & vbCrLf
            Q2 &= ",0 AS MonBes" & vbCrLf
            Q2 &= "FROM AC_DocD A" & vbCrLf
            Q2 &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
            Q2 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Q2 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            '-
            Select Case SearchDocs_
                ' With no Case Else, any SearchDocs value other than ByDate or ByDocNo adds no
                ' range condition; BETWEEN includes both bounds.
                Case Enums.SearchDocs.ByDate
                    Q2 &= "AND (DH.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
                Case Enums.SearchDocs.ByDocNo
                    Q2 &= "AND (DH.DocNo BETWEEN @DocNo_1 AND @DocNo_2)" & vbCrLf
            End Select
            '-
            Q2 &= "GROUP BY A.AC_AccountTree_ID,A.AC_Project_ID " & vbCrLf
            '-Balance
            Q2 &= "UNION ALL" & vbCrLf
            ' Balance branch: the net of BedTot minus BesTot per ID pair, written in both signs,
            ' over every line up to the range end.
            Q2 &= "SELECT" & vbCrLf
            Q2 &= "A.AC_AccountTree_ID" & vbCrLf
            Q2 &= ",A.AC_Project_ID" & vbCrLf
            Q2 &= ",0 AS SumBed" & vbCrLf
            Q2 &= ",0 AS SumBes" & vbCrLf
            ' Example: a pair with BedTot 900 and BesTot 300 up to the end gives MonBed 600 and
            ' MonBes -600; its range row adds 0 to both.
            Q2 &= ",SUM(A.BedTot) - SUM(A.BesTot) AS MonBed" & vbCrLf
            Q2 &= ",SUM(A.BesTot) - SUM(A.BedTot) AS MonBes" & vbCrLf
            Q2 &= "FROM AC_DocD A" & vbCrLf
            Q2 &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
            Q2 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Q2 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            '-
            Select Case SearchDocs_
                ' Only the upper bound applies, so current-year documents before FDate_1 or
                ' DocNo_1 still count toward the balance. A pair whose lines all fall before the
                ' range therefore appears with SumBed and SumBes of zero but a nonzero balance.
                Case Enums.SearchDocs.ByDate
                    Q2 &= "AND (DH.FDate <= @FDate_2)" & vbCrLf
                Case Enums.SearchDocs.ByDocNo
                    Q2 &= "AND (DH.DocNo <= @DocNo_2)" & vbCrLf
            End Select
            '-
            Q2 &= "GROUP BY A.AC_AccountTree_ID,A.AC_Project_ID " & vbCrLf
            Q2 &= ")V1" & vbCrLf
            ' The INNER JOINs confine rows to the staged project subtree and the current year's
            ' account nodes. Lines with no project ID, or with a node outside those tables, are
            ' dropped.
            Q2 &= "INNER JOIN #AC_Project PV ON V1.AC_Project_ID = PV.RowID" & vbCrLf
            Q2 &= "INNER JOIN #AC_AccountTree ATV ON V1.AC_AccountTree_ID = ATV.RowID" & vbCrLf
            ' Grouping by code and name merges the range and balance rows of each pair: (250, 100,
            ' 0, 0) plus (0, 0, 150, -150) gives (250, 100, 150, -150). Distinct RowIDs that share
            ' a code and name are added together too.
            Q2 &= "GROUP BY " & vbCrLf
            Q2 &= "ATV.FullRowCode,ATV.FullRowName " & vbCrLf
            Q2 &= ",PV.FullRowCode ,PV.FullRowName " & vbCrLf
            Q2 &= ")V2" & vbCrLf
            Q2 &= vbCrLf
            Q2 &= vbCrLf
            '----------------------------------------
            '----------------------------------------
            '----------------------------------------

            Dim Q As String = ""
            ' One command text carries the isolation setting, Q1 and the final SELECT. READ
            ' UNCOMMITTED lets these reads see rows that other transactions have not yet
            ' committed.
            Q &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Q &= Q1 & vbCrLf
            '-
            Q &= "SELECT * FROM " & vbCrLf
            Q &= "(" & Q2 & ")Q" & vbCrLf
            ' WHERE (1=1) lets Where_ be empty or a series of AND clauses. Because Q2 is wrapped
            ' as Q, those clauses can name its output columns, such as AC_Project_ID_C or SumBed.
            Q &= "WHERE (1=1) " & vbCrLf
            Q &= Where_ & vbCrLf
            Q &= "" & vbCrLf

            CN.Open()

            With Cm
                .Connection = CN
                .CommandType = CommandType.Text
                .CommandTimeout = 2000
                .CommandText = Q
                ' Every parameter is added whatever the mode; the batch references a date or
                ' number pair only when the matching case added it.
                .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
                .Parameters.AddWithValue("@AC_Project_ID_C", AC_Project_ID_C_)
                .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
            End With

            DA.SelectCommand = Cm
            ' The SET and SELECT ... INTO statements return no rows, so the final SELECT is the
            ' only result Fill turns into a table.
            DA.Fill(ds)

        Catch SQLExc As SqlException
            ' A SqlException is passed to ErrSql through GetFarsiException and not rethrown, which
            ' leaves ds without tables; other exceptions propagate after Finally.
            ErrSql(GetFarsiException(SQLExc))

        Finally
            Cm.Dispose()
            DA.Dispose()
            If CN.State = ConnectionState.Open Then CN.Close()

        End Try

        ' Assigning to the function name sets the return value: the report table, or a new empty
        ' DataTable when the command failed.
        If ds.Tables.Count > 0 Then GardeshAccountsInOneProject = ds.Tables(0) Else GardeshAccountsInOneProject = New DataTable

    End Function

#End Region '============================================ گردشی _ اقلام

#Region "گردشی _ مراکز هزینه"

    ''' <summary>
    ''' Same pipeline as GardeshAccountsInOneProject, but each project of the subtree is paired with
    ''' an expense center. AC_ExpenseCenter_ID replaces AC_AccountTree_ID in both branches, and the
    ''' output carries AC_ExpenseCenter_ID_C/_N.
    ''' </summary>
    Public Function GardeshExpenseCentersInOneProject(ByVal FDate_1_ As String, ByVal FDate_2_ As String, ByVal DocNo_1_ As Long, ByVal DocNo_2_ As Long, ByVal SearchDocs_ As Enums.SearchDocs, ByVal AC_Project_ID_C_ As String, ByVal Where_ As String) As DataTable

        Dim ds As New DataSet
        Dim DA As New SqlDataAdapter
        Dim CN As New SqlConnection(CnString)
        Dim Cm As New SqlCommand
        Try

            '----------------------------------------
            '---------------------------------------- Q1
            '----------------------------------------
            Dim Q1 As String
            Q1 = ""
            Q1 &= "SELECT A.* " & vbCrLf
            Q1 &= "INTO #AC_Project" & vbCrLf
            Q1 &= "FROM AC_Project A" & vbCrLf
            Q1 &= "INNER JOIN AC_Project P ON A.RowID = P.RowID" & vbCrLf
            Q1 &= "WHERE (P.GN_Company_ID = @GN_Company_ID )" & vbCrLf
            Q1 &= "AND ((A.FullRowCode + '-') LIKE N'' + (@AC_Project_ID_C + '-') + '%' )" & vbCrLf
            Q1 &= ";" & vbCrLf
            '---
            Q1 &= "SELECT A.* " & vbCrLf
            Q1 &= "INTO #AC_ExpenseCenter" & vbCrLf
            Q1 &= "FROM AC_ExpenseCenter A" & vbCrLf
            Q1 &= "INNER JOIN AC_ExpenseCenter EC ON A.RowID = EC.RowID" & vbCrLf
            Q1 &= "WHERE (EC.GN_Company_ID = @GN_Company_ID) " & vbCrLf
            Q1 &= ";" & vbCrLf
            '-
            Q1 &= vbCrLf
            Q1 &= vbCrLf

            '----------------------------------------
            '---------------------------------------- Q2
            '----------------------------------------
            Dim Q2 = ""
            Q2 &= "SELECT" & vbCrLf
            Q2 &= "V2.AC_Project_ID_C" & vbCrLf
            Q2 &= ",V2.AC_Project_ID_N" & vbCrLf
            Q2 &= ",V2.AC_ExpenseCenter_ID_C" & vbCrLf
            Q2 &= ",V2.AC_ExpenseCenter_ID_N" & vbCrLf
            Q2 &= ",V2.SumBed" & vbCrLf
            Q2 &= ",V2.SumBes" & vbCrLf
            Q2 &= ",CASE WHEN V2.MonBed > 0 THEN V2.MonBed ELSE 0 END AS MonBed" & vbCrLf
            Q2 &= ",CASE WHEN V2.MonBes > 0 THEN V2.MonBes ELSE 0 END AS MonBes" & vbCrLf
            Q2 &= "FROM" & vbCrLf
            Q2 &= "(" & vbCrLf
            Q2 &= "SELECT" & vbCrLf
            Q2 &= "ECV.FullRowCode AS AC_ExpenseCenter_ID_C" & vbCrLf
            Q2 &= ",ECV.FullRowName AS AC_ExpenseCenter_ID_N" & vbCrLf
            Q2 &= ",PV.FullRowCode AS AC_Project_ID_C" & vbCrLf
            Q2 &= ",PV.FullRowName AS AC_Project_ID_N" & vbCrLf
            Q2 &= ",SUM(V1.SumBed) AS SumBed" & vbCrLf
            Q2 &= ",SUM(V1.SumBes) AS SumBes" & vbCrLf
            Q2 &= ",SUM(V1.MonBed) AS MonBed" & vbCrLf
            Q2 &= ",SUM(V1.MonBes) AS MonBes" & vbCrLf
            Q2 &= "FROM" & vbCrLf
            Q2 &= "(" & vbCrLf
            'sum
            Q2 &= "SELECT" & vbCrLf
            Q2 &= "A.AC_ExpenseCenter_ID" & vbCrLf
            Q2 &= ",A.AC_Project_ID" & vbCrLf
            Q2 &= ",SUM(A.BedTot) AS SumBed" & vbCrLf
            Q2 &= ",SUM(A.BesTot) AS SumBes" & vbCrLf
            Q2 &= ",0 AS MonBed" & vbCrLf
            Q2 &= ",0 AS MonBes" & vbCrLf
            Q2 &= "FROM AC_DocD A" & vbCrLf
            Q2 &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
            Q2 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Q2 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            '-
            Select Case SearchDocs_
                Case Enums.SearchDocs.ByDate
                    Q2 &= "AND (DH.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
                Case Enums.SearchDocs.ByDocNo
                    Q2 &= "AND (DH.DocNo BETWEEN @DocNo_1 AND @DocNo_2)" & vbCrLf
            End Select
            '-
            Q2 &= "GROUP BY A.AC_ExpenseCenter_ID,A.AC_Project_ID " & vbCrLf
            '-Balance
            Q2 &= "UNION ALL" & vbCrLf
            Q2 &= "SELECT" & vbCrLf
            Q2 &= "A.AC_ExpenseCenter_ID" & vbCrLf
            Q2 &= ",A.AC_Project_ID" & vbCrLf
            Q2 &= ",0 AS SumBed" & vbCrLf
            Q2 &= ",0 AS SumBes" & vbCrLf
            Q2 &= ",SUM(A.BedTot) - SUM(A.BesTot) AS MonBed" & vbCrLf
            Q2 &= ",SUM(A.BesTot) - SUM(A.BedTot) AS MonBes" & vbCrLf
            Q2 &= "FROM AC_DocD A" & vbCrLf
            Q2 &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
            Q2 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Q2 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            '-
            Select Case SearchDocs_
                Case Enums.SearchDocs.ByDate
                    Q2 &= "AND (DH.FDate <= @FDate_2)" & vbCrLf
                Case Enums.SearchDocs.ByDocNo
                    Q2 &= "AND (DH.DocNo <= @DocNo_2)" & vbCrLf
            End Select
            '-
            Q2 &= "GROUP BY A.AC_ExpenseCenter_ID,A.AC_Project_ID " & vbCrLf
            Q2 &= ")V1" & vbCrLf
            ' Lines are kept only when their project is in the staged subtree and their expense
            ' center belongs to the company; a line without an expense center ID is dropped.
            Q2 &= "INNER JOIN #AC_Project PV ON V1.AC_Project_ID = PV.RowID" & vbCrLf
            Q2 &= "INNER JOIN #AC_ExpenseCenter ECV ON V1.AC_ExpenseCenter_ID = ECV.RowID" & vbCrLf
            Q2 &= "GROUP BY " & vbCrLf
            Q2 &= "ECV.FullRowCode,ECV.FullRowName " & vbCrLf
            Q2 &= ",PV.FullRowCode ,PV.FullRowName " & vbCrLf
            Q2 &= ")V2" & vbCrLf
            Q2 &= vbCrLf
            Q2 &= vbCrLf
            '----------------------------------------
            '----------------------------------------
            '----------------------------------------

            Dim Q As String = ""
            Q &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Q &= Q1 & vbCrLf
            Q &= "SELECT * FROM " & vbCrLf
            Q &= "(" & Q2 & ")Q" & vbCrLf
            Q &= "WHERE (1=1) " & vbCrLf
            Q &= Where_ & vbCrLf
            Q &= "" & vbCrLf

            CN.Open()

            With Cm
                .Connection = CN
                .CommandType = CommandType.Text
                .CommandTimeout = 2000
                .CommandText = Q
                .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
                .Parameters.AddWithValue("@AC_Project_ID_C", AC_Project_ID_C_)
                .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
            End With

            DA.SelectCommand = Cm
            DA.Fill(ds)

        Catch SQLExc As SqlException
            ErrSql(GetFarsiException(SQLExc))

        Finally
            Cm.Dispose()
            DA.Dispose()
            If CN.State = ConnectionState.Open Then CN.Close()

        End Try

        If ds.Tables.Count > 0 Then GardeshExpenseCentersInOneProject = ds.Tables(0) Else GardeshExpenseCentersInOneProject = New DataTable

    End Function

#End Region '============================================ گردشی _ مراکز هزینه

#Region "گردشی _ تفصیلی"

    ''' <summary>
    ''' Pairs each project of the subtree with an account float, and computes SumBed, SumBes and the
    ''' clamped MonBed/MonBes as the two methods above do.
    ''' </summary>
    Public Function GardeshAccountFloatsInOneProject(ByVal FDate_1_ As String, ByVal FDate_2_ As String, ByVal DocNo_1_ As Long, ByVal DocNo_2_ As Long, ByVal SearchDocs_ As Enums.SearchDocs, ByVal AC_Project_ID_C_ As String, ByVal Where_ As String) As DataTable

        Dim ds As New DataSet
        Dim DA As New SqlDataAdapter
        Dim CN As New SqlConnection(CnString)
        Dim Cm As New SqlCommand
        Try

            '----------------------------------------
            '---------------------------------------- Q1
            '----------------------------------------
            Dim Q1 As String
            ' Only projects are staged; account floats are joined directly from AC_AccountFloat in
            ' Q2.
            Q1 = ""
            Q1 &= "SELECT A.* " & vbCrLf
            Q1 &= "INTO #AC_Project" & vbCrLf
            Q1 &= "FROM AC_Project A" & vbCrLf
            Q1 &= "INNER JOIN AC_Project P ON A.RowID = P.RowID" & vbCrLf
            Q1 &= "WHERE (P.GN_Company_ID = @GN_Company_ID )" & vbCrLf
            Q1 &= "AND ((A.FullRowCode + '-') LIKE N'' + (@AC_Project_ID_C + '-') + '%' )" & vbCrLf
            Q1 &= ";" & vbCrLf
            '-
            Q1 &= vbCrLf
            Q1 &= vbCrLf

            '----------------------------------------
            '---------------------------------------- Q2
            '----------------------------------------
            Dim Q2 = ""
            Q2 &= "SELECT" & vbCrLf
            Q2 &= "V2.AC_Project_ID_C" & vbCrLf
            Q2 &= ",V2.AC_Project_ID_N" & vbCrLf
            Q2 &= ",V2.AC_AccountFloat_ID_C" & vbCrLf
            Q2 &= ",V2.AC_AccountFloat_ID_N" & vbCrLf
            Q2 &= ",V2.SumBed" & vbCrLf
            Q2 &= ",V2.SumBes" & vbCrLf
            Q2 &= ",CASE WHEN V2.MonBed > 0 THEN V2.MonBed ELSE 0 END AS MonBed" & vbCrLf
            Q2 &= ",CASE WHEN V2.MonBes > 0 THEN V2.MonBes ELSE 0 END AS MonBes" & vbCrLf
            Q2 &= "FROM" & vbCrLf
            Q2 &= "(" & vbCrLf
            Q2 &= "SELECT" & vbCrLf
            ' Account floats report RowCode and RowName rather than the FullRowCode/FullRowName
            ' used for projects.
            Q2 &= "AF.RowCode AS AC_AccountFloat_ID_C" & vbCrLf
            Q2 &= ",AF.RowName AS AC_AccountFloat_ID_N" & vbCrLf
            Q2 &= ",PV.FullRowCode AS AC_Project_ID_C" & vbCrLf
            Q2 &= ",PV.FullRowName AS AC_Project_ID_N" & vbCrLf
            Q2 &= ",SUM(V1.SumBed) AS SumBed" & vbCrLf
            Q2 &= ",SUM(V1.SumBes) AS SumBes" & vbCrLf
            Q2 &= ",SUM(V1.MonBed) AS MonBed" & vbCrLf
            Q2 &= ",SUM(V1.MonBes) AS MonBes" & vbCrLf
            Q2 &= "FROM" & vbCrLf
            Q2 &= "(" & vbCrLf
            'sum
            Q2 &= "SELECT" & vbCrLf
            Q2 &= "A.AC_AccountFloat_ID" & vbCrLf
            Q2 &= ",A.AC_Project_ID" & vbCrLf
            Q2 &= ",SUM(A.BedTot) AS SumBed" & vbCrLf
            Q2 &= ",SUM(A.BesTot) AS SumBes" & vbCrLf
            Q2 &= ",0 AS MonBed" & vbCrLf
            Q2 &= ",0 AS MonBes" & vbCrLf
            Q2 &= "FROM AC_DocD A" & vbCrLf
            Q2 &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
            Q2 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Q2 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            '-
            Select Case SearchDocs_
                Case Enums.SearchDocs.ByDate
                    Q2 &= "AND (DH.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
                Case Enums.SearchDocs.ByDocNo
                    Q2 &= "AND (DH.DocNo BETWEEN @DocNo_1 AND @DocNo_2)" & vbCrLf
            End Select
            '-
            Q2 &= "GROUP BY A.AC_AccountFloat_ID,A.AC_Project_ID " & vbCrLf
            '-Balance
            Q2 &= "UNION ALL" & vbCrLf
            Q2 &= "SELECT" & vbCrLf
            Q2 &= "A.AC_AccountFloat_ID" & vbCrLf
            Q2 &= ",A.AC_Project_ID" & vbCrLf
            Q2 &= ",0 AS SumBed" & vbCrLf
            Q2 &= ",0 AS SumBes" & vbCrLf
            Q2 &= ",SUM(A.BedTot) - SUM(A.BesTot) AS MonBed" & vbCrLf
            Q2 &= ",SUM(A.BesTot) - SUM(A.BedTot) AS MonBes" & vbCrLf
            Q2 &= "FROM AC_DocD A" & vbCrLf
            Q2 &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
            Q2 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Q2 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            '-
            Select Case SearchDocs_
                Case Enums.SearchDocs.ByDate
                    Q2 &= "AND (DH.FDate <= @FDate_2)" & vbCrLf
                Case Enums.SearchDocs.ByDocNo
                    Q2 &= "AND (DH.DocNo <= @DocNo_2)" & vbCrLf
            End Select
            '-
            Q2 &= "GROUP BY A.AC_AccountFloat_ID,A.AC_Project_ID " & vbCrLf
            Q2 &= ")V1" & vbCrLf
            Q2 &= "INNER JOIN #AC_Project PV ON V1.AC_Project_ID = PV.RowID" & vbCrLf
            ' This join adds no company or year condition. The AC_AccountFloat rows that appear
            ' depend only on the IDs referenced by the company- and year-filtered AC_DocD lines.
            Q2 &= "INNER JOIN AC_AccountFloat AF ON V1.AC_AccountFloat_ID = AF.RowID" & vbCrLf
            Q2 &= "GROUP BY " & vbCrLf
            Q2 &= "AF.RowCode,AF.RowName " & vbCrLf
            Q2 &= ",PV.FullRowCode ,PV.FullRowName " & vbCrLf
            Q2 &= ")V2" & vbCrLf
            Q2 &= vbCrLf
            Q2 &= vbCrLf
            '----------------------------------------
            '----------------------------------------
            '----------------------------------------

            Dim Q As String = ""
            Q &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Q &= Q1 & vbCrLf
            Q &= "SELECT * FROM " & vbCrLf
            Q &= "(" & Q2 & ")Q" & vbCrLf
            Q &= "WHERE (1=1) " & vbCrLf
            Q &= Where_ & vbCrLf
            Q &= "" & vbCrLf

            CN.Open()

            With Cm
                .Connection = CN
                .CommandType = CommandType.Text
                .CommandTimeout = 2000
                .CommandText = Q
                .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
                .Parameters.AddWithValue("@AC_Project_ID_C", AC_Project_ID_C_)
                .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
            End With

            DA.SelectCommand = Cm
            DA.Fill(ds)

        Catch SQLExc As SqlException
            ErrSql(GetFarsiException(SQLExc))

        Finally
            Cm.Dispose()
            DA.Dispose()
            If CN.State = ConnectionState.Open Then CN.Close()

        End Try

        ' Returns the report table, or an empty DataTable when ds received none.
        If ds.Tables.Count > 0 Then GardeshAccountFloatsInOneProject = ds.Tables(0) Else GardeshAccountFloatsInOneProject = New DataTable

    End Function

#End Region '============================================ گردشی _ تفصیلی

End Class

End Namespace
