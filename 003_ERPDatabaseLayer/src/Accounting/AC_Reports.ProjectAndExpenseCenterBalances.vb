' Builds and runs balance reports for projects and expense centers from AC_DocD lines, restricted
' to the company and financial year in PublicVariables and to lines that carry a project or
' expense center. The two LastLevel functions group by the ID stored on each line. The other two
' roll each line up to its ancestor at a requested level through AC_ProjectPath or
' AC_ExpenseCenterPath. Every function pairs a net figure limited only by the range's upper bound
' with totals inside the range, clamps the net so at most one side is positive, and lets the
' caller's Where_ text filter the wrapped result. SQL errors are shown through Msg and then
' rethrown.
Imports ERP_Common
Imports ERP_Common.Enums
Imports WelmeviaLibrary
Imports System.Data.SqlClient


Namespace Accounting
    Partial Public Class AC_Reports

#Region "Taraz_Project_LastLevel"

        ''' <summary>
        ''' Returns one row per AC_Project_ID found on lines, with range totals SumBed and SumBes,
        ''' the clamped net MonBed or MonBes, and RowLevel fixed at 0. Unlike Taraz_1, the lookup
        ''' row is LEFT JOINed, so an ID with no AC_Project row still appears, with NULL code and
        ''' name.
        ''' </summary>
        Public Function Taraz_Project_LastLevel(ByVal FDate_1_ As String, ByVal FDate_2_ As String, ByVal DocNo_1_ As Long, ByVal DocNo_2_ As Long, ByVal SearchDocs_ As Enums.SearchDocs, ByVal Where_ As String) As DataTable
            Dim DS_Report_Detail As New DataSet
            Dim DA_Report_Detail As New SqlDataAdapter
            Dim CN_Report_Detail As New SqlConnection(PublicVariables.CnString)
            Dim CMD_Report_Detail As New SqlCommand
            Try

                ' Q1_Report_Detail holds the inner report, and Str_Where_Report_Detail is the
                ' complete command text built around it.
                Dim Q1_Report_Detail, Str_Where_Report_Detail As String
                Q1_Report_Detail = ""

                Q1_Report_Detail &= "SELECT" & vbCrLf
                Q1_Report_Detail &= "V3.AC_Project_ID AS RowID" & vbCrLf
                Q1_Report_Detail &= ",V3.AC_Project_ID_C" & vbCrLf
                Q1_Report_Detail &= ",V3.AC_Project_ID_N" & vbCrLf
                Q1_Report_Detail &= ",ISNULL(V4.SumBed,0) AS SumBed" & vbCrLf
                Q1_Report_Detail &= ",ISNULL(V4.SumBes,0) AS SumBes" & vbCrLf
                Q1_Report_Detail &= ",V3.MonBed" & vbCrLf
                Q1_Report_Detail &= ",V3.MonBes" & vbCrLf
                Q1_Report_Detail &= ",0 AS RowLevel" & vbCrLf
                Q1_Report_Detail &= "FROM" & vbCrLf
                Q1_Report_Detail &= "(" & vbCrLf
                Q1_Report_Detail &= "SELECT" & vbCrLf
                Q1_Report_Detail &= "V2.AC_Project_ID" & vbCrLf
                Q1_Report_Detail &= ",ATV.FullRowCode AS AC_Project_ID_C" & vbCrLf
                Q1_Report_Detail &= ",ATV.FullRowName AS AC_Project_ID_N" & vbCrLf
                Q1_Report_Detail &= ",V2.MonBed" & vbCrLf
                Q1_Report_Detail &= ",V2.MonBes" & vbCrLf
                Q1_Report_Detail &= "FROM" & vbCrLf
                Q1_Report_Detail &= "(" & vbCrLf
                Q1_Report_Detail &= "SELECT " & vbCrLf
                Q1_Report_Detail &= "V1.AC_Project_ID" & vbCrLf
                Q1_Report_Detail &= ",CASE WHEN (V1.MonBed > 0) THEN V1.MonBed ELSE  0 END AS MonBed" & vbCrLf
                Q1_Report_Detail &= ",CASE WHEN (V1.MonBes > 0) THEN V1.MonBes ELSE  0 END AS MonBes" & vbCrLf
                Q1_Report_Detail &= "FROM" & vbCrLf
                Q1_Report_Detail &= "(" & vbCrLf
                Q1_Report_Detail &= "SELECT " & vbCrLf
                Q1_Report_Detail &= "A.AC_Project_ID" & vbCrLf
                Q1_Report_Detail &= ",SUM(A.BedTot) - SUM(A.BesTot) AS MonBed" & vbCrLf
                Q1_Report_Detail &= ",SUM(A.BesTot) - SUM(A.BedTot) AS MonBes" & vbCrLf
                Q1_Report_Detail &= "FROM AC_DocD A" & vbCrLf
                ' LEFT JOIN to the header: a line without a header is counted when no interval is
                ' chosen but fails any date or number test, since its DH columns are NULL.
                Q1_Report_Detail &= "LEFT JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
                Q1_Report_Detail &= "WHERE (A.GN_Company_ID = @GN_Company_ID )" & vbCrLf
                Q1_Report_Detail &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID )" & vbCrLf
                ' Lines without a project are left out here and in the range subquery, so no
                ' NULL-ID group reaches the result.
                Q1_Report_Detail &= "AND (A.AC_Project_ID IS NOT NULL)" & vbCrLf

                ' This switch uses the Empty, AllDate and AllNumber members. Empty, or any value
                ' not listed, adds no condition, so the whole year is used.
                Select Case SearchDocs_
                    Case Enums.SearchDocs.Empty
                    Case Enums.SearchDocs.AllDate
                        ' Upper bound only, so the net includes earlier lines in the year.
                        ' Example: BedTot 1,000 before the range and BesTot 1,300 inside it give
                        ' SumBed 0, SumBes 1,300, MonBed 0 and MonBes 300.
                        Q1_Report_Detail &= "AND (DH.FDate <= @FDate_2 )" & vbCrLf

                    Case Enums.SearchDocs.AllNumber
                        Q1_Report_Detail &= "AND (DH.DocNo <= @DocNo_2)" & vbCrLf

                End Select

                Q1_Report_Detail &= "GROUP BY A.AC_Project_ID" & vbCrLf
                Q1_Report_Detail &= ")V1" & vbCrLf
                Q1_Report_Detail &= ")V2" & vbCrLf
                ' LEFT JOIN keeps project IDs that lack an AC_Project row, with NULL code and
                ' name.
                Q1_Report_Detail &= "LEFT JOIN AC_Project ATV ON V2.AC_Project_ID = ATV.RowID" & vbCrLf
                Q1_Report_Detail &= ")V3" & vbCrLf
                ' LEFT JOIN keeps projects that have net activity but no lines inside the range,
                ' and ISNULL reports their totals as 0; every line counted in V4 also passes V1's
                ' filter, so V4 adds no new projects.
                Q1_Report_Detail &= "LEFT JOIN" & vbCrLf
                Q1_Report_Detail &= "(" & vbCrLf
                Q1_Report_Detail &= "SELECT " & vbCrLf
                Q1_Report_Detail &= "A.AC_Project_ID" & vbCrLf
                Q1_Report_Detail &= ",SUM(A.BedTot) AS SumBed" & vbCrLf
                Q1_Report_Detail &= ",SUM(A.BesTot) AS SumBes" & vbCrLf
                Q1_Report_Detail &= "FROM AC_DocD A" & vbCrLf
                Q1_Report_Detail &= "LEFT JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
                Q1_Report_Detail &= "WHERE (A.GN_Company_ID = @GN_Company_ID )" & vbCrLf
                Q1_Report_Detail &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID )" & vbCrLf
                Q1_Report_Detail &= "AND (A.AC_Project_ID IS NOT NULL) " & vbCrLf

                Select Case SearchDocs_
                    Case Enums.SearchDocs.Empty
                    Case Enums.SearchDocs.AllDate
                        ' Both bounds apply and BETWEEN includes each end, so the totals cover
                        ' only the requested interval.
                        Q1_Report_Detail &= "AND (DH.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf

                    Case Enums.SearchDocs.AllNumber
                        Q1_Report_Detail &= "AND (DH.DocNo BETWEEN @DocNo_1 AND @DocNo_2)" & vbCrLf

                End Select

                Q1_Report_Detail &= "GROUP BY A.AC_Project_ID" & vbCrLf
                Q1_Report_Detail &= ")V4 " & vbCrLf
                Q1_Report_Detail &= "ON V3.AC_Project_ID = V4.AC_Project_ID" & vbCrLf
                Q1_Report_Detail &= "" & vbCrLf
                Q1_Report_Detail &= "" & vbCrLf
                Str_Where_Report_Detail = ""

                ' READ UNCOMMITTED lets the report read without waiting on other transactions'
                ' locks, so uncommitted changes can appear in it.
                Str_Where_Report_Detail &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Str_Where_Report_Detail &= "SELECT * FROM " & vbCrLf
                Str_Where_Report_Detail &= "(" & Q1_Report_Detail & ")Q" & vbCrLf
                ' (1=1) keeps the WHERE valid when Where_ is empty; Where_ is inserted verbatim
                ' and can refer to Q's output columns such as RowID, SumBes or RowLevel.
                Str_Where_Report_Detail &= "WHERE (1=1) " & vbCrLf
                Str_Where_Report_Detail &= Where_ & vbCrLf
                Str_Where_Report_Detail &= "" & vbCrLf

                ' Open is called before the command is configured. If Open throws a SqlException,
                ' the Catch shows and rethrows it, and Finally finds the connection already
                ' closed.
                CN_Report_Detail.Open()
                With CMD_Report_Detail
                    .Connection = CN_Report_Detail
                    .CommandType = CommandType.Text
                    .CommandTimeout = 2000
                    .CommandText = Str_Where_Report_Detail
                    ' Company and year come from PublicVariables. Every date and number parameter
                    ' is bound whatever SearchDocs_ is, so any branch of the text can use them.
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", PublicVariables.CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                End With
                DA_Report_Detail.SelectCommand = CMD_Report_Detail
                DA_Report_Detail.Fill(DS_Report_Detail)
            Catch ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(ex))
                Throw
            Finally
                CMD_Report_Detail.Dispose()
                DA_Report_Detail.Dispose()
                If CN_Report_Detail.State = ConnectionState.Open Then CN_Report_Detail.Close()
            End Try
            ' After a successful Fill, Tables(0) exists because the SELECT yields a result set
            ' even when no rows match.
            Return DS_Report_Detail.Tables(0)
        End Function
