' Builds three SQL Server reports that break down the turnover of one account subtree by a second
' dimension: project, expense center, or the AC_AccountFloat row of each document line. Each
' method assembles one text batch in three stages. First it copies the matching account-tree rows,
' and for projects and expense centers the company's rows of that table, into temporary tables.
' Next it aggregates AC_DocD lines joined to AC_DocH. Finally it wraps that aggregate in an outer
' SELECT to which the caller's Where_ text is appended. Company and financial year always come
' from PublicVariables, so both must be set before any call.
Imports ERP_Common
Imports WelmeviaLibrary
Imports System.Data
Imports System.Data.SqlClient
Namespace Accounting
    Partial Public Class AC_Reports

#Region "گردش پروژه در یک حساب"

        ''' <summary>
        ''' Returns one row per pair of account FullRowCode and project FullRowCode under the
        ''' subtree whose code is AC_AccountTree_ID_C_. SumBed and SumBes total BedTot and BesTot
        ''' over the lines inside the range SearchDocs_ picks. MonBed and MonBes hold the net of all
        ''' lines from the start of the financial year up to the range's upper end, with the
        ''' negative side cut to zero. FDate_1_ and FDate_2_ matter only in the تاریخ mode, and
        ''' DocNo_1_ and DocNo_2_ only in the شماره_سند mode.
        ''' </summary>
        Public Function GardeshProjectInOneAccountTree( _
             ByVal FDate_1_ As String _
            , ByVal FDate_2_ As String _
            , ByVal DocNo_1_ As Long _
            , ByVal DocNo_2_ As Long _
            , ByVal SearchDocs_ As ERP_Common.Enums.SearchDocs _
            , ByVal AC_AccountTree_ID_C_ As String _
            , ByVal Where_ As String _
            ) As Data.DataTable

            Dim Q_String As String

            Dim Dataset_ As New Data.DataSet
            Dim DataAdapter_ As New SqlClient.SqlDataAdapter
            Dim Conn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim Command_ As New SqlClient.SqlCommand

            Try
                ' StrX is the setup part of the batch: temporary copies of the rows the final
                ' joins need, so the main query sees only rows of the current company, and for
                ' accounts only rows of the current year.
                Dim StrX As String = ""
                StrX &= "SELECT A.* " & vbCrLf
                StrX &= "INTO #AC_AccountTree" & vbCrLf
                StrX &= "FROM AC_AccountTree A" & vbCrLf
                ' The self-join on RowID pairs each row with itself; filters read alias AT while
                ' the copied columns come from A, so the copy is unchanged.
                StrX &= "INNER JOIN AC_AccountTree AT ON A.RowID = AT.RowID" & vbCrLf
                StrX &= "WHERE (AT.GN_Company_ID = @GN_Company_ID) " & vbCrLf
                StrX &= "AND (AT.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                ' Appending '-' to both sides makes the match stop at a segment boundary. With
                ' @AC_AccountTree_ID_C = '11-02', code '11-02' becomes '11-02-' and '11-02-07'
                ' becomes '11-02-07-', and both match '11-02-%'. Code '11-021' becomes '11-021-'
                ' and fails. The subtree therefore holds the chosen account and all its
                ' descendants.
                StrX &= "AND ((A.FullRowCode + '-') LIKE N'' + (@AC_AccountTree_ID_C + '-') + '%' )" & vbCrLf
                StrX &= ";" & vbCrLf

                ' Projects are limited only by company, not by financial year.
                StrX &= "SELECT A.* " & vbCrLf
                StrX &= "INTO #AC_Project" & vbCrLf
                StrX &= "FROM AC_Project A" & vbCrLf
                StrX &= "INNER JOIN AC_Project P ON A.RowID = P.RowID" & vbCrLf
                StrX &= "WHERE (P.GN_Company_ID = @GN_Company_ID )" & vbCrLf
                StrX &= ";" & vbCrLf

                StrX &= "" & vbCrLf
                StrX &= "" & vbCrLf

                ' Str_Q1 nests three levels. The union V1 groups document lines by account and
                ' project RowID. V2 regroups them by the codes and names of the joined rows. The
                ' outer SELECT clamps the balance columns.
                Dim Str_Q1 As String = ""
                Str_Q1 &= "SELECT" & vbCrLf
                Str_Q1 &= "V2.AC_AccountTree_ID_C" & vbCrLf
                Str_Q1 &= ",V2.AC_AccountTree_ID_N" & vbCrLf
                Str_Q1 &= ",V2.AC_Project_ID_C" & vbCrLf
                Str_Q1 &= ",V2.AC_Project_ID_N" & vbCrLf
                Str_Q1 &= ",V2.SumBed" & vbCrLf
                Str_Q1 &= ",V2.SumBes" & vbCrLf
                ' MonBed and MonBes carry opposite signs of the same net, so after this clamp at
                ' most one is nonzero. If BedTot totals 500 and BesTot 300, MonBed is 200, and
                ' MonBes is -200, which becomes 0.
                Str_Q1 &= ",CASE WHEN V2.MonBed > 0 THEN V2.MonBed ELSE 0 END AS MonBed" & vbCrLf
                Str_Q1 &= ",CASE WHEN V2.MonBes > 0 THEN V2.MonBes ELSE 0 END AS MonBes" & vbCrLf
                Str_Q1 &= "FROM" & vbCrLf
                Str_Q1 &= "(" & vbCrLf
                Str_Q1 &= "SELECT" & vbCrLf
                Str_Q1 &= "ATV.FullRowCode AS AC_AccountTree_ID_C" & vbCrLf
                Str_Q1 &= ",ATV.FullRowName AS AC_AccountTree_ID_N" & vbCrLf
                Str_Q1 &= ",PV.FullRowCode AS AC_Project_ID_C" & vbCrLf
                Str_Q1 &= ",PV.FullRowName AS AC_Project_ID_N" & vbCrLf
                ' This SUM merges the two V1 branches of each pair. It also merges different
                ' RowIDs that share the same code and name.
                Str_Q1 &= ",SUM(V1.SumBed) AS SumBed" & vbCrLf
                Str_Q1 &= ",SUM(V1.SumBes) AS SumBes" & vbCrLf
                Str_Q1 &= ",SUM(V1.MonBed) AS MonBed" & vbCrLf
                Str_Q1 &= ",SUM(V1.MonBes) AS MonBes" & vbCrLf
                Str_Q1 &= "FROM" & vbCrLf
                Str_Q1 &= "(" & vbCrLf

                ' First branch: turnover inside the range. Its zero MonBed and MonBes keep it out
                ' of the balance columns.
                Str_Q1 &= "SELECT" & vbCrLf
                Str_Q1 &= "A.AC_AccountTree_ID" & vbCrLf
                Str_Q1 &= ",A.AC_Project_ID" & vbCrLf
                Str_Q1 &= ",SUM(A.BedTot) AS SumBed" & vbCrLf
                Str_Q1 &= ",SUM(A.BesTot) AS SumBes" & vbCrLf
                Str_Q1 &= ",0 AS MonBed" & vbCrLf
                Str_Q1 &= ",0 AS MonBes" & vbCrLf
                Str_Q1 &= "FROM AC_DocD A" & vbCrLf
                Str_Q1 &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
                Str_Q1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_Q1 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                ' The همه case adds no condition, so the first branch covers every line of the
                ' year. Any other value outside the three cases also adds nothing.
                Select Case SearchDocs_
                    Case ERP_Common.Enums.SearchDocs.همه
                    Case ERP_Common.Enums.SearchDocs.تاریخ
                        ' BETWEEN includes both bounds.
                        Str_Q1 &= "AND (DH.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
                    Case ERP_Common.Enums.SearchDocs.شماره_سند
                        Str_Q1 &= "AND (DH.DocNo BETWEEN @DocNo_1 AND @DocNo_2)" & vbCrLf
                End Select

                Str_Q1 &= "GROUP BY A.AC_AccountTree_ID,A.AC_Project_ID " & vbCrLf

                ' UNION ALL stacks both branches without removing duplicates; V2's SUM then
                ' combines them per pair.
                Str_Q1 &= "UNION ALL" & vbCrLf

                ' Second branch: the net of every line of the year up to the range's upper bound,
                ' with no lower bound, which gives the balance at the end of the range. Its zero
                ' SumBed and SumBes keep it out of the turnover columns.
                Str_Q1 &= "SELECT" & vbCrLf
                Str_Q1 &= "A.AC_AccountTree_ID" & vbCrLf
                Str_Q1 &= ",A.AC_Project_ID" & vbCrLf
                Str_Q1 &= ",0 AS SumBed" & vbCrLf
                Str_Q1 &= ",0 AS SumBes" & vbCrLf
                Str_Q1 &= ",SUM(A.BedTot) - SUM(A.BesTot) AS MonBed" & vbCrLf
                Str_Q1 &= ",SUM(A.BesTot) - SUM(A.BedTot) AS MonBes" & vbCrLf
                Str_Q1 &= "FROM AC_DocD A" & vbCrLf
                Str_Q1 &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
                Str_Q1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_Q1 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                Select Case SearchDocs_
                    Case ERP_Common.Enums.SearchDocs.همه
                    Case ERP_Common.Enums.SearchDocs.تاریخ
                        ' Only the upper date bounds this branch. In the همه mode both branches
                        ' read the whole year, so the net equals SumBed minus SumBes.
                        Str_Q1 &= "AND (DH.FDate <= @FDate_2)" & vbCrLf
                    Case ERP_Common.Enums.SearchDocs.شماره_سند
                        Str_Q1 &= "AND (DH.DocNo <= @DocNo_2)" & vbCrLf
                End Select

                Str_Q1 &= "GROUP BY A.AC_AccountTree_ID,A.AC_Project_ID " & vbCrLf

                Str_Q1 &= ")V1" & vbCrLf

                ' The inner joins keep only accounts in the subtree and the company's projects.
                ' Lines whose AC_Project_ID is NULL or has no row in #AC_Project drop out of the
                ' report.
                Str_Q1 &= "INNER JOIN #AC_AccountTree ATV ON V1.AC_AccountTree_ID = ATV.RowID" & vbCrLf
                Str_Q1 &= "INNER JOIN #AC_Project PV ON V1.AC_Project_ID = PV.RowID" & vbCrLf

                ' The grouping uses codes and names rather than RowIDs, so the output carries no
                ' IDs.
                Str_Q1 &= "GROUP BY " & vbCrLf
                Str_Q1 &= "ATV.FullRowCode,ATV.FullRowName " & vbCrLf
                Str_Q1 &= ",PV.FullRowCode ,PV.FullRowName " & vbCrLf
                Str_Q1 &= ")V2" & vbCrLf
                Str_Q1 &= "" & vbCrLf
                Str_Q1 &= "" & vbCrLf

                Q_String = ""
                ' READ UNCOMMITTED lets the report read without waiting on locks from open
                ' transactions, so uncommitted rows can appear in the totals.
                Q_String &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Q_String &= StrX & vbCrLf
                Q_String &= "SELECT * FROM " & vbCrLf
                ' The temp tables and the final SELECT run in one batch, so the tables created by
                ' StrX are visible here.
                Q_String &= "(" & Str_Q1 & ")Q" & vbCrLf
                ' WHERE (1=1) lets Where_ be appended as it is. Where_ must be empty or start with
                ' AND or OR, and it can refer only to Q's eight output columns.
                Q_String &= "WHERE (1=1) " & vbCrLf
                Q_String &= Where_ & vbCrLf
                Q_String &= "" & vbCrLf

                Conn_.Open()

                With Command_
                    .Connection = Conn_
                    .CommandType = CommandType.Text
                    ' CommandTimeout is in seconds.
                    .CommandTimeout = 2000
                    .CommandText = Q_String

                    ' All seven parameters are bound on every call. The date and number pairs are
                    ' referenced only in the modes that add them; the unused ones cause no error.
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", PublicVariables.CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@AC_AccountTree_ID_C", AC_AccountTree_ID_C_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)

                End With

                DataAdapter_.SelectCommand = Command_
                ' Fill collects only result sets. The SELECT INTO statements return none, so the
                ' final SELECT becomes Tables(0).
                DataAdapter_.Fill(Dataset_)

            Catch sqlex As SqlException
                ' Only SqlException is caught and shown through Msg. Any other exception still
                ' runs Finally and then reaches the caller.
                Msg.ErrSql(Msg.GetFarsiException(sqlex))
            Finally
                Command_.Dispose()
                DataAdapter_.Dispose()
                ' The check covers the case where Open itself failed and the connection never
                ' opened.
                If Conn_.State = ConnectionState.Open Then Conn_.Close()
            End Try

            ' After a caught SQL error Dataset_ has no tables, so the caller gets an empty,
            ' column-less table instead of Nothing.
            If Dataset_.Tables.Count = 0 Then Return New Data.DataTable
            Return Dataset_.Tables(0)
        End Function

