' Builds three turnover reports for the current company and financial year. Each report pairs the
' AC_AccountFloat rows whose code matches a pattern with one other dimension: account-tree nodes,
' projects or expense centers. Each public function assembles one T-SQL batch from three strings:
' a temp-table prologue, a nested aggregate query, and an outer wrapper that applies the caller's
' extra filter text. It runs the batch on a fresh connection and returns the first result table.
' The three functions share their shape, parameters and error handling, and differ only in the
' dimension table and the filters on it. The connection string, company and financial year come
' from shared state, not from arguments.
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports System.Data.SqlClient
Imports ERP_Common.SQL
Imports WelmeviaLibrary.Convertor
Imports WelmeviaLibrary
Imports ERP_DatabaseLayer.General.GN_Basic
Namespace Accounting


    Partial Public Class AC_Reports

#Region "Gardesh Haye Hesabhaye 1 Re"
        ''' <summary>
        ''' Returns one row per account-tree node and AC_AccountFloat pair. SumBed and SumBes hold
        ''' the turnover of the selected documents, and MonBed or MonBes holds the net balance up to
        ''' the end of the selection. SearchDocs_ decides which of the date or document-number
        ''' arguments take effect; the unused ones are still sent as parameters but are never
        ''' referenced by the SQL text.
        ''' </summary>
        Public Function GardeshAccountsInOneAccountFloat(ByVal FDate_1_ As String _
                                            , ByVal FDate_2_ As String, ByVal DocNo_1_ As Long _
                                            , ByVal DocNo_2_ As Long, ByVal SearchDocs_ As Enums.SearchDocs _
                                            , ByVal AC_AccountFloat_ID_C_ As String, ByVal Where_ As String) As DataTable

            ' All four ADO.NET objects are created before Try so that Finally can dispose and
            ' close them whatever happens. The DataSet outlives Finally because its first table is
            ' the return value.
            Dim DS As New DataSet
            Dim DA As New SqlDataAdapter
            Dim CN As New SqlConnection(CnString)
            Dim CM As New SqlCommand

            Try
                Dim SQLTemp As String
                Dim SQLQuery As String
                Dim SQLcmd As String

                ' The prologue copies the rows the report may join to into session temp tables,
                ' which the main query later references by # name. These exist only in this
                ' batch's session, so the prologue and the query must go out together in one
                ' CommandText.
                SQLTemp = ""
                SQLTemp &= "SELECT A.* " & vbNewLine
                SQLTemp &= "INTO #AC_AccountFloat" & vbNewLine
                SQLTemp &= "FROM AC_AccountFloat A" & vbNewLine
                SQLTemp &= "WHERE (A.GN_Company_ID = @GN_Company_ID) " & vbNewLine
                ' The code parameter is the LIKE pattern. A value without wildcards matches one
                ' exact RowCode, and a value with % or _ matches every float code of that shape.
                ' Floats outside the pattern never reach #AC_AccountFloat, so their detail rows
                ' fall out at the inner join further down.
                SQLTemp &= "AND (A.RowCode LIKE N'' + @AC_AccountFloat_ID_C + '' )" & vbNewLine
                SQLTemp &= ";" & vbNewLine
                ' Tree nodes are copied only for the current company and financial year, filtered
                ' through the self-join alias AT. Detail rows pointing at a node outside that set
                ' are therefore dropped by the later inner join.
                SQLTemp &= "SELECT A.* " & vbNewLine
                SQLTemp &= "INTO #AC_AccountTree" & vbNewLine
                SQLTemp &= "FROM AC_AccountTree A" & vbNewLine
                SQLTemp &= "INNER JOIN AC_AccountTree AT ON A.RowID = AT.RowID" & vbNewLine
                SQLTemp &= "WHERE (AT.GN_Company_ID = @GN_Company_ID) " & vbNewLine
                SQLTemp &= "AND (AT.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbNewLine
                SQLTemp &= ";" & vbNewLine
                SQLTemp &= "" & vbNewLine
                SQLTemp &= "" & vbNewLine

                ' The main query is three levels deep. V1 unions two grouped scans of AC_DocD, V2
                ' joins them to the temp tables and re-sums per code and name, and the outermost
                ' select clamps the balance columns.
                SQLQuery = ""
                SQLQuery &= "SELECT" & vbNewLine
                SQLQuery &= "V2.AC_AccountFloat_ID_C" & vbNewLine
                SQLQuery &= ",V2.AC_AccountFloat_ID_N" & vbNewLine
                SQLQuery &= ",V2.AC_AccountTree_ID_C" & vbNewLine
                SQLQuery &= ",V2.AC_AccountTree_ID_N" & vbNewLine
                SQLQuery &= ",V2.SumBed" & vbNewLine
                SQLQuery &= ",V2.SumBes" & vbNewLine
                ' V2 holds the net balance both ways round, so one of MonBed and MonBes is the
                ' negative of the other; the CASE zeroes the negative side. Example: debits 500
                ' and credits 300 give MonBed 200 and MonBes -200, reported as 200 and 0.
                SQLQuery &= ",CASE WHEN V2.MonBed > 0 THEN V2.MonBed ELSE 0 END AS MonBed" & vbNewLine
                SQLQuery &= ",CASE WHEN V2.MonBes > 0 THEN V2.MonBes ELSE 0 END AS MonBes" & vbNewLine
                SQLQuery &= "FROM" & vbNewLine
                SQLQuery &= "(" & vbNewLine
                SQLQuery &= "SELECT" & vbNewLine
                SQLQuery &= "AF.RowCode AS AC_AccountFloat_ID_C" & vbNewLine
                SQLQuery &= ",AF.RowName AS AC_AccountFloat_ID_N" & vbNewLine
                SQLQuery &= ",ATV.FullRowCode AS AC_AccountTree_ID_C" & vbNewLine
                SQLQuery &= ",ATV.FullRowName AS AC_AccountTree_ID_N" & vbNewLine
                ' Each V1 row carries either turnover or balance, with zeros in the other pair of
                ' columns, so these SUMs merge the two union branches into one row per pair.
                SQLQuery &= ",SUM(V1.SumBed) AS SumBed" & vbNewLine
                SQLQuery &= ",SUM(V1.SumBes) AS SumBes" & vbNewLine
                SQLQuery &= ",SUM(V1.MonBed) AS MonBed" & vbNewLine
                SQLQuery &= ",SUM(V1.MonBes) AS MonBes" & vbNewLine
                SQLQuery &= "FROM" & vbNewLine
                SQLQuery &= "(" & vbNewLine
                ' The first branch computes turnover: BedTot and BesTot of the detail lines in the
                ' selected range, with the balance columns fixed at 0 so both branches line up
                ' column for column.
                SQLQuery &= "SELECT" & vbNewLine
                SQLQuery &= "A.AC_AccountTree_ID" & vbNewLine
                SQLQuery &= ",A.AC_AccountFloat_ID" & vbNewLine
                SQLQuery &= ",SUM(A.BedTot) AS SumBed" & vbNewLine
                SQLQuery &= ",SUM(A.BesTot) AS SumBes" & vbNewLine
                SQLQuery &= ",0 AS MonBed" & vbNewLine
                SQLQuery &= ",0 AS MonBes" & vbNewLine
                SQLQuery &= "FROM AC_DocD A" & vbNewLine
                SQLQuery &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbNewLine
                SQLQuery &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                SQLQuery &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbNewLine

                ' Filter for the turnover branch. All_Docs adds nothing, so the whole financial
                ' year counts; an enum value not listed here also falls through without a filter.
                Select Case SearchDocs_
                    Case Enums.SearchDocs.All_Docs
                    Case Enums.SearchDocs.date_Docs
                        ' BETWEEN is inclusive at both ends, so documents dated exactly FDate_1 or
                        ' FDate_2 are counted.
                        SQLQuery &= "AND (DH.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbNewLine
                    Case Enums.SearchDocs.Number_Docs
                        SQLQuery &= "AND (DH.DocNo BETWEEN @DocNo_1 AND @DocNo_2)" & vbNewLine
                End Select

                SQLQuery &= "GROUP BY A.AC_AccountTree_ID,A.AC_AccountFloat_ID " & vbNewLine
                ' UNION ALL keeps every grouped row from both branches without a duplicate-removal
                ' step. The rows from the two branches differ in which pair of columns is zero.
                SQLQuery &= "UNION ALL" & vbNewLine
                SQLQuery &= "SELECT" & vbNewLine
                SQLQuery &= "A.AC_AccountTree_ID" & vbNewLine
                SQLQuery &= ",A.AC_AccountFloat_ID" & vbNewLine
                SQLQuery &= ",0 AS SumBed" & vbNewLine
                SQLQuery &= ",0 AS SumBes" & vbNewLine
                ' The second branch computes the balance, netting all debits against all credits
                ' of each pair.
                SQLQuery &= ",SUM(A.BedTot) - SUM(A.BesTot) AS MonBed" & vbNewLine
                SQLQuery &= ",SUM(A.BesTot) - SUM(A.BedTot) AS MonBes" & vbNewLine
                SQLQuery &= "FROM AC_DocD A" & vbNewLine
                SQLQuery &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbNewLine
                SQLQuery &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                SQLQuery &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbNewLine

                ' The balance filter has only an upper bound, so it covers the financial year from
                ' its start to the end of the selection. Example: with a date range, documents
                ' before FDate_1 are left out of SumBed and SumBes but still count in MonBed and
                ' MonBes.
                Select Case SearchDocs_
                    Case Enums.SearchDocs.All_Docs
                    Case Enums.SearchDocs.date_Docs
                        SQLQuery &= "AND (DH.FDate <= @FDate_2)" & vbNewLine
                    Case Enums.SearchDocs.Number_Docs
                        SQLQuery &= "AND (DH.DocNo <= @DocNo_2)" & vbNewLine
                End Select

                SQLQuery &= "GROUP BY A.AC_AccountTree_ID,A.AC_AccountFloat_ID " & vbNewLine
                SQLQuery &= ")V1" & vbNewLine
                ' The inner joins drop any V1 row whose node is not in #AC_AccountTree or whose
                ' float is not in #AC_AccountFloat, including rows with a null id in either
                ' column.
                SQLQuery &= "INNER JOIN #AC_AccountTree ATV ON V1.AC_AccountTree_ID = ATV.RowID" & vbNewLine
                SQLQuery &= "INNER JOIN #AC_AccountFloat AF ON V1.AC_AccountFloat_ID = AF.RowID" & vbNewLine
                ' Grouping is by display code and name rather than RowID, so two nodes or two
                ' floats that share both code and name are merged into one row.
                SQLQuery &= "GROUP BY " & vbNewLine
                SQLQuery &= "ATV.FullRowCode,ATV.FullRowName " & vbNewLine
                SQLQuery &= ",AF.RowCode ,AF.RowName " & vbNewLine
                SQLQuery &= ")V2" & vbNewLine
                SQLQuery &= "" & vbNewLine
                SQLQuery &= "" & vbNewLine

                ' The final batch is the isolation setting, then the prologue, then the query
                ' wrapped as the derived table Q, so that the extra filter can use Q's output
                ' column names.
                SQLcmd = ""
                ' Reads AC_DocD and the master tables without waiting on locks held by open
                ' transactions; rows from transactions not yet committed may be included.
                SQLcmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                SQLcmd &= SQLTemp & vbNewLine
                SQLcmd &= "SELECT * FROM " & vbNewLine
                SQLcmd &= "(" & SQLQuery & ")Q" & vbNewLine
                ' WHERE (1=1) gives Where_ a clause to attach to, so any text in it must begin
                ' with a connector such as AND.
                SQLcmd &= "WHERE (1=1) " & vbNewLine
                ' Where_ becomes part of the command text itself, and its column references
                ' resolve against Q, for example AC_AccountTree_ID_C or MonBed.
                SQLcmd &= Where_ & vbNewLine
                SQLcmd &= "" & vbNewLine

                CN.Open()
                With CM
                    .Connection = CN
                    .CommandType = CommandType.Text
                    ' CommandTimeout is in seconds, so the batch may run for up to 2000 seconds
                    ' before the client cancels it.
                    .CommandTimeout = 2000
                    .CommandText = SQLcmd
                    ' All seven parameters are added whichever SearchDocs_ branch was taken, since
                    ' SQL Server accepts parameters that the text never references. The company
                    ' and the year come from shared state.
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@AC_AccountFloat_ID_C", AC_AccountFloat_ID_C_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                End With

                ' Fill runs the whole batch. The SELECT INTO statements return no result set, so
                ' the report is the first table of the DataSet.
                DA.SelectCommand = CM
                DA.Fill(DS)

            Catch ex As SqlException
                ' An SqlException is handed to Msg and then rethrown with Throw, which keeps the
                ' original stack trace. Other exception types skip this handler and propagate
                ' directly.
                Msg.ErrSql(Msg.GetFarsiException(ex))
                Throw
            Finally
                ' Runs on success and on failure alike; Close is called only when Open succeeded.
                CM.Dispose()
                DA.Dispose()
                If CN.State = ConnectionState.Open Then CN.Close()
            End Try
            ' Reached only after Fill completed, because every exception leaves the method. A
            ' report with no matches is still a table with zero rows.
            Return DS.Tables(0)

        End Function
#End Region

#Region "Gardesh Haye Hesabhaye Project"
        ''' <summary>
        ''' Same report with projects in place of account-tree nodes: one row per project and
        ''' AC_AccountFloat pair, keyed in AC_DocD by AC_Project_ID. The parameters and the Where_
        ''' rules are unchanged.
        ''' </summary>
        Public Function GardeshProjectsInOneAccountFloat(ByVal FDate_1_ As String _
                                            , ByVal FDate_2_ As String, ByVal DocNo_1_ As Long _
                                            , ByVal DocNo_2_ As Long, ByVal SearchDocs_ As Enums.SearchDocs _
                                            , ByVal AC_AccountFloat_ID_C_ As String, ByVal Where_ As String) As DataTable

            Dim DS As New DataSet
            Dim DA As New SqlDataAdapter
            Dim CN As New SqlConnection(CnString)
            Dim CM As New SqlCommand

            Try
                Dim SQLTemp As String
                Dim SQLQuery As String
                Dim SQLcmd As String

                ' The float copy uses the same pattern match on RowCode, so the code parameter
                ' narrows the report to one float or a pattern of floats.
                SQLTemp = ""
                SQLTemp &= "SELECT A.* " & vbNewLine
                SQLTemp &= "INTO #AC_AccountFloat" & vbNewLine
                SQLTemp &= "FROM AC_AccountFloat A" & vbNewLine
                SQLTemp &= "WHERE (A.GN_Company_ID = @GN_Company_ID) " & vbNewLine
                SQLTemp &= "AND (A.RowCode LIKE N'' + @AC_AccountFloat_ID_C + '' )" & vbNewLine
                SQLTemp &= ";" & vbNewLine
                ' Projects are filtered only by company, not by financial year, unlike the
                ' account-tree copy. The year restriction therefore comes solely from the AC_DocD
                ' filters.
                SQLTemp &= "SELECT A.* " & vbNewLine
                SQLTemp &= "INTO #AC_Project" & vbNewLine
                SQLTemp &= "FROM AC_Project A" & vbNewLine
                SQLTemp &= "INNER JOIN AC_Project P ON A.RowID = P.RowID" & vbNewLine
                SQLTemp &= "WHERE (P.GN_Company_ID = @GN_Company_ID) " & vbNewLine
                SQLTemp &= ";" & vbNewLine
                SQLTemp &= "" & vbNewLine
                SQLTemp &= "" & vbNewLine

                ' AC_Project_ID_C and AC_Project_ID_N are filled from the project's FullRowCode
                ' and FullRowName. The clamping of the balance columns works as in the tree
                ' version.
                SQLQuery = ""
                SQLQuery &= "SELECT" & vbNewLine
                SQLQuery &= "V2.AC_AccountFloat_ID_C" & vbNewLine
                SQLQuery &= ",V2.AC_AccountFloat_ID_N" & vbNewLine
                SQLQuery &= ",V2.AC_Project_ID_C" & vbNewLine
                SQLQuery &= ",V2.AC_Project_ID_N" & vbNewLine
                SQLQuery &= ",V2.SumBed" & vbNewLine
                SQLQuery &= ",V2.SumBes" & vbNewLine
                SQLQuery &= ",CASE WHEN V2.MonBed > 0 THEN V2.MonBed ELSE 0 END AS MonBed" & vbNewLine
                SQLQuery &= ",CASE WHEN V2.MonBes > 0 THEN V2.MonBes ELSE 0 END AS MonBes" & vbNewLine
                SQLQuery &= "FROM" & vbNewLine
                SQLQuery &= "(" & vbNewLine
                SQLQuery &= "SELECT" & vbNewLine
                SQLQuery &= "AF.RowCode AS AC_AccountFloat_ID_C" & vbNewLine
                SQLQuery &= ",AF.RowName AS AC_AccountFloat_ID_N" & vbNewLine
                SQLQuery &= ",PV.FullRowCode AS AC_Project_ID_C" & vbNewLine
                SQLQuery &= ",PV.FullRowName AS AC_Project_ID_N" & vbNewLine
                SQLQuery &= ",SUM(V1.SumBed) AS SumBed" & vbNewLine
                SQLQuery &= ",SUM(V1.SumBes) AS SumBes" & vbNewLine
                SQLQuery &= ",SUM(V1.MonBed) AS MonBed" & vbNewLine
                SQLQuery &= ",SUM(V1.MonBes) AS MonBes" & vbNewLine
                SQLQuery &= "FROM" & vbNewLine
                SQLQuery &= "(" & vbNewLine
                SQLQuery &= "SELECT" & vbNewLine
                SQLQuery &= "A.AC_Project_ID" & vbNewLine
                SQLQuery &= ",A.AC_AccountFloat_ID" & vbNewLine
                SQLQuery &= ",SUM(A.BedTot) AS SumBed" & vbNewLine
                SQLQuery &= ",SUM(A.BesTot) AS SumBes" & vbNewLine
                SQLQuery &= ",0 AS MonBed" & vbNewLine
                SQLQuery &= ",0 AS MonBes" & vbNewLine
                SQLQuery &= "FROM AC_DocD A" & vbNewLine
                SQLQuery &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbNewLine
                SQLQuery &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                SQLQuery &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbNewLine

                Select Case SearchDocs_
                    Case Enums.SearchDocs.All_Docs
                    Case Enums.SearchDocs.date_Docs
                        SQLQuery &= "AND (DH.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbNewLine
                    Case Enums.SearchDocs.Number_Docs
                        SQLQuery &= "AND (DH.DocNo BETWEEN @DocNo_1 AND @DocNo_2)" & vbNewLine
                End Select

                ' Both branches group by project and float, so each pair yields at most one
                ' turnover row and one balance row for V2 to combine.
                SQLQuery &= "GROUP BY A.AC_Project_ID,A.AC_AccountFloat_ID " & vbNewLine
                SQLQuery &= "UNION ALL" & vbNewLine
                SQLQuery &= "SELECT" & vbNewLine
                SQLQuery &= "A.AC_Project_ID" & vbNewLine
                SQLQuery &= ",A.AC_AccountFloat_ID" & vbNewLine
                SQLQuery &= ",0 AS SumBed" & vbNewLine
                SQLQuery &= ",0 AS SumBes" & vbNewLine
                SQLQuery &= ",SUM(A.BedTot) - SUM(A.BesTot) AS MonBed" & vbNewLine
                SQLQuery &= ",SUM(A.BesTot) - SUM(A.BedTot) AS MonBes" & vbNewLine
                SQLQuery &= "FROM AC_DocD A" & vbNewLine
                SQLQuery &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbNewLine
                SQLQuery &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                SQLQuery &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbNewLine

                ' As in the tree version, the balance branch keeps only the upper bound, so
                ' documents of the year that precede the range still count in MonBed and MonBes.
                Select Case SearchDocs_
                    Case Enums.SearchDocs.All_Docs
                    Case Enums.SearchDocs.date_Docs
                        SQLQuery &= "AND (DH.FDate <= @FDate_2)" & vbNewLine
                    Case Enums.SearchDocs.Number_Docs
                        SQLQuery &= "AND (DH.DocNo <= @DocNo_2)" & vbNewLine
                End Select

                SQLQuery &= "GROUP BY A.AC_Project_ID,A.AC_AccountFloat_ID " & vbNewLine
                SQLQuery &= ")V1" & vbNewLine
                ' Detail lines with no project, or with a project outside the company copy, drop
                ' out here, as do lines whose float failed the code pattern.
                SQLQuery &= "INNER JOIN #AC_Project PV ON V1.AC_Project_ID = PV.RowID" & vbNewLine
                SQLQuery &= "INNER JOIN #AC_AccountFloat AF ON V1.AC_AccountFloat_ID = AF.RowID" & vbNewLine
                ' Groups by project code and name, so projects sharing both values merge into one
                ' row.
                SQLQuery &= "GROUP BY " & vbNewLine
                SQLQuery &= "PV.FullRowCode,PV.FullRowName " & vbNewLine
                SQLQuery &= ",AF.RowCode ,AF.RowName " & vbNewLine
                SQLQuery &= ")V2" & vbNewLine
                SQLQuery &= "" & vbNewLine
                SQLQuery &= "" & vbNewLine

                ' The batch, the parameters and the cleanup follow the tree version; only the
                ' prologue and the inner query text differ.
                SQLcmd = ""
                SQLcmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                SQLcmd &= SQLTemp & vbNewLine
                SQLcmd &= "SELECT * FROM " & vbNewLine
                SQLcmd &= "(" & SQLQuery & ")Q" & vbNewLine
                SQLcmd &= "WHERE (1=1) " & vbNewLine
                SQLcmd &= Where_ & vbNewLine
                SQLcmd &= "" & vbNewLine

                CN.Open()
                With CM
                    .Connection = CN
                    .CommandType = CommandType.Text
                    .CommandTimeout = 2000
                    .CommandText = SQLcmd
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@AC_AccountFloat_ID_C", AC_AccountFloat_ID_C_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                End With

                DA.SelectCommand = CM
                ' Fill returns the single SELECT of the batch as table 0; the temp-table
                ' statements add no tables.
                DA.Fill(DS)

            Catch ex As SqlException
                ' SqlExceptions are passed to Msg and rethrown unchanged.
                Msg.ErrSql(Msg.GetFarsiException(ex))
                Throw
            Finally
                CM.Dispose()
                DA.Dispose()
                If CN.State = ConnectionState.Open Then CN.Close()
            End Try
            ' Only reached after a successful Fill.
            Return DS.Tables(0)

        End Function