#End Region

#Region "Taraz_Project"

        ''' <summary>
        ''' Rolls project figures up to the ancestor at RowLevel_ through AC_ProjectPath and returns
        ''' one row per ancestor, echoing RowLevel_ as the RowLevel column. AC_Project_ID_ filters
        ''' ancestors by their AC_Project_ID column, with -1 meaning no filter. Its argument order
        ''' differs from Taraz_ExpenseCenter: RowLevel_ and AC_Project_ID_ come before the document
        ''' numbers and SearchDocs_.
        ''' </summary>
        Public Function Taraz_Project(ByVal FDate_1_ As String, ByVal FDate_2_ As String, ByVal RowLevel_ As Integer, ByVal AC_Project_ID_ As Long, ByVal DocNo_1_ As Long, ByVal DocNo_2_ As Long, ByVal SearchDocs_ As Enums.SearchDocs, ByVal Where_ As String) As DataTable
            Dim DS_Report_Detail As New DataSet
            Dim DA_Report_Detail As New SqlDataAdapter
            Dim CN_Report_Detail As New SqlConnection(PublicVariables.CnString)
            Dim CMD_Report_Detail As New SqlCommand
            Try

                Dim Q1_Report_Detail, Str_Where_Report_Detail As String
                Q1_Report_Detail = ""
                Q1_Report_Detail &= "SELECT V1.RowID" & vbCrLf
                Q1_Report_Detail &= ",P.FullRowCode AS AC_Project_ID_C" & vbCrLf
                Q1_Report_Detail &= ",P.FullRowName AS AC_Project_ID_N" & vbCrLf
                ' @RowLevel is a constant for the query, so it can be selected in this grouped
                ' query without appearing in GROUP BY.
                Q1_Report_Detail &= ",@RowLevel AS RowLevel " & vbCrLf
                Q1_Report_Detail &= ",SUM(V1.SumBed) AS SumBed" & vbCrLf
                Q1_Report_Detail &= ",SUM(V1.SumBes) AS SumBes" & vbCrLf
                ' The net is clamped after both branches are summed. Example: for one ancestor the
                ' branches give MonBed -250 and 0, so the sum is -250 and the row shows MonBed 0
                ' and MonBes 250.
                Q1_Report_Detail &= ",CASE WHEN SUM(V1.MonBed) > 0 THEN SUM(V1.MonBed) ELSE 0 END AS MonBed" & vbCrLf
                Q1_Report_Detail &= ",CASE WHEN SUM(V1.MonBes) > 0 THEN SUM(V1.MonBes) ELSE 0 END AS MonBes" & vbCrLf
                Q1_Report_Detail &= "FROM" & vbCrLf
                Q1_Report_Detail &= "(" & vbCrLf
                Q1_Report_Detail &= "SELECT P.RowID" & vbCrLf
                Q1_Report_Detail &= ",0 AS SumBed" & vbCrLf
                Q1_Report_Detail &= ",0 AS SumBes" & vbCrLf
                Q1_Report_Detail &= ",SUM(A.BedTot) - SUM(A.BesTot) AS MonBed" & vbCrLf
                Q1_Report_Detail &= ",SUM(A.BesTot) - SUM(A.BedTot) AS MonBes" & vbCrLf
                Q1_Report_Detail &= "FROM AC_DocD A" & vbCrLf
                ' The path join maps each line's project to its ancestor at @RowLevel through
                ' AC_Project_ID_RowLevel. Lines without a project, or whose project has no path
                ' row at that level, drop out because this is an INNER JOIN.
                Q1_Report_Detail &= "INNER JOIN AC_ProjectPath PP ON A.AC_Project_ID = PP.AC_Project_ID AND PP.RowLevel = @RowLevel" & vbCrLf
                Q1_Report_Detail &= "INNER JOIN AC_Project P ON PP.AC_Project_ID_RowLevel = P.RowID" & vbCrLf
                Q1_Report_Detail &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
                Q1_Report_Detail &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Q1_Report_Detail &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                ' With -1 the second term is true and every ancestor is kept; any other value
                ' keeps only ancestors whose AC_Project_ID column equals it.
                Q1_Report_Detail &= "AND ((P.AC_Project_ID = @AC_Project_ID) OR (@AC_Project_ID = -1))" & vbCrLf

                Select Case SearchDocs_
                    Case Enums.SearchDocs.Empty
                    Case Enums.SearchDocs.AllDate
                        ' Upper bound only, so this net branch counts lines from before the range.
                        Q1_Report_Detail &= "AND (DH.FDate <= @FDate_2)" & vbCrLf

                    Case Enums.SearchDocs.AllNumber
                        Q1_Report_Detail &= "AND (DH.DocNo <= @DocNo_2)" & vbCrLf

                End Select

                Q1_Report_Detail &= "GROUP BY P.RowID" & vbCrLf
                ' This branch contributes only range totals and zero nets, while the branch above
                ' contributes only nets; the outer SUM per RowID merges them.
                Q1_Report_Detail &= "UNION ALL" & vbCrLf
                Q1_Report_Detail &= "SELECT P.RowID" & vbCrLf
                Q1_Report_Detail &= ",SUM(A.BedTot) AS SumBed" & vbCrLf
                Q1_Report_Detail &= ",SUM(A.BesTot) AS SumBes" & vbCrLf
                Q1_Report_Detail &= ",0 AS MonBed" & vbCrLf
                Q1_Report_Detail &= ",0 AS MonBes" & vbCrLf
                Q1_Report_Detail &= "FROM AC_DocD A" & vbCrLf
                Q1_Report_Detail &= "INNER JOIN AC_ProjectPath PP ON A.AC_Project_ID = PP.AC_Project_ID AND PP.RowLevel = @RowLevel" & vbCrLf
                Q1_Report_Detail &= "INNER JOIN AC_Project P ON PP.AC_Project_ID_RowLevel = P.RowID" & vbCrLf
                Q1_Report_Detail &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
                Q1_Report_Detail &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Q1_Report_Detail &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                Q1_Report_Detail &= "AND ((P.AC_Project_ID = @AC_Project_ID) OR (@AC_Project_ID = -1))" & vbCrLf

                Select Case SearchDocs_
                    Case Enums.SearchDocs.Empty
                    Case Enums.SearchDocs.AllDate
                        ' Both bounds apply, so this branch's totals cover only the interval.
                        Q1_Report_Detail &= "AND (DH.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf

                    Case Enums.SearchDocs.AllNumber
                        Q1_Report_Detail &= "AND (DH.DocNo BETWEEN @DocNo_1 AND @DocNo_2)" & vbCrLf

                End Select

                Q1_Report_Detail &= "GROUP BY P.RowID" & vbCrLf
                Q1_Report_Detail &= ")V1" & vbCrLf
                ' The rejoin supplies the ancestor's FullRowCode and FullRowName, which are added
                ' to GROUP BY so they can be selected.
                Q1_Report_Detail &= "INNER JOIN AC_Project P ON V1.RowID = P.RowID" & vbCrLf
                Q1_Report_Detail &= "GROUP BY V1.RowID ,P.FullRowCode ,P.FullRowName" & vbCrLf
                Q1_Report_Detail &= "" & vbCrLf
                Str_Where_Report_Detail = ""

                Str_Where_Report_Detail &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Str_Where_Report_Detail &= "SELECT * FROM " & vbCrLf
                Str_Where_Report_Detail &= "(" & Q1_Report_Detail & ")Q" & vbCrLf
                Str_Where_Report_Detail &= "WHERE (1=1) " & vbCrLf
                Str_Where_Report_Detail &= Where_ & vbCrLf
                Str_Where_Report_Detail &= "" & vbCrLf

                CN_Report_Detail.Open()
                With CMD_Report_Detail
                    .Connection = CN_Report_Detail
                    .CommandType = CommandType.Text
                    .CommandTimeout = 2000
                    .CommandText = Str_Where_Report_Detail
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", PublicVariables.CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    ' @RowLevel drives both path joins and the output column; a level with no path
                    ' rows gives an empty table.
                    .Parameters.AddWithValue("@RowLevel", RowLevel_)
                    .Parameters.AddWithValue("@AC_Project_ID", AC_Project_ID_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                End With
                DA_Report_Detail.SelectCommand = CMD_Report_Detail
                DA_Report_Detail.Fill(DS_Report_Detail)
            Catch ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(ex))
                Throw
            Finally
                CMD_Report_Detail.Dispose()
                DA_Report_Detail.Dispose()
                If CN_Report_Detail.State = ConnectionState.Open Then CN_Report_Detail.Close()
            End Try
            Return DS_Report_Detail.Tables(0)
        End Function
#End Region

#Region "Taraz_ExpenseCenter_LastLevel"

        ''' <summary>
        ''' Same layout as Taraz_Project_LastLevel, keyed by the AC_ExpenseCenter_ID stored on each
        ''' line and labelled from AC_ExpenseCenter, with RowLevel fixed at 0 and no roll-up to
        ''' parent centers.
        ''' </summary>
        Public Function Taraz_ExpenseCenter_LastLevel(ByVal FDate_1_ As String, ByVal FDate_2_ As String, ByVal DocNo_1_ As Long, ByVal DocNo_2_ As Long, ByVal SearchDocs_ As Enums.SearchDocs, ByVal Where_ As String) As DataTable
            Dim DS_Report_Detail As New DataSet
            Dim DA_Report_Detail As New SqlDataAdapter
            Dim CN_Report_Detail As New SqlConnection(PublicVariables.CnString)
            Dim CMD_Report_Detail As New SqlCommand
            Try

                Dim Q1_Report_Detail, Str_Where_Report_Detail As String
                Q1_Report_Detail = ""

                Q1_Report_Detail &= "SELECT" & vbCrLf
                Q1_Report_Detail &= "V3.AC_ExpenseCenter_ID AS RowID" & vbCrLf
                Q1_Report_Detail &= ",V3.AC_ExpenseCenter_ID_C" & vbCrLf
                Q1_Report_Detail &= ",V3.AC_ExpenseCenter_ID_N" & vbCrLf
                Q1_Report_Detail &= ",ISNULL(V4.SumBed,0) AS SumBed" & vbCrLf
                Q1_Report_Detail &= ",ISNULL(V4.SumBes,0) AS SumBes" & vbCrLf
                Q1_Report_Detail &= ",V3.MonBed" & vbCrLf
                Q1_Report_Detail &= ",V3.MonBes" & vbCrLf
                Q1_Report_Detail &= ",0 AS RowLevel" & vbCrLf
                Q1_Report_Detail &= "FROM" & vbCrLf
                Q1_Report_Detail &= "(" & vbCrLf
                Q1_Report_Detail &= "SELECT" & vbCrLf
                Q1_Report_Detail &= "V2.AC_ExpenseCenter_ID" & vbCrLf
                Q1_Report_Detail &= ",ATV.FullRowCode AS AC_ExpenseCenter_ID_C" & vbCrLf
                Q1_Report_Detail &= ",ATV.FullRowName AS AC_ExpenseCenter_ID_N" & vbCrLf
                Q1_Report_Detail &= ",V2.MonBed" & vbCrLf
                Q1_Report_Detail &= ",V2.MonBes" & vbCrLf
                Q1_Report_Detail &= "FROM" & vbCrLf
                Q1_Report_Detail &= "(" & vbCrLf
                Q1_Report_Detail &= "SELECT " & vbCrLf
                Q1_Report_Detail &= "V1.AC_ExpenseCenter_ID" & vbCrLf
                Q1_Report_Detail &= ",CASE WHEN (V1.MonBed > 0) THEN V1.MonBed ELSE  0 END AS MonBed" & vbCrLf
                Q1_Report_Detail &= ",CASE WHEN (V1.MonBes > 0) THEN V1.MonBes ELSE  0 END AS MonBes" & vbCrLf
                Q1_Report_Detail &= "FROM" & vbCrLf
                Q1_Report_Detail &= "(" & vbCrLf
                Q1_Report_Detail &= "SELECT " & vbCrLf
                Q1_Report_Detail &= "A.AC_ExpenseCenter_ID" & vbCrLf
                Q1_Report_Detail &= ",SUM(A.BedTot) - SUM(A.BesTot) AS MonBed" & vbCrLf
                Q1_Report_Detail &= ",SUM(A.BesTot) - SUM(A.BedTot) AS MonBes" & vbCrLf
                Q1_Report_Detail &= "FROM AC_DocD A" & vbCrLf
                Q1_Report_Detail &= "LEFT JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
                Q1_Report_Detail &= "WHERE (A.GN_Company_ID = @GN_Company_ID )" & vbCrLf
                Q1_Report_Detail &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID )" & vbCrLf
                ' Lines without an expense center are excluded, here and in the range subquery.
                Q1_Report_Detail &= "AND (A.AC_ExpenseCenter_ID IS NOT NULL)" & vbCrLf

                Select Case SearchDocs_
                    Case Enums.SearchDocs.Empty
                    Case Enums.SearchDocs.AllDate
                        ' Upper bound only. Example: a center with BedTot 200 before the range and
                        ' 50 inside it, and no BesTot, shows SumBed 50, SumBes 0, MonBed 250 and
                        ' MonBes 0.
                        Q1_Report_Detail &= "AND (DH.FDate <= @FDate_2 )" & vbCrLf

                    Case Enums.SearchDocs.AllNumber
                        Q1_Report_Detail &= "AND (DH.DocNo <= @DocNo_2)" & vbCrLf

                End Select

                Q1_Report_Detail &= "GROUP BY A.AC_ExpenseCenter_ID" & vbCrLf
                Q1_Report_Detail &= ")V1" & vbCrLf
                Q1_Report_Detail &= ")V2" & vbCrLf
                ' LEFT JOIN keeps center IDs that have no AC_ExpenseCenter row, reporting NULL
                ' code and name.
                Q1_Report_Detail &= "LEFT JOIN AC_ExpenseCenter ATV ON V2.AC_ExpenseCenter_ID = ATV.RowID" & vbCrLf
                Q1_Report_Detail &= ")V3" & vbCrLf
                ' LEFT JOIN keeps centers with net activity but no lines in the range, whose
                ' totals ISNULL turns into 0.
                Q1_Report_Detail &= "LEFT JOIN" & vbCrLf
                Q1_Report_Detail &= "(" & vbCrLf
                Q1_Report_Detail &= "SELECT " & vbCrLf
                Q1_Report_Detail &= "A.AC_ExpenseCenter_ID" & vbCrLf
                Q1_Report_Detail &= ",SUM(A.BedTot) AS SumBed" & vbCrLf
                Q1_Report_Detail &= ",SUM(A.BesTot) AS SumBes" & vbCrLf
                Q1_Report_Detail &= "FROM AC_DocD A" & vbCrLf
                Q1_Report_Detail &= "LEFT JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
                Q1_Report_Detail &= "WHERE (A.GN_Company_ID = @GN_Company_ID )" & vbCrLf
                Q1_Report_Detail &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID )" & vbCrLf
                Q1_Report_Detail &= "AND (A.AC_ExpenseCenter_ID IS NOT NULL)" & vbCrLf

                Select Case SearchDocs_
                    Case Enums.SearchDocs.Empty
                    Case Enums.SearchDocs.AllDate
                        ' Both bounds apply, so SumBed and SumBes cover only the interval.
                        Q1_Report_Detail &= "AND (DH.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf

                    Case Enums.SearchDocs.AllNumber
                        Q1_Report_Detail &= "AND (DH.DocNo BETWEEN @DocNo_1 AND @DocNo_2)" & vbCrLf

                End Select

                Q1_Report_Detail &= "GROUP BY A.AC_ExpenseCenter_ID" & vbCrLf
                Q1_Report_Detail &= ")V4 " & vbCrLf
                Q1_Report_Detail &= "ON V3.AC_ExpenseCenter_ID = V4.AC_ExpenseCenter_ID" & vbCrLf
                Q1_Report_Detail &= "" & vbCrLf
                Q1_Report_Detail &= "" & vbCrLf
                Str_Where_Report_Detail = ""

                Str_Where_Report_Detail &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Str_Where_Report_Detail &= "SELECT * FROM " & vbCrLf
                Str_Where_Report_Detail &= "(" & Q1_Report_Detail & ")Q" & vbCrLf
                Str_Where_Report_Detail &= "WHERE (1=1) " & vbCrLf
                Str_Where_Report_Detail &= Where_ & vbCrLf
                Str_Where_Report_Detail &= "" & vbCrLf

                CN_Report_Detail.Open()
                With CMD_Report_Detail
                    .Connection = CN_Report_Detail
                    .CommandType = CommandType.Text
                    .CommandTimeout = 2000
                    .CommandText = Str_Where_Report_Detail
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", PublicVariables.CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                End With
                DA_Report_Detail.SelectCommand = CMD_Report_Detail
                DA_Report_Detail.Fill(DS_Report_Detail)
            Catch ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(ex))
                ' The rethrow passes the SQL error to the caller after it has been shown.
                Throw
            Finally
                CMD_Report_Detail.Dispose()
                DA_Report_Detail.Dispose()
                If CN_Report_Detail.State = ConnectionState.Open Then CN_Report_Detail.Close()
            End Try
            ' This line is reached only when Fill succeeded, so the result table exists.
            Return DS_Report_Detail.Tables(0)
        End Function