#End Region

#Region "گردش مرکز هزینه در یک حساب"

        ''' <summary>
        ''' Same report as GardeshProjectInOneAccountTree, with AC_ExpenseCenter and its FullRowCode
        ''' and FullRowName in place of AC_Project. Parameters, modes and output shape match, apart
        ''' from the two expense-center columns.
        ''' </summary>
        Public Function GardeshExpenseCenterInOneAccountTree( _
             ByVal FDate_1_ As String _
            , ByVal FDate_2_ As String _
            , ByVal DocNo_1_ As Long _
            , ByVal DocNo_2_ As Long _
            , ByVal SearchDocs_ As ERP_Common.Enums.SearchDocs _
            , ByVal AC_AccountTree_ID_C_ As String _
            , ByVal Where_ As String _
            ) As Data.DataTable

            Dim Q_String As String

            Dim Dataset_ As New Data.DataSet
            Dim DataAdapter_ As New SqlClient.SqlDataAdapter
            Dim Conn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim Command_ As New SqlClient.SqlCommand

            Try
                ' The account copy matches the one in the project report, including the '-'
                ' boundary rule for the subtree code.
                Dim StrX As String = ""
                StrX &= "SELECT A.* " & vbCrLf
                StrX &= "INTO #AC_AccountTree" & vbCrLf
                StrX &= "FROM AC_AccountTree A" & vbCrLf
                StrX &= "INNER JOIN AC_AccountTree AT ON A.RowID = AT.RowID" & vbCrLf
                StrX &= "WHERE (AT.GN_Company_ID = @GN_Company_ID) " & vbCrLf
                StrX &= "AND (AT.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                StrX &= "AND ((A.FullRowCode + '-') LIKE N'' + (@AC_AccountTree_ID_C + '-') + '%' )" & vbCrLf
                StrX &= ";" & vbCrLf

                StrX &= "SELECT A.* " & vbCrLf
                ' #AC_ExpenseCenter holds the company's expense centers regardless of year. The
                ' final join uses it to drop lines whose center is missing or belongs elsewhere.
                StrX &= "INTO #AC_ExpenseCenter" & vbCrLf
                StrX &= "FROM AC_ExpenseCenter A" & vbCrLf
                StrX &= "INNER JOIN AC_ExpenseCenter EC ON A.RowID = EC.RowID" & vbCrLf
                StrX &= "WHERE (EC.GN_Company_ID = @GN_Company_ID )" & vbCrLf
                StrX &= ";" & vbCrLf

                StrX &= "" & vbCrLf
                StrX &= "" & vbCrLf

                Dim Str_Q1 As String = ""
                Str_Q1 &= "SELECT" & vbCrLf
                Str_Q1 &= "V2.AC_AccountTree_ID_C" & vbCrLf
                Str_Q1 &= ",V2.AC_AccountTree_ID_N" & vbCrLf
                Str_Q1 &= ",V2.AC_ExpenseCenter_ID_C" & vbCrLf
                Str_Q1 &= ",V2.AC_ExpenseCenter_ID_N" & vbCrLf
                Str_Q1 &= ",V2.SumBed" & vbCrLf
                Str_Q1 &= ",V2.SumBes" & vbCrLf
                ' Clamped as in the project report: the net lands on exactly one side, or on
                ' neither when it is zero.
                Str_Q1 &= ",CASE WHEN V2.MonBed > 0 THEN V2.MonBed ELSE 0 END AS MonBed" & vbCrLf
                Str_Q1 &= ",CASE WHEN V2.MonBes > 0 THEN V2.MonBes ELSE 0 END AS MonBes" & vbCrLf
                Str_Q1 &= "FROM" & vbCrLf
                Str_Q1 &= "(" & vbCrLf
                Str_Q1 &= "SELECT" & vbCrLf
                Str_Q1 &= "ATV.FullRowCode AS AC_AccountTree_ID_C" & vbCrLf
                Str_Q1 &= ",ATV.FullRowName AS AC_AccountTree_ID_N" & vbCrLf
                Str_Q1 &= ",ECV.FullRowCode AS AC_ExpenseCenter_ID_C" & vbCrLf
                Str_Q1 &= ",ECV.FullRowName AS AC_ExpenseCenter_ID_N" & vbCrLf
                Str_Q1 &= ",SUM(V1.SumBed) AS SumBed" & vbCrLf
                Str_Q1 &= ",SUM(V1.SumBes) AS SumBes" & vbCrLf
                Str_Q1 &= ",SUM(V1.MonBed) AS MonBed" & vbCrLf
                Str_Q1 &= ",SUM(V1.MonBes) AS MonBes" & vbCrLf
                Str_Q1 &= "FROM" & vbCrLf
                Str_Q1 &= "(" & vbCrLf

                Str_Q1 &= "SELECT" & vbCrLf
                Str_Q1 &= "A.AC_AccountTree_ID" & vbCrLf
                Str_Q1 &= ",A.AC_ExpenseCenter_ID" & vbCrLf
                ' Range turnover per account and expense center; BedTot and BesTot are summed
                ' separately.
                Str_Q1 &= ",SUM(A.BedTot) AS SumBed" & vbCrLf
                Str_Q1 &= ",SUM(A.BesTot) AS SumBes" & vbCrLf
                Str_Q1 &= ",0 AS MonBed" & vbCrLf
                Str_Q1 &= ",0 AS MonBes" & vbCrLf
                Str_Q1 &= "FROM AC_DocD A" & vbCrLf
                Str_Q1 &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
                Str_Q1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_Q1 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                Select Case SearchDocs_
                    Case ERP_Common.Enums.SearchDocs.همه
                    Case ERP_Common.Enums.SearchDocs.تاریخ
                        ' In the تاریخ mode the turnover branch uses both dates, and the balance
                        ' branch below uses only the upper one.
                        Str_Q1 &= "AND (DH.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
                    Case ERP_Common.Enums.SearchDocs.شماره_سند
                        Str_Q1 &= "AND (DH.DocNo BETWEEN @DocNo_1 AND @DocNo_2)" & vbCrLf
                End Select

                Str_Q1 &= "GROUP BY A.AC_AccountTree_ID,A.AC_ExpenseCenter_ID " & vbCrLf

                Str_Q1 &= "UNION ALL" & vbCrLf

                Str_Q1 &= "SELECT" & vbCrLf
                Str_Q1 &= "A.AC_AccountTree_ID" & vbCrLf
                Str_Q1 &= ",A.AC_ExpenseCenter_ID" & vbCrLf
                Str_Q1 &= ",0 AS SumBed" & vbCrLf
                Str_Q1 &= ",0 AS SumBes" & vbCrLf
                ' The balance branch takes the net both ways, so V2 can sum each sign and the
                ' outer SELECT can clamp.
                Str_Q1 &= ",SUM(A.BedTot) - SUM(A.BesTot) AS MonBed" & vbCrLf
                Str_Q1 &= ",SUM(A.BesTot) - SUM(A.BedTot) AS MonBes" & vbCrLf
                Str_Q1 &= "FROM AC_DocD A" & vbCrLf
                Str_Q1 &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
                Str_Q1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_Q1 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                Select Case SearchDocs_
                    Case ERP_Common.Enums.SearchDocs.همه
                    Case ERP_Common.Enums.SearchDocs.تاریخ
                        Str_Q1 &= "AND (DH.FDate <= @FDate_2)" & vbCrLf
                    Case ERP_Common.Enums.SearchDocs.شماره_سند
                        Str_Q1 &= "AND (DH.DocNo <= @DocNo_2)" & vbCrLf
                End Select

                Str_Q1 &= "GROUP BY A.AC_AccountTree_ID,A.AC_ExpenseCenter_ID " & vbCrLf

                Str_Q1 &= ")V1" & vbCrLf

                Str_Q1 &= "INNER JOIN #AC_AccountTree ATV ON V1.AC_AccountTree_ID = ATV.RowID" & vbCrLf
                ' Lines with a NULL AC_ExpenseCenter_ID find no match here and are left out.
                Str_Q1 &= "INNER JOIN #AC_ExpenseCenter ECV ON V1.AC_ExpenseCenter_ID = ECV.RowID" & vbCrLf

                Str_Q1 &= "GROUP BY " & vbCrLf
                Str_Q1 &= "ATV.FullRowCode,ATV.FullRowName " & vbCrLf
                Str_Q1 &= ",ECV.FullRowCode ,ECV.FullRowName " & vbCrLf
                Str_Q1 &= ")V2" & vbCrLf
                Str_Q1 &= "" & vbCrLf
                Str_Q1 &= "" & vbCrLf

                Q_String = ""
                Q_String &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Q_String &= StrX & vbCrLf
                Q_String &= "SELECT * FROM " & vbCrLf
                Q_String &= "(" & Str_Q1 & ")Q" & vbCrLf
                Q_String &= "WHERE (1=1) " & vbCrLf
                ' Where_ is appended to the batch after the parameters are in place; it filters
                ' the finished rows, not the document lines.
                Q_String &= Where_ & vbCrLf
                Q_String &= "" & vbCrLf

                Conn_.Open()

                With Command_
                    .Connection = Conn_
                    .CommandType = CommandType.Text
                    .CommandTimeout = 2000
                    .CommandText = Q_String

                    .Parameters.AddWithValue("@AC_FinancialYear_ID", PublicVariables.CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@AC_AccountTree_ID_C", AC_AccountTree_ID_C_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)

                End With

                DataAdapter_.SelectCommand = Command_
                ' The adapter runs the whole batch on the connection already opened above.
                DataAdapter_.Fill(Dataset_)

            Catch sqlex As SqlException
                Msg.ErrSql(Msg.GetFarsiException(sqlex))
            Finally
                Command_.Dispose()
                DataAdapter_.Dispose()
                If Conn_.State = ConnectionState.Open Then Conn_.Close()
            End Try

            ' A failed query yields an empty table, so callers cannot tell it apart from a query
            ' that found no rows.
            If Dataset_.Tables.Count = 0 Then Return New Data.DataTable
            Return Dataset_.Tables(0)
        End Function

#End Region

#Region "گردش تفصیلی در یک حساب"

        ''' <summary>
        ''' Same report keyed by AC_AccountFloat. Unlike the other two methods it creates no
        ''' temporary copy of the second table and joins AC_AccountFloat directly, using its RowCode
        ''' and RowName.
        ''' </summary>
        Public Function GardeshAccountFloatInOneAccountTree( _
             ByVal FDate_1_ As String _
            , ByVal FDate_2_ As String _
            , ByVal DocNo_1_ As Long _
            , ByVal DocNo_2_ As Long _
            , ByVal SearchDocs_ As ERP_Common.Enums.SearchDocs _
            , ByVal AC_AccountTree_ID_C_ As String _
            , ByVal Where_ As String _
            ) As Data.DataTable

            Dim Q_String As String

            Dim Dataset_ As New Data.DataSet
            Dim DataAdapter_ As New SqlClient.SqlDataAdapter
            Dim Conn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim Command_ As New SqlClient.SqlCommand

            Try
                Dim StrX As String = ""
                ' Only the account subtree is copied here; the AC_AccountFloat rows are read from
                ' the base table in the final join.
                StrX &= "SELECT A.* " & vbCrLf
                StrX &= "INTO #AC_AccountTree" & vbCrLf
                StrX &= "FROM AC_AccountTree A" & vbCrLf
                StrX &= "INNER JOIN AC_AccountTree AT ON A.RowID = AT.RowID" & vbCrLf
                StrX &= "WHERE (AT.GN_Company_ID = @GN_Company_ID) " & vbCrLf
                StrX &= "AND (AT.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                StrX &= "AND ((A.FullRowCode + '-') LIKE N'' + (@AC_AccountTree_ID_C + '-') + '%' )" & vbCrLf
                StrX &= ";" & vbCrLf

                StrX &= "" & vbCrLf
                StrX &= "" & vbCrLf

                Dim Str_Q1 As String = ""
                Str_Q1 &= "SELECT" & vbCrLf
                Str_Q1 &= "V2.AC_AccountTree_ID_C" & vbCrLf
                Str_Q1 &= ",V2.AC_AccountTree_ID_N" & vbCrLf
                Str_Q1 &= ",V2.AC_AccountFloat_ID_C" & vbCrLf
                Str_Q1 &= ",V2.AC_AccountFloat_ID_N" & vbCrLf
                Str_Q1 &= ",V2.SumBed" & vbCrLf
                Str_Q1 &= ",V2.SumBes" & vbCrLf
                ' One-sided clamp of the net balance, as in the other two reports.
                Str_Q1 &= ",CASE WHEN V2.MonBed > 0 THEN V2.MonBed ELSE 0 END AS MonBed" & vbCrLf
                Str_Q1 &= ",CASE WHEN V2.MonBes > 0 THEN V2.MonBes ELSE 0 END AS MonBes" & vbCrLf
                Str_Q1 &= "FROM" & vbCrLf
                Str_Q1 &= "(" & vbCrLf
                Str_Q1 &= "SELECT" & vbCrLf
                Str_Q1 &= "ATV.FullRowCode AS AC_AccountTree_ID_C" & vbCrLf
                Str_Q1 &= ",ATV.FullRowName AS AC_AccountTree_ID_N" & vbCrLf
                ' RowCode and RowName are used as stored, so rows group by these values rather
                ' than by a full path.
                Str_Q1 &= ",AF.RowCode AS AC_AccountFloat_ID_C" & vbCrLf
                Str_Q1 &= ",AF.RowName AS AC_AccountFloat_ID_N" & vbCrLf
                Str_Q1 &= ",SUM(V1.SumBed) AS SumBed" & vbCrLf
                Str_Q1 &= ",SUM(V1.SumBes) AS SumBes" & vbCrLf
                Str_Q1 &= ",SUM(V1.MonBed) AS MonBed" & vbCrLf
                Str_Q1 &= ",SUM(V1.MonBes) AS MonBes" & vbCrLf
                Str_Q1 &= "FROM" & vbCrLf
                Str_Q1 &= "(" & vbCrLf

                Str_Q1 &= "SELECT" & vbCrLf
                Str_Q1 &= "A.AC_AccountTree_ID" & vbCrLf
                Str_Q1 &= ",A.AC_AccountFloat_ID" & vbCrLf
                ' Range turnover per account and AC_AccountFloat_ID.
                Str_Q1 &= ",SUM(A.BedTot) AS SumBed" & vbCrLf
                Str_Q1 &= ",SUM(A.BesTot) AS SumBes" & vbCrLf
                Str_Q1 &= ",0 AS MonBed" & vbCrLf
                Str_Q1 &= ",0 AS MonBes" & vbCrLf
                Str_Q1 &= "FROM AC_DocD A" & vbCrLf
                Str_Q1 &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
                Str_Q1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_Q1 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                Select Case SearchDocs_
                    Case ERP_Common.Enums.SearchDocs.همه
                    Case ERP_Common.Enums.SearchDocs.تاریخ
                        ' The document-number mode compares DH.DocNo with the Long parameters,
                        ' inclusive at both ends.
                        Str_Q1 &= "AND (DH.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
                    Case ERP_Common.Enums.SearchDocs.شماره_سند
                        Str_Q1 &= "AND (DH.DocNo BETWEEN @DocNo_1 AND @DocNo_2)" & vbCrLf
                End Select

                Str_Q1 &= "GROUP BY A.AC_AccountTree_ID,A.AC_AccountFloat_ID " & vbCrLf

                Str_Q1 &= "UNION ALL" & vbCrLf

                Str_Q1 &= "SELECT" & vbCrLf
                Str_Q1 &= "A.AC_AccountTree_ID" & vbCrLf
                Str_Q1 &= ",A.AC_AccountFloat_ID" & vbCrLf
                Str_Q1 &= ",0 AS SumBed" & vbCrLf
                Str_Q1 &= ",0 AS SumBes" & vbCrLf
                ' The net runs from the start of the year to the upper bound of the range,
                ' whatever the lower bound is.
                Str_Q1 &= ",SUM(A.BedTot) - SUM(A.BesTot) AS MonBed" & vbCrLf
                Str_Q1 &= ",SUM(A.BesTot) - SUM(A.BedTot) AS MonBes" & vbCrLf
                Str_Q1 &= "FROM AC_DocD A" & vbCrLf
                Str_Q1 &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
                Str_Q1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_Q1 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                Select Case SearchDocs_
                    Case ERP_Common.Enums.SearchDocs.همه
                    Case ERP_Common.Enums.SearchDocs.تاریخ
                        Str_Q1 &= "AND (DH.FDate <= @FDate_2)" & vbCrLf
                    Case ERP_Common.Enums.SearchDocs.شماره_سند
                        ' Only @DocNo_2 bounds the balance branch in this mode.
                        Str_Q1 &= "AND (DH.DocNo <= @DocNo_2)" & vbCrLf
                End Select

                Str_Q1 &= "GROUP BY A.AC_AccountTree_ID,A.AC_AccountFloat_ID " & vbCrLf

                Str_Q1 &= ")V1" & vbCrLf

                Str_Q1 &= "INNER JOIN #AC_AccountTree ATV ON V1.AC_AccountTree_ID = ATV.RowID" & vbCrLf
                ' AC_AccountFloat has no company condition; only the document-line filters tie the
                ' rows to the current company. Lines with no matching AC_AccountFloat row drop
                ' out.
                Str_Q1 &= "INNER JOIN AC_AccountFloat AF ON V1.AC_AccountFloat_ID = AF.RowID" & vbCrLf

                Str_Q1 &= "GROUP BY " & vbCrLf
                Str_Q1 &= "ATV.FullRowCode,ATV.FullRowName " & vbCrLf
                Str_Q1 &= ",AF.RowCode ,AF.RowName " & vbCrLf
                Str_Q1 &= ")V2" & vbCrLf
                Str_Q1 &= "" & vbCrLf
                Str_Q1 &= "" & vbCrLf

                Q_String = ""
                Q_String &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Q_String &= StrX & vbCrLf
                Q_String &= "SELECT * FROM " & vbCrLf
                Q_String &= "(" & Str_Q1 & ")Q" & vbCrLf
                Q_String &= "WHERE (1=1) " & vbCrLf
                ' As in the other reports, Where_ must start with AND or OR and may use only Q's
                ' output columns, here the AC_AccountFloat code and name.
                Q_String &= Where_ & vbCrLf
                Q_String &= "" & vbCrLf

                Conn_.Open()

                With Command_
                    .Connection = Conn_
                    .CommandType = CommandType.Text
                    .CommandTimeout = 2000
                    .CommandText = Q_String

                    ' The financial year and company parameters read the shared PublicVariables
                    ' state at call time.
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", PublicVariables.CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@AC_AccountTree_ID_C", AC_AccountTree_ID_C_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)

                End With

                DataAdapter_.SelectCommand = Command_
                ' Tables(0) after this call is the report; the setup statement yields no table.
                DataAdapter_.Fill(Dataset_)

            Catch sqlex As SqlException
                ' The user sees the message from Msg, and the method then continues to the
                ' empty-table return.
                Msg.ErrSql(Msg.GetFarsiException(sqlex))
            Finally
                Command_.Dispose()
                DataAdapter_.Dispose()
                If Conn_.State = ConnectionState.Open Then Conn_.Close()
            End Try

            ' The empty result here has no columns, so code that reads columns by name needs the
            ' query to have succeeded.
            If Dataset_.Tables.Count = 0 Then Return New Data.DataTable
            Return Dataset_.Tables(0)
        End Function

#End Region

    End Class
End Namespace