#End Region

#Region "Gardesh Haye Hesabhaye Expense Center"
        ''' <summary>
        ''' Expense-center version of the same report, keyed in AC_DocD by AC_ExpenseCenter_ID. The
        ''' output columns AC_ExpenseCenter_ID_C and AC_ExpenseCenter_ID_N take the center's
        ''' FullRowCode and FullRowName.
        ''' </summary>
        Public Function GardeshExpenseCentersInOneAccountFloat(ByVal FDate_1_ As String _
                                            , ByVal FDate_2_ As String, ByVal DocNo_1_ As Long _
                                            , ByVal DocNo_2_ As Long, ByVal SearchDocs_ As Enums.SearchDocs _
                                            , ByVal AC_AccountFloat_ID_C_ As String, ByVal Where_ As String) As DataTable

            Dim DS As New DataSet
            Dim DA As New SqlDataAdapter
            Dim CN As New SqlConnection(CnString)
            Dim CM As New SqlCommand

            Try
                Dim SQLTemp As String
                Dim SQLQuery As String
                Dim SQLcmd As String

                SQLTemp = ""
                SQLTemp &= "SELECT A.* " & vbNewLine
                SQLTemp &= "INTO #AC_AccountFloat" & vbNewLine
                SQLTemp &= "FROM AC_AccountFloat A" & vbNewLine
                SQLTemp &= "WHERE (A.GN_Company_ID = @GN_Company_ID) " & vbNewLine
                SQLTemp &= "AND (A.RowCode LIKE N'' + @AC_AccountFloat_ID_C + '' )" & vbNewLine
                SQLTemp &= ";" & vbNewLine
                ' Expense centers are copied for the company only, with no financial-year filter,
                ' as projects are.
                SQLTemp &= "SELECT A.* " & vbNewLine
                SQLTemp &= "INTO #AC_ExpenseCenter" & vbNewLine
                SQLTemp &= "FROM AC_ExpenseCenter A" & vbNewLine
                SQLTemp &= "INNER JOIN AC_ExpenseCenter EC ON A.RowID = EC.RowID" & vbNewLine
                SQLTemp &= "WHERE (EC.GN_Company_ID = @GN_Company_ID) " & vbNewLine
                SQLTemp &= ";" & vbNewLine
                SQLTemp &= "" & vbNewLine
                SQLTemp &= "" & vbNewLine

                ' Same three-level shape: V1 holds the turnover and balance branches, V2 joins and
                ' re-sums them, and the outer select clamps the balance columns.
                SQLQuery = ""
                SQLQuery &= "SELECT" & vbNewLine
                SQLQuery &= "V2.AC_AccountFloat_ID_C" & vbNewLine
                SQLQuery &= ",V2.AC_AccountFloat_ID_N" & vbNewLine
                SQLQuery &= ",V2.AC_ExpenseCenter_ID_C" & vbNewLine
                SQLQuery &= ",V2.AC_ExpenseCenter_ID_N" & vbNewLine
                SQLQuery &= ",V2.SumBed" & vbNewLine
                SQLQuery &= ",V2.SumBes" & vbNewLine
                ' Example where credits exceed debits: debits 100 and credits 400 give MonBed -300
                ' and MonBes 300, reported as 0 and 300.
                SQLQuery &= ",CASE WHEN V2.MonBed > 0 THEN V2.MonBed ELSE 0 END AS MonBed" & vbNewLine
                SQLQuery &= ",CASE WHEN V2.MonBes > 0 THEN V2.MonBes ELSE 0 END AS MonBes" & vbNewLine
                SQLQuery &= "FROM" & vbNewLine
                SQLQuery &= "(" & vbNewLine
                SQLQuery &= "SELECT" & vbNewLine
                SQLQuery &= "AF.RowCode AS AC_AccountFloat_ID_C" & vbNewLine
                SQLQuery &= ",AF.RowName AS AC_AccountFloat_ID_N" & vbNewLine
                SQLQuery &= ",ECV.FullRowCode AS AC_ExpenseCenter_ID_C" & vbNewLine
                SQLQuery &= ",ECV.FullRowName AS AC_ExpenseCenter_ID_N" & vbNewLine
                SQLQuery &= ",SUM(V1.SumBed) AS SumBed" & vbNewLine
                SQLQuery &= ",SUM(V1.SumBes) AS SumBes" & vbNewLine
                SQLQuery &= ",SUM(V1.MonBed) AS MonBed" & vbNewLine
                SQLQuery &= ",SUM(V1.MonBes) AS MonBes" & vbNewLine
                SQLQuery &= "FROM" & vbNewLine
                SQLQuery &= "(" & vbNewLine
                SQLQuery &= "SELECT" & vbNewLine
                SQLQuery &= "A.AC_ExpenseCenter_ID" & vbNewLine
                SQLQuery &= ",A.AC_AccountFloat_ID" & vbNewLine
                SQLQuery &= ",SUM(A.BedTot) AS SumBed" & vbNewLine
                SQLQuery &= ",SUM(A.BesTot) AS SumBes" & vbNewLine
                SQLQuery &= ",0 AS MonBed" & vbNewLine
                SQLQuery &= ",0 AS MonBes" & vbNewLine
                SQLQuery &= "FROM AC_DocD A" & vbNewLine
                SQLQuery &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbNewLine
                SQLQuery &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                SQLQuery &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbNewLine

                ' Turnover range filter; with Number_Docs both DocNo bounds are inclusive.
                Select Case SearchDocs_
                    Case Enums.SearchDocs.All_Docs
                    Case Enums.SearchDocs.date_Docs
                        SQLQuery &= "AND (DH.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbNewLine
                    Case Enums.SearchDocs.Number_Docs
                        SQLQuery &= "AND (DH.DocNo BETWEEN @DocNo_1 AND @DocNo_2)" & vbNewLine
                End Select

                SQLQuery &= "GROUP BY A.AC_ExpenseCenter_ID,A.AC_AccountFloat_ID " & vbNewLine
                SQLQuery &= "UNION ALL" & vbNewLine
                SQLQuery &= "SELECT" & vbNewLine
                SQLQuery &= "A.AC_ExpenseCenter_ID" & vbNewLine
                SQLQuery &= ",A.AC_AccountFloat_ID" & vbNewLine
                SQLQuery &= ",0 AS SumBed" & vbNewLine
                SQLQuery &= ",0 AS SumBes" & vbNewLine
                SQLQuery &= ",SUM(A.BedTot) - SUM(A.BesTot) AS MonBed" & vbNewLine
                SQLQuery &= ",SUM(A.BesTot) - SUM(A.BedTot) AS MonBes" & vbNewLine
                SQLQuery &= "FROM AC_DocD A" & vbNewLine
                SQLQuery &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbNewLine
                SQLQuery &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                SQLQuery &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbNewLine

                ' Upper bound only, so the balance runs from the start of the financial year to
                ' FDate_2 or DocNo_2.
                Select Case SearchDocs_
                    Case Enums.SearchDocs.All_Docs
                    Case Enums.SearchDocs.date_Docs
                        SQLQuery &= "AND (DH.FDate <= @FDate_2)" & vbNewLine
                    Case Enums.SearchDocs.Number_Docs
                        SQLQuery &= "AND (DH.DocNo <= @DocNo_2)" & vbNewLine
                End Select

                SQLQuery &= "GROUP BY A.AC_ExpenseCenter_ID,A.AC_AccountFloat_ID " & vbNewLine
                SQLQuery &= ")V1" & vbNewLine
                ' Detail lines whose center or float is missing from the temp copies are dropped.
                SQLQuery &= "INNER JOIN #AC_ExpenseCenter ECV ON V1.AC_ExpenseCenter_ID = ECV.RowID" & vbNewLine
                SQLQuery &= "INNER JOIN #AC_AccountFloat AF ON V1.AC_AccountFloat_ID = AF.RowID" & vbNewLine
                ' Grouping by center code and name merges centers that share both values.
                SQLQuery &= "GROUP BY " & vbNewLine
                SQLQuery &= "ECV.FullRowCode,ECV.FullRowName " & vbNewLine
                SQLQuery &= ",AF.RowCode ,AF.RowName " & vbNewLine
                SQLQuery &= ")V2" & vbNewLine
                SQLQuery &= "" & vbNewLine
                SQLQuery &= "" & vbNewLine

                ' Wraps the query as Q under WHERE (1=1) so that Where_, starting with AND, can
                ' filter on its output columns.
                SQLcmd = ""
                SQLcmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                SQLcmd &= SQLTemp & vbNewLine
                SQLcmd &= "SELECT * FROM " & vbNewLine
                SQLcmd &= "(" & SQLQuery & ")Q" & vbNewLine
                SQLcmd &= "WHERE (1=1) " & vbNewLine
                SQLcmd &= Where_ & vbNewLine
                SQLcmd &= "" & vbNewLine

                CN.Open()
                With CM
                    .Connection = CN
                    .CommandType = CommandType.Text
                    .CommandTimeout = 2000
                    .CommandText = SQLcmd
                    ' Company and year come from shared state; all seven parameters are sent
                    ' whichever filter was chosen.
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@AC_AccountFloat_ID_C", AC_AccountFloat_ID_C_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                End With

                DA.SelectCommand = CM
                DA.Fill(DS)

            Catch ex As SqlException
                ' SqlExceptions go to Msg and are rethrown unchanged; other exceptions propagate
                ' without it.
                Msg.ErrSql(Msg.GetFarsiException(ex))
                Throw
            Finally
                CM.Dispose()
                DA.Dispose()
                If CN.State = ConnectionState.Open Then CN.Close()
            End Try
            ' Reached only after a successful Fill.
            Return DS.Tables(0)

        End Function
#End Region

    End Class

End Namespace