#End Region

#Region "Taraz_ExpenseCenter"

        ''' <summary>
        ''' Rolls expense-center figures up to the ancestor at RowLevel_ through
        ''' AC_ExpenseCenterPath and returns one row per ancestor with RowLevel_ echoed as RowLevel.
        ''' AC_ExpenseCenter_ID_ filters ancestors by their AC_ExpenseCenter_ID column, with -1 for
        ''' all. Arguments run dates, document numbers, SearchDocs_, RowLevel_, ID, then Where_,
        ''' unlike Taraz_Project.
        ''' </summary>
        Public Function Taraz_ExpenseCenter(ByVal FDate_1_ As String, ByVal FDate_2_ As String, ByVal DocNo_1_ As Long, ByVal DocNo_2_ As Long, ByVal SearchDocs_ As Enums.SearchDocs, ByVal RowLevel_ As Integer, ByVal AC_ExpenseCenter_ID_ As Long, ByVal Where_ As String) As DataTable
            Dim DS_Report_Detail As New DataSet
            Dim DA_Report_Detail As New SqlDataAdapter
            Dim CN_Report_Detail As New SqlConnection(PublicVariables.CnString)
            Dim CMD_Report_Detail As New SqlCommand
            Try

                Dim Q1_Report_Detail, Str_Where_Report_Detail As String
                Q1_Report_Detail = ""
                Q1_Report_Detail &= "SELECT V1.RowID" & vbCrLf
                Q1_Report_Detail &= ",EC.FullRowCode AS AC_ExpenseCenter_ID_C" & vbCrLf
                Q1_Report_Detail &= ",EC.FullRowName AS AC_ExpenseCenter_ID_N" & vbCrLf
                Q1_Report_Detail &= ",@RowLevel AS RowLevel " & vbCrLf
                Q1_Report_Detail &= ",SUM(V1.SumBed) AS SumBed" & vbCrLf
                Q1_Report_Detail &= ",SUM(V1.SumBes) AS SumBes" & vbCrLf
                ' Clamping follows the sum across both branches, so descendants with opposite nets
                ' offset under their shared ancestor before a side is chosen.
                Q1_Report_Detail &= ",CASE WHEN SUM(V1.MonBed) > 0 THEN SUM(V1.MonBed) ELSE 0 END AS MonBed" & vbCrLf
                Q1_Report_Detail &= ",CASE WHEN SUM(V1.MonBes) > 0 THEN SUM(V1.MonBes) ELSE 0 END AS MonBes" & vbCrLf
                Q1_Report_Detail &= "FROM" & vbCrLf
                Q1_Report_Detail &= "(" & vbCrLf
                Q1_Report_Detail &= "SELECT EC.RowID" & vbCrLf
                Q1_Report_Detail &= ",0 AS SumBed" & vbCrLf
                Q1_Report_Detail &= ",0 AS SumBes" & vbCrLf
                Q1_Report_Detail &= ",SUM(A.BedTot) - SUM(A.BesTot) AS MonBed" & vbCrLf
                Q1_Report_Detail &= ",SUM(A.BesTot) - SUM(A.BedTot) AS MonBes" & vbCrLf
                Q1_Report_Detail &= "FROM AC_DocD A" & vbCrLf
                ' Each line's center is mapped to its ancestor at @RowLevel; lines without a
                ' center, or without a path row at that level, are dropped by the INNER JOIN.
                Q1_Report_Detail &= "INNER JOIN AC_ExpenseCenterPath ECP ON A.AC_ExpenseCenter_ID = ECP.AC_ExpenseCenter_ID AND ECP.RowLevel = @RowLevel" & vbCrLf
                Q1_Report_Detail &= "INNER JOIN AC_ExpenseCenter EC ON ECP.AC_ExpenseCenter_ID_RowLevel = EC.RowID" & vbCrLf
                Q1_Report_Detail &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
                Q1_Report_Detail &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Q1_Report_Detail &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                ' The -1 sentinel disables this filter; any other value must equal the ancestor
                ' row's AC_ExpenseCenter_ID column.
                Q1_Report_Detail &= "AND ((EC.AC_ExpenseCenter_ID = @AC_ExpenseCenter_ID) OR (@AC_ExpenseCenter_ID = -1))" & vbCrLf

                Select Case SearchDocs_
                    Case Enums.SearchDocs.Empty
                    Case Enums.SearchDocs.AllDate
                        ' Upper bound only, so this net branch includes lines from earlier in the
                        ' year.
                        Q1_Report_Detail &= "AND (DH.FDate <= @FDate_2)" & vbCrLf

                    Case Enums.SearchDocs.AllNumber
                        Q1_Report_Detail &= "AND (DH.DocNo <= @DocNo_2)" & vbCrLf

                End Select

                Q1_Report_Detail &= "GROUP BY EC.RowID" & vbCrLf
                ' The range branch below supplies totals with zero nets, and the outer SUM per
                ' RowID merges it with the net branch above.
                Q1_Report_Detail &= "UNION ALL" & vbCrLf
                Q1_Report_Detail &= "SELECT EC.RowID" & vbCrLf
                Q1_Report_Detail &= ",SUM(A.BedTot) AS SumBed" & vbCrLf
                Q1_Report_Detail &= ",SUM(A.BesTot) AS SumBes" & vbCrLf
                Q1_Report_Detail &= ",0 AS MonBed" & vbCrLf
                Q1_Report_Detail &= ",0 AS MonBes" & vbCrLf
                Q1_Report_Detail &= "FROM AC_DocD A" & vbCrLf
                Q1_Report_Detail &= "INNER JOIN AC_ExpenseCenterPath ECP ON A.AC_ExpenseCenter_ID = ECP.AC_ExpenseCenter_ID AND ECP.RowLevel = @RowLevel" & vbCrLf
                Q1_Report_Detail &= "INNER JOIN AC_ExpenseCenter EC ON ECP.AC_ExpenseCenter_ID_RowLevel = EC.RowID" & vbCrLf
                Q1_Report_Detail &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
                Q1_Report_Detail &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Q1_Report_Detail &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                Q1_Report_Detail &= "AND ((EC.AC_ExpenseCenter_ID = @AC_ExpenseCenter_ID) OR (@AC_ExpenseCenter_ID = -1))" & vbCrLf

                Select Case SearchDocs_
                    Case Enums.SearchDocs.Empty
                    Case Enums.SearchDocs.AllDate
                        ' Both bounds apply in the range branch.
                        Q1_Report_Detail &= "AND (DH.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf

                    Case Enums.SearchDocs.AllNumber
                        Q1_Report_Detail &= "AND (DH.DocNo BETWEEN @DocNo_1 AND @DocNo_2)" & vbCrLf

                End Select

                Q1_Report_Detail &= "GROUP BY EC.RowID" & vbCrLf
                Q1_Report_Detail &= ")V1" & vbCrLf
                ' The rejoin adds the ancestor's code and name, grouped together with RowID.
                Q1_Report_Detail &= "INNER JOIN AC_ExpenseCenter EC ON V1.RowID = EC.RowID" & vbCrLf
                Q1_Report_Detail &= "GROUP BY V1.RowID ,EC.FullRowCode ,EC.FullRowName" & vbCrLf
                Q1_Report_Detail &= "" & vbCrLf
                Q1_Report_Detail &= "" & vbCrLf
                Str_Where_Report_Detail = ""

                Str_Where_Report_Detail &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Str_Where_Report_Detail &= "SELECT * FROM " & vbCrLf
                Str_Where_Report_Detail &= "(" & Q1_Report_Detail & ")Q" & vbCrLf
                Str_Where_Report_Detail &= "WHERE (1=1) " & vbCrLf
                Str_Where_Report_Detail &= Where_ & vbCrLf
                Str_Where_Report_Detail &= "" & vbCrLf

                CN_Report_Detail.Open()
                With CMD_Report_Detail
                    .Connection = CN_Report_Detail
                    .CommandType = CommandType.Text
                    .CommandTimeout = 2000
                    .CommandText = Str_Where_Report_Detail
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", PublicVariables.CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    ' @RowLevel drives both path joins and is echoed in the output.
                    .Parameters.AddWithValue("@RowLevel", RowLevel_)
                    .Parameters.AddWithValue("@AC_ExpenseCenter_ID", AC_ExpenseCenter_ID_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                End With
                DA_Report_Detail.SelectCommand = CMD_Report_Detail
                DA_Report_Detail.Fill(DS_Report_Detail)
            Catch ex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(ex))
                ' After being shown, the exception is rethrown to the caller.
                Throw
            Finally
                CMD_Report_Detail.Dispose()
                DA_Report_Detail.Dispose()
                If CN_Report_Detail.State = ConnectionState.Open Then CN_Report_Detail.Close()
            End Try
            Return DS_Report_Detail.Tables(0)
        End Function
#End Region

    End Class

End Namespace
