' Builds and runs read-only SQL reports over the AC_DocD detail lines and their AC_DocH headers,
' always restricted to the company and financial year held in ERP_Common.PublicVariables. Each
' public function assembles an inner query as text and appends a date or document-number condition
' chosen by its SearchDocs argument. It then wraps the query as derived table Q so the caller's
' Where_ text can filter the output columns. The balance functions pair a net figure limited only
' by the range's upper bound with totals inside the range, and the journal function lists lines in
' order. Each call opens its own connection and returns the first result table, or an empty table
' after a reported SQL error.
Imports ERP_Common.Enums
Namespace Accounting
    Partial Public Class AC_Reports
        ''' <summary>
        ''' Namespace-qualified class name ending in a dot, so a member name can be appended to it
        ''' directly.
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Accounting.AC_Reports."

        ''' <summary>
        ''' Returns one row per account that has detail lines in the current company and year,
        ''' grouped by the account ID stored on each line with no roll-up to parent accounts. Each
        ''' row has range totals SumBed and SumBes, a clamped net MonBed or MonBes up to the upper
        ''' bound, and AccountLevel fixed at 0. SearchDocs_ decides whether FDate_1_/FDate_2_ or
        ''' DocNo_1_/DocNo_2_ form the range; the other pair is still bound but not referenced.
        ''' </summary>
        Public Function Taraz_1(ByVal FDate_1_ As String,
                                ByVal FDate_2_ As String,
                                ByVal DocNo_1_ As Int64,
                                ByVal DocNo_2_ As Int64,
                                ByVal SearchDocs_ As SearchDocs,
                                ByVal Where_ As String) As DataTable

            Dim DS_ As New DataSet
            Dim DA_ As New SqlClient.SqlDataAdapter
            ' The connection string comes from shared PublicVariables state rather than from the
            ' caller, and the connection is opened only after the command text has been built.
            Dim Cn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim CMD_ As New SqlClient.SqlCommand
            Try
                Dim Val_ As String
                Val_ = ""
                Val_ += "SELECT" & vbNewLine
                Val_ += "V3.AC_AccountTree_ID AS RowID" & vbNewLine
                Val_ += ",V3.AC_AccountTree_ID_C" & vbNewLine
                Val_ += ",V3.AC_AccountTree_ID_N" & vbNewLine
                Val_ += ",ISNULL(V4.SumBed,0) AS SumBed" & vbNewLine
                Val_ += ",ISNULL(V4.SumBes,0) AS SumBes" & vbNewLine
                Val_ += ",V3.MonBed" & vbNewLine
                Val_ += ",V3.MonBes" & vbNewLine
                Val_ += ",0 AS AccountLevel" & vbNewLine
                Val_ += "FROM" & vbNewLine
                Val_ += "(" & vbNewLine
                Val_ += "SELECT" & vbNewLine
                Val_ += "V2.AC_AccountTree_ID" & vbNewLine
                Val_ += ",ATV.FullRowCode AS AC_AccountTree_ID_C" & vbNewLine
                Val_ += ",ATV.FullRowName AS AC_AccountTree_ID_N" & vbNewLine
                Val_ += ",V2.MonBed" & vbNewLine
                Val_ += ",V2.MonBes" & vbNewLine
                Val_ += "FROM" & vbNewLine
                Val_ += "(" & vbNewLine
                Val_ += "SELECT " & vbNewLine
                Val_ += "V1.AC_AccountTree_ID" & vbNewLine
                ' V1 computes MonBed and MonBes as exact negatives of each other, so clamping
                ' leaves at most one of them positive. Example: BedTot summing to 500 and BesTot
                ' to 200 give MonBed 300 and MonBes -300, which are reported as 300 and 0; equal
                ' sums report 0 and 0.
                Val_ += ",CASE WHEN (V1.MonBed > 0) THEN V1.MonBed ELSE  0 END AS MonBed" & vbNewLine
                Val_ += ",CASE WHEN (V1.MonBes > 0) THEN V1.MonBes ELSE  0 END AS MonBes" & vbNewLine
                Val_ += "FROM" & vbNewLine
                Val_ += "(" & vbNewLine
                Val_ += "SELECT " & vbNewLine
                Val_ += "A.AC_AccountTree_ID" & vbNewLine
                ' The net covers every line up to the upper bound, including lines before the
                ' lower bound, so activity from earlier in the financial year is carried in; with
                ' no interval condition the whole year is netted.
                Val_ += ",SUM(A.BedTot) - SUM(A.BesTot) AS MonBed" & vbNewLine
                Val_ += ",SUM(A.BesTot) - SUM(A.BedTot) AS MonBes" & vbNewLine
                Val_ += "FROM AC_DocD A" & vbNewLine
                Val_ += "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbNewLine
                Val_ += "WHERE (A.GN_Company_ID = @GN_Company_ID )" & vbNewLine
                Val_ += "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID )" & vbNewLine
                ' Only the upper bound is added here. SearchDocs values other than the two
                ' interval cases add no condition at all.
                Select Case SearchDocs_
                    Case SearchDocs.DontSearch
                    Case SearchDocs.IntervalFDate
                        Val_ += "AND (DH.FDate <= @FDate_2 )" & vbNewLine
                    Case SearchDocs.IntervalDocNo
                        Val_ += "AND (DH.DocNo <= @DocNo_2 )" & vbNewLine
                End Select
                Val_ += "GROUP BY A.AC_AccountTree_ID" & vbNewLine
                Val_ += ")V1" & vbNewLine
                Val_ += ")V2" & vbNewLine
                ' INNER JOIN drops any account ID that has no AC_AccountTree row, and the report's
                ' code and name come from that row's FullRowCode and FullRowName.
                Val_ += "INNER JOIN AC_AccountTree ATV ON V2.AC_AccountTree_ID = ATV.RowID" & vbNewLine
                Val_ += ")V3" & vbNewLine
                ' LEFT JOIN keeps accounts that have net activity but no lines inside the range,
                ' and ISNULL above reports their totals as 0. Every line counted in V4 also passes
                ' V1's upper-bound-only filter, so V4 never holds an account that V1 lacks.
                Val_ += "LEFT JOIN" & vbNewLine
                Val_ += "(" & vbNewLine
                Val_ += "SELECT " & vbNewLine
                Val_ += "A.AC_AccountTree_ID" & vbNewLine
                Val_ += ",SUM(A.BedTot) AS SumBed" & vbNewLine
                Val_ += ",SUM(A.BesTot) AS SumBes" & vbNewLine
                Val_ += "FROM AC_DocD A" & vbNewLine
                Val_ += "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbNewLine
                Val_ += "WHERE (A.GN_Company_ID = @GN_Company_ID )" & vbNewLine
                Val_ += "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID )" & vbNewLine
                Select Case SearchDocs_
                    Case SearchDocs.DontSearch
                    Case SearchDocs.IntervalFDate
                        ' Both bounds apply here and BETWEEN includes each end, so SumBed and
                        ' SumBes cover only the requested interval.
                        Val_ += "AND (DH.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbNewLine
                    Case SearchDocs.IntervalDocNo
                        Val_ += "AND (DH.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbNewLine
                End Select
                Val_ += "GROUP BY A.AC_AccountTree_ID" & vbNewLine
                Val_ += ")V4 " & vbNewLine
                Val_ += "ON V3.AC_AccountTree_ID = V4.AC_AccountTree_ID" & vbNewLine
                Val_ += "" & vbNewLine
                Val_ += "" & vbNewLine

                Dim Qrc As String = ""
                ' READ UNCOMMITTED lets the report read rows without waiting on other
                ' transactions' locks, so it can include changes that are not yet committed.
                Qrc += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                Qrc += "SELECT * FROM " & vbNewLine
                Qrc += "(" & Val_ & ")Q" & vbNewLine
                ' (1=1) keeps the WHERE valid when Where_ is empty and lets Where_ be a chain of
                ' AND conditions on Q's output columns, such as RowID, SumBed or AccountLevel; the
                ' text is inserted verbatim.
                Qrc += "WHERE (1=1) " & vbNewLine
                Qrc += Where_ & vbNewLine
                Qrc += "" & vbNewLine
                With CMD_
                    Cn_.Open()
                    .Connection = Cn_
                    .CommandType = CommandType.Text
                    ' CommandTimeout is in seconds, so a query may run up to 2000 seconds.
                    .CommandTimeout = 2000
                    .CommandText = Qrc
                    ' Company and year come from session-wide PublicVariables, not from arguments.
                    ' All six parameters are bound whatever SearchDocs_ is, so every query branch
                    ' can reference any of them.
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                End With
                DA_.SelectCommand = CMD_
                DA_.Fill(DS_)
            Catch SqlExp1 As SqlClient.SqlException
                WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(SqlExp1))
            Finally
                CMD_.Dispose()
                DA_.Dispose()
                ' The state check covers the case where Open itself failed and left the connection
                ' closed.
                If Cn_.State = ConnectionState.Open Then
                    Cn_.Close()
                End If
            End Try
            ' After a caught SqlException the DataSet has no table, and a new column-less
            ' DataTable is returned; a successful query that matches nothing still returns its
            ' schema with zero rows.
            Return If(DS_.Tables.Count > 0, DS_.Tables(0), New DataTable)
        End Function


        ''' <summary>
        ''' Rolls account figures up to the ancestor at tree level RowLevel_ through
        ''' AC_AccountTreePath and returns one row per ancestor, with that ancestor's own RowLevel
        ''' as AccountLevel. AC_AccountTree_ID_ filters ancestors by their AC_AccountTree_ID column,
        ''' and -1 turns this filter off.
        ''' </summary>
        Public Function Taraz_2(ByVal FDate_1_ As String,
                                ByVal FDate_2_ As String,
                                ByVal DocNo_1_ As Int64,
                                ByVal DocNo_2_ As Int64,
                                ByVal SearchDocs_ As SearchDocs,
                                ByVal RowLevel_ As Integer,
                                ByVal AC_AccountTree_ID_ As Int64,
                                ByVal Where_ As String
                                ) As System.Data.DataTable

            Dim DS_ As New DataSet
            Dim DA_ As New SqlClient.SqlDataAdapter
            Dim Cn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim CMD_ As New SqlClient.SqlCommand
            Try
                Dim Val_ As String
                Val_ = ""
                ' The outer query adds up, per ancestor, the rows of two UNION ALL branches; one
                ' branch carries only net figures and the other only range totals, so summing
                ' merges them into a single row.
                Val_ += "SELECT V1.RowID" & vbNewLine
                Val_ += ",AT.FullRowCode AS AC_AccountTree_ID_C" & vbNewLine
                Val_ += ",AT.FullRowName AS AC_AccountTree_ID_N" & vbNewLine
                Val_ += ",AT.RowLevel AS AccountLevel" & vbNewLine
                Val_ += ",SUM(V1.SumBed) AS SumBed" & vbNewLine
                Val_ += ",SUM(V1.SumBes) AS SumBes" & vbNewLine
                ' Clamping happens after summing, so children with opposite nets offset each other
                ' first. Example: two children netting 300 and -100 under the same ancestor give
                ' MonBed 200 and MonBes 0, not 300 and 100.
                Val_ += ",CASE WHEN SUM(V1.MonBed) > 0 THEN SUM(V1.MonBed) ELSE 0 END AS MonBed" & vbNewLine
                Val_ += ",CASE WHEN SUM(V1.MonBes) > 0 THEN SUM(V1.MonBes) ELSE 0 END AS MonBes" & vbNewLine
                Val_ += "FROM" & vbNewLine
                Val_ += "(" & vbNewLine
                Val_ += "SELECT AT.RowID" & vbNewLine
                Val_ += ",0 AS SumBed" & vbNewLine
                Val_ += ",0 AS SumBes" & vbNewLine
                Val_ += ",SUM(A.BedTot) - SUM(A.BesTot) AS MonBed" & vbNewLine
                Val_ += ",SUM(A.BesTot) - SUM(A.BedTot) AS MonBes" & vbNewLine
                Val_ += "FROM AC_DocD A" & vbNewLine
                ' For each line's account, the path row at @RowLevel names its ancestor at that
                ' level through AC_AccountTree_ID_RowLevel; lines whose account has no path row at
                ' that level drop out of the report.
                Val_ += "INNER JOIN AC_AccountTreePath ATP ON A.AC_AccountTree_ID = ATP.AC_AccountTree_ID AND ATP.RowLevel = @RowLevel" & vbNewLine
                Val_ += "INNER JOIN AC_AccountTree AT ON ATP.AC_AccountTree_ID_RowLevel = AT.RowID" & vbNewLine
                Val_ += "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbNewLine
                Val_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                Val_ += "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbNewLine
                ' When the argument is -1 the second term is true and this filter is off; any
                ' other value keeps only ancestors whose AC_AccountTree_ID column equals it.
                Val_ += "AND ((AT.AC_AccountTree_ID = @AC_AccountTree_ID) OR (@AC_AccountTree_ID = -1))" & vbNewLine
                Select Case SearchDocs_
                    Case SearchDocs.DontSearch
                    Case SearchDocs.IntervalFDate
                        ' Upper bound only, so lines before the range still count toward the net.
                        Val_ += "AND (DH.FDate <= @FDate_2 )" & vbNewLine
                    Case SearchDocs.IntervalDocNo
                        Val_ += "AND (DH.DocNo <= @DocNo_2 )" & vbNewLine
                End Select
                Val_ += "GROUP BY AT.RowID " & vbNewLine
                ' UNION ALL keeps the rows of both branches for the same ancestor, which the outer
                ' SUM then merges.
                Val_ += "UNION ALL" & vbNewLine
                Val_ += "SELECT AT.RowID" & vbNewLine
                Val_ += ",SUM(A.BedTot) AS SumBed" & vbNewLine
                Val_ += ",SUM(A.BesTot) AS SumBes" & vbNewLine
                Val_ += ",0 AS MonBed" & vbNewLine
                Val_ += ",0 AS MonBes" & vbNewLine
                Val_ += "FROM AC_DocD A" & vbNewLine
                Val_ += "INNER JOIN AC_AccountTreePath ATP ON A.AC_AccountTree_ID = ATP.AC_AccountTree_ID AND ATP.RowLevel = @RowLevel" & vbNewLine
                Val_ += "INNER JOIN AC_AccountTree AT ON ATP.AC_AccountTree_ID_RowLevel = AT.RowID" & vbNewLine
                Val_ += "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbNewLine
                Val_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                Val_ += "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbNewLine
                Val_ += "AND ((AT.AC_AccountTree_ID = @AC_AccountTree_ID) OR (@AC_AccountTree_ID = -1))" & vbNewLine
                Select Case SearchDocs_
                    Case SearchDocs.DontSearch
                    Case SearchDocs.IntervalFDate
                        ' Both bounds apply, so SumBed and SumBes hold only the requested
                        ' interval.
                        Val_ += "AND (DH.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbNewLine
                    Case SearchDocs.IntervalDocNo
                        Val_ += "AND (DH.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbNewLine
                End Select
                Val_ += "GROUP BY AT.RowID " & vbNewLine
                Val_ += ")V1" & vbNewLine
                ' The rejoin to AC_AccountTree supplies the ancestor's code, name and level, all
                ' of which are in the GROUP BY so they can be selected.
                Val_ += "INNER JOIN AC_AccountTree AT ON V1.RowID = AT.RowID" & vbNewLine
                Val_ += "GROUP BY V1.RowID ,AT.FullRowCode ,AT.FullRowName ,AT.RowLevel" & vbNewLine
                Val_ += "" & vbNewLine

                Dim Qrc As String = ""
                Qrc += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                Qrc += "SELECT * FROM " & vbNewLine
                Qrc += "(" & Val_ & ")Q" & vbNewLine
                Qrc += "WHERE (1=1) " & vbNewLine
                Qrc += Where_ & vbNewLine
                Qrc += "" & vbNewLine
                With CMD_
                    Cn_.Open()
                    .Connection = Cn_
                    .CommandType = CommandType.Text
                    .CommandTimeout = 2000
                    .CommandText = Qrc
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                    ' @RowLevel selects which ancestor level the path join uses; a level with no
                    ' path rows yields an empty result.
                    .Parameters.AddWithValue("@RowLevel", RowLevel_)
                    .Parameters.AddWithValue("@AC_AccountTree_ID", AC_AccountTree_ID_)
                End With
                DA_.SelectCommand = CMD_
                DA_.Fill(DS_)
            Catch SqlExp1 As SqlClient.SqlException
                WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(SqlExp1))
            Finally
                CMD_.Dispose()
                DA_.Dispose()
                If Cn_.State = ConnectionState.Open Then
                    Cn_.Close()
                End If
            End Try
            Return If(DS_.Tables.Count > 0, DS_.Tables(0), New DataTable)
        End Function


        ''' <summary>
        ''' Lists each detail line of the current company and year, optionally limited to a date or
        ''' document-number interval. Each line carries its header's number, date and description,
        ''' plus the code and name of its account, expense center, project and float. Rows are
        ''' ordered by date, then document number, then SortInDocH, which reaches the outer query
        ''' through A.*.
        ''' </summary>
        Public Function Rozname_1(ByVal FDate_1_ As String,
                                  ByVal FDate_2_ As String,
                                  ByVal DocNo_1_ As Int64,
                                  ByVal DocNo_2_ As Int64,
                                  ByVal SearchDocs_ As SearchDocs,
                                  ByVal Where_ As String) As DataTable

            Dim DS_ As New DataSet
            Dim DA_ As New SqlClient.SqlDataAdapter
            Dim Cn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim CMD_ As New SqlClient.SqlCommand
            Try
                Dim Val_ As String
                Val_ = ""
                ' A.* returns every AC_DocD column, so a column added to that table appears in the
                ' result and Where_ may filter on it.
                Val_ += "SELECT A.*" & vbNewLine
                Val_ += ",DH.DocNo" & vbNewLine
                Val_ += ",DH.FDate" & vbNewLine
                Val_ += ",DH.RowDesc AS DocH_RowDesc" & vbNewLine
                Val_ += ",ATV.FullRowCode AS AC_AccountTree_ID_C" & vbNewLine
                Val_ += ",ATV.FullRowName AS AC_AccountTree_ID_N" & vbNewLine
                Val_ += ",ECV.FullRowCode AS AC_ExpenseCenter_ID_C" & vbNewLine
                Val_ += ",ECV.FullRowName AS AC_ExpenseCenter_ID_N" & vbNewLine
                Val_ += ",PV.FullRowCode AS AC_Project_ID_C" & vbNewLine
                Val_ += ",PV.FullRowName AS AC_Project_ID_N" & vbNewLine
                Val_ += ",AF.RowCode AS AC_AccountFloat_ID_C" & vbNewLine
                Val_ += ",AF.RowName AS AC_AccountFloat_ID_N" & vbNewLine
                Val_ += "FROM AC_DocD A" & vbNewLine
                ' LEFT JOINs keep lines whose header or lookup row is missing, with NULL in those
                ' columns. Under an interval condition a NULL header date or number fails the
                ' test, so headerless lines appear only when no interval condition is added.
                Val_ += "LEFT JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbNewLine
                Val_ += "LEFT JOIN AC_AccountTree ATV ON A.AC_AccountTree_ID = ATV.RowID" & vbNewLine
                Val_ += "LEFT JOIN AC_ExpenseCenter ECV ON A.AC_ExpenseCenter_ID = ECV.RowID" & vbNewLine
                Val_ += "LEFT JOIN AC_Project PV ON A.AC_Project_ID = PV.RowID" & vbNewLine
                Val_ += "LEFT JOIN AC_AccountFloat AF ON A.AC_AccountFloat_ID = AF.RowID" & vbNewLine
                Val_ += "WHERE (A.GN_Company_ID = @GN_Company_ID )" & vbNewLine
                Val_ += "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID )" & vbNewLine
                Select Case SearchDocs_
                    Case SearchDocs.DontSearch
                    Case SearchDocs.IntervalFDate
                        ' The journal uses both bounds only and has no cumulative figure.
                        Val_ += "AND (DH.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbNewLine
                    Case SearchDocs.IntervalDocNo
                        Val_ += "AND (DH.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbNewLine
                End Select
                Val_ += "" & vbNewLine
                Val_ += "" & vbNewLine

                Dim Qrc As String = ""
                Qrc += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                Qrc += "SELECT * FROM " & vbNewLine
                Qrc += "(" & Val_ & ")Q" & vbNewLine
                Qrc += "WHERE (1=1) " & vbNewLine
                Qrc += Where_ & vbNewLine
                ' ORDER BY is applied to the outer query after Where_, so Where_ can hold only
                ' conditions; an ORDER BY of its own would make the text invalid.
                Qrc += "ORDER BY FDate ASC,DocNo ASC,SortInDocH ASC" & vbNewLine
                Qrc += "" & vbNewLine
                With CMD_
                    Cn_.Open()
                    .Connection = Cn_
                    .CommandType = CommandType.Text
                    .CommandTimeout = 2000
                    .CommandText = Qrc
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                End With
                DA_.SelectCommand = CMD_
                DA_.Fill(DS_)
            Catch SqlExp1 As SqlClient.SqlException
                WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(SqlExp1))
            Finally
                CMD_.Dispose()
                DA_.Dispose()
                If Cn_.State = ConnectionState.Open Then
                    Cn_.Close()
                End If
            End Try
            Return If(DS_.Tables.Count > 0, DS_.Tables(0), New DataTable)
        End Function


        ''' <summary>
        ''' Reports, for each AC_AccountFloat_ID found on lines, the range totals and the clamped
        ''' net up to the upper bound, then attaches the float's and its group's code and name.
        ''' AC_AccountFloatGroup_ID_ keeps floats of one group, and -1 keeps all of them.
        ''' </summary>
        Public Function Taraz_AccountFloat(ByVal FDate_1_ As String,
                                ByVal FDate_2_ As String,
                                ByVal DocNo_1_ As Int64,
                                ByVal DocNo_2_ As Int64,
                                ByVal SearchDocs_ As SearchDocs,
                                ByVal AC_AccountFloatGroup_ID_ As Int64,
                                ByVal Where_ As String) As System.Data.DataTable

            Dim DS_ As New DataSet
            Dim DA_ As New SqlClient.SqlDataAdapter
            Dim Cn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim CMD_ As New SqlClient.SqlCommand
            Try
                Dim Val_ As String
                Val_ = ""
                Val_ += "SELECT " & vbNewLine
                Val_ += "V3.AC_AccountFloat_ID AS RowID" & vbNewLine
                Val_ += ",AFG.RowCode AS AC_AccountFloatGroup_ID_C" & vbNewLine
                Val_ += ",AFG.RowName AS AC_AccountFloatGroup_ID_N" & vbNewLine
                Val_ += ",AF.RowCode AS AC_AccountFloat_ID_C" & vbNewLine
                Val_ += ",AF.RowName AS AC_AccountFloat_ID_N" & vbNewLine
                Val_ += ",V3.SumBed" & vbNewLine
                Val_ += ",V3.SumBes" & vbNewLine
                Val_ += ",V3.MonBed" & vbNewLine
                Val_ += ",V3.MonBes" & vbNewLine
                Val_ += "FROM" & vbNewLine
                Val_ += "(" & vbNewLine
                Val_ += "SELECT " & vbNewLine
                Val_ += "V2.AC_AccountFloat_ID" & vbNewLine
                Val_ += ",V2.SumBed" & vbNewLine
                Val_ += ",V2.SumBes" & vbNewLine
                Val_ += ",CASE WHEN V2.MonBed > 0 THEN V2.MonBed ELSE 0 END AS MonBed" & vbNewLine
                Val_ += ",CASE WHEN V2.MonBes > 0 THEN V2.MonBes ELSE 0 END AS MonBes" & vbNewLine
                Val_ += "FROM" & vbNewLine
                Val_ += "(" & vbNewLine
                Val_ += "SELECT" & vbNewLine
                Val_ += "V1.AC_AccountFloat_ID" & vbNewLine
                ' Summing per float merges the range branch with the net branch; each branch
                ' groups by float, so at most two rows feed each sum.
                Val_ += ",SUM(V1.SumBed) AS SumBed" & vbNewLine
                Val_ += ",SUM(V1.SumBes) AS SumBes" & vbNewLine
                Val_ += ",SUM(V1.MonBed) AS MonBed" & vbNewLine
                Val_ += ",SUM(V1.MonBes) AS MonBes" & vbNewLine
                Val_ += "FROM" & vbNewLine
                Val_ += "(" & vbNewLine
                Val_ += "SELECT " & vbNewLine
                Val_ += "A.AC_AccountFloat_ID" & vbNewLine
                Val_ += ",SUM(A.BedTot) AS SumBed" & vbNewLine
                Val_ += ",SUM(A.BesTot) AS SumBes" & vbNewLine
                Val_ += ",0 AS MonBed" & vbNewLine
                Val_ += ",0 AS MonBes" & vbNewLine
                Val_ += "FROM AC_DocD A" & vbNewLine
                ' With the LEFT JOIN, a line without a header is counted when no interval is
                ' chosen but fails any date or number test, because its DH columns are NULL.
                Val_ += "LEFT JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbNewLine
                Val_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                Val_ += "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbNewLine
                ' Lines without a float are excluded in both branches, so no NULL-ID group forms.
                Val_ += "AND (A.AC_AccountFloat_ID IS NOT NULL)" & vbNewLine
                Select Case SearchDocs_
                    Case SearchDocs.DontSearch
                    Case SearchDocs.IntervalFDate
                        Val_ += "AND (DH.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbNewLine
                    Case SearchDocs.IntervalDocNo
                        Val_ += "AND (DH.DocNo BETWEEN @DocNo_1 AND @DocNo_2)" & vbNewLine
                End Select
                Val_ += "GROUP BY A.AC_AccountFloat_ID" & vbNewLine
                Val_ += "UNION ALL" & vbNewLine
                Val_ += "SELECT " & vbNewLine
                Val_ += "A.AC_AccountFloat_ID" & vbNewLine
                Val_ += ",0 AS SumBed" & vbNewLine
                Val_ += ",0 AS SumBes" & vbNewLine
                Val_ += ",SUM(A.BedTot) - SUM(A.BesTot) AS MonBed" & vbNewLine
                Val_ += ",SUM(A.BesTot) - SUM(A.BedTot) AS MonBes" & vbNewLine
                Val_ += "FROM AC_DocD A" & vbNewLine
                Val_ += "LEFT JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbNewLine
                Val_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                Val_ += "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbNewLine
                Val_ += "AND (A.AC_AccountFloat_ID IS NOT NULL)" & vbNewLine
                Select Case SearchDocs_
                    Case SearchDocs.DontSearch
                    Case SearchDocs.IntervalFDate
                        ' Upper bound only, so earlier lines in the year count toward the net.
                        ' Example: BedTot 400 before the range and BesTot 100 inside it give
                        ' SumBed 0, SumBes 100, MonBed 300 and MonBes 0.
                        Val_ += "AND (DH.FDate <= @FDate_2)" & vbNewLine
                    Case SearchDocs.IntervalDocNo
                        Val_ += "AND (DH.DocNo <= @DocNo_2)" & vbNewLine
                End Select
                Val_ += "GROUP BY A.AC_AccountFloat_ID" & vbNewLine
                Val_ += ")V1" & vbNewLine
                Val_ += "GROUP BY V1.AC_AccountFloat_ID" & vbNewLine
                Val_ += ")V2" & vbNewLine
                Val_ += ")V3" & vbNewLine
                ' LEFT JOINs keep float IDs missing from AC_AccountFloat with NULL codes, but the
                ' group filter below then drops them unless the argument is -1, since a NULL group
                ' ID never equals a number.
                Val_ += "LEFT JOIN AC_AccountFloat AF ON V3.AC_AccountFloat_ID = AF.RowID" & vbNewLine
                Val_ += "LEFT JOIN AC_AccountFloatGroup AFG ON AF.AC_AccountFloatGroup_ID = AFG.RowID" & vbNewLine
                Val_ += "WHERE ((AF.AC_AccountFloatGroup_ID = @AC_AccountFloatGroup_ID) OR (@AC_AccountFloatGroup_ID = -1))" & vbNewLine
                Val_ += "" & vbNewLine

                Dim Qrc As String = ""
                Qrc += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                Qrc += "SELECT * FROM " & vbNewLine
                Qrc += "(" & Val_ & ")Q" & vbNewLine
                Qrc += "WHERE (1=1) " & vbNewLine
                Qrc += Where_ & vbNewLine
                Qrc += "" & vbNewLine
                With CMD_
                    Cn_.Open()
                    .Connection = Cn_
                    .CommandType = CommandType.Text
                    .CommandTimeout = 2000
                    .CommandText = Qrc
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                    ' The group filter is applied after aggregation, on the joined float rows, so
                    ' it removes whole floats without changing the figures of the floats that
                    ' remain.
                    .Parameters.AddWithValue("@AC_AccountFloatGroup_ID", AC_AccountFloatGroup_ID_)
                End With
                DA_.SelectCommand = CMD_
                DA_.Fill(DS_)
            Catch SqlExp1 As SqlClient.SqlException
                WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(SqlExp1))
            Finally
                CMD_.Dispose()
                DA_.Dispose()
                If Cn_.State = ConnectionState.Open Then
                    Cn_.Close()
                End If
            End Try
            Return If(DS_.Tables.Count > 0, DS_.Tables(0), New DataTable)
        End Function

    End Class
End Namespace
