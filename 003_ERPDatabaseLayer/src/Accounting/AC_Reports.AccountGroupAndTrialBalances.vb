' Builds and runs three read-only trial-balance style queries over AC_DocD detail rows joined to
' their AC_DocH headers, each returning a DataTable. Each function assembles a UNION ALL of
' aggregated branches in which every branch fills only its own pair of amount columns and zeroes
' the rest, then sums those branches per key so the pairs line up in one row. The result is
' wrapped as `SELECT * FROM (...)Q WHERE (1=1)` plus a caller-supplied filter, and run on a fresh
' connection under READ UNCOMMITTED. Company and financial year always come from PublicVariables,
' so those must be set before any call.
Imports ERP_Common
Imports WelmeviaLibrary
Imports System.Data.SqlClient

Namespace Accounting
Partial Public Class AC_Reports


    ''' <summary>
    ''' Returns one row per account group, rolling every detail row up to its level-1 tree node.
    ''' SumBed/SumBes cover the selected date or document-number range; MonBed/MonBes cover
    ''' everything from the start of the year up to the end of that range. With SearchWithoutDoc, or
    ''' any enum value not listed, no range filter is added and both pairs cover the whole financial
    ''' year.
    ''' </summary>
    Function Taraz_AccountGroup(FDate_1_ As String, FDate_2_ As String, DocNo_1_ As Long, DocNo_2_ As Long, SearchDocs_ As ERP_Common.Enums.SearchDocs _
                                , ByVal Where_ As String _
                                ) As DataTable
        ' Created outside the Try so the Finally block can dispose and close them whether the
        ' query succeeds or throws.
        Dim DS As New DataSet()
        Dim DA As New SqlClient.SqlDataAdapter
        Dim Cn0 As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim CmC As New SqlClient.SqlCommand
        Try
            Dim Str_Q_Final As String = ""
            Dim Str_Q1 As String = ""

            Str_Q1 = ""
            ' This outer level turns the two-branch union V1 into one row per group. Each branch
            ' contributes zeros to the other branch's columns, so SUM simply merges the two rows.
            Str_Q1 &= "SELECT V1.AC_AccountGroup_ID AS RowID" & vbCrLf
            Str_Q1 &= ",AG.RowCode AS AC_AccountGroup_ID_C" & vbCrLf
            Str_Q1 &= ",AG.RowName AS AC_AccountGroup_ID_N" & vbCrLf
            Str_Q1 &= ",SUM(V1.SumBed) AS SumBed" & vbCrLf
            Str_Q1 &= ",SUM(V1.SumBes) AS SumBes" & vbCrLf
            ' The net is clamped after summing, so only one side stays positive. Example: BedTot
            ' 500 and BesTot 300 give MonBed 200 and MonBes -200, and the CASE turns MonBes into
            ' 0. A balanced group shows 0 on both sides.
            Str_Q1 &= ",CASE WHEN SUM(V1.MonBed) > 0 THEN SUM(V1.MonBed) ELSE 0 END AS MonBed" & vbCrLf
            Str_Q1 &= ",CASE WHEN SUM(V1.MonBes) > 0 THEN SUM(V1.MonBes) ELSE 0 END AS MonBes" & vbCrLf
            Str_Q1 &= "FROM" & vbCrLf
            Str_Q1 &= "(" & vbCrLf
            ' First branch: it gives the net running balance per group up to the end of the range.
            ' The start bound is left out on purpose, so documents dated before FDate_1 still
            ' count here.
            Str_Q1 &= "SELECT AT.AC_AccountGroup_ID" & vbCrLf
            Str_Q1 &= ",0 AS SumBed" & vbCrLf
            Str_Q1 &= ",0 AS SumBes" & vbCrLf
            Str_Q1 &= ",SUM(A.BedTot) - SUM(A.BesTot) AS MonBed" & vbCrLf
            Str_Q1 &= ",SUM(A.BesTot) - SUM(A.BedTot) AS MonBes" & vbCrLf
            Str_Q1 &= "FROM AC_DocD A" & vbCrLf
            ' Each detail row is mapped through AC_AccountTreePath to the tree node at RowLevel 1,
            ' and that node's AC_AccountGroup_ID becomes the grouping key. Detail rows with no
            ' level-1 path row are dropped by the INNER JOIN.
            Str_Q1 &= "INNER JOIN AC_AccountTreePath ATP ON A.AC_AccountTree_ID = ATP.AC_AccountTree_ID AND ATP.RowLevel = 1" & vbCrLf
            Str_Q1 &= "INNER JOIN AC_AccountTree AT ON ATP.AC_AccountTree_ID_RowLevel = AT.RowID" & vbCrLf
            Str_Q1 &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
            Str_Q1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Q1 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf


            ' Only the upper bound applies in this branch. Example: a document dated before
            ' FDate_1 with BedTot 100 adds 100 to MonBed but nothing to SumBed.
            Select Case SearchDocs_
                Case ERP_Common.Enums.SearchDocs.SearchWithoutDoc

                Case ERP_Common.Enums.SearchDocs.SearchBy_Date
                    Str_Q1 &= "AND (DH.FDate <= @FDate_2)" & vbCrLf
                Case ERP_Common.Enums.SearchDocs.SearchBy_DocNo
                    Str_Q1 &= "AND (DH.DocNo <= @DocNo_2)" & vbCrLf
            End Select

            ' The inner GROUP BY gives at most one row per group per branch before the outer SUM
            ' merges them.
            Str_Q1 &= "GROUP BY AT.AC_AccountGroup_ID " & vbCrLf
            ' Second branch: it holds the gross debit and credit totals of documents inside the
            ' range only.
            Str_Q1 &= "UNION ALL" & vbCrLf
            Str_Q1 &= "SELECT AT.AC_AccountGroup_ID" & vbCrLf
            Str_Q1 &= ",SUM(A.BedTot) AS SumBed" & vbCrLf
            Str_Q1 &= ",SUM(A.BesTot) AS SumBes" & vbCrLf
            Str_Q1 &= ",0 AS MonBed" & vbCrLf
            Str_Q1 &= ",0 AS MonBes" & vbCrLf
            Str_Q1 &= "FROM AC_DocD A" & vbCrLf
            Str_Q1 &= "INNER JOIN AC_AccountTreePath ATP ON A.AC_AccountTree_ID = ATP.AC_AccountTree_ID AND ATP.RowLevel = 1" & vbCrLf
            Str_Q1 &= "INNER JOIN AC_AccountTree AT ON ATP.AC_AccountTree_ID_RowLevel = AT.RowID" & vbCrLf
            Str_Q1 &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
            Str_Q1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Q1 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf


            Select Case SearchDocs_
                Case ERP_Common.Enums.SearchDocs.SearchWithoutDoc

                Case ERP_Common.Enums.SearchDocs.SearchBy_Date
                    ' BETWEEN is inclusive at both ends, so documents dated exactly FDate_1 or
                    ' FDate_2, or numbered DocNo_1 or DocNo_2, are included.
                    Str_Q1 &= "AND (DH.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
                Case ERP_Common.Enums.SearchDocs.SearchBy_DocNo
                    Str_Q1 &= "AND (DH.DocNo BETWEEN @DocNo_1 AND @DocNo_2)" & vbCrLf
            End Select

            Str_Q1 &= "GROUP BY AT.AC_AccountGroup_ID " & vbCrLf
            Str_Q1 &= ")V1" & vbCrLf
            ' A group that appears in V1 but has no AC_AccountGroup row is dropped here.
            Str_Q1 &= "INNER JOIN AC_AccountGroup AG ON V1.AC_AccountGroup_ID = AG.RowID" & vbCrLf
            Str_Q1 &= "GROUP BY V1.AC_AccountGroup_ID , AG.RowCode , AG.RowName" & vbCrLf
            Str_Q1 &= "" & vbCrLf


            Str_Q_Final = ""
            ' The whole batch reads without taking shared locks, so totals can include rows from
            ' uncommitted transactions. The SET statement returns no result set, so the SELECT's
            ' rows still land in Tables(0).
            Str_Q_Final &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_Q_Final &= "SELECT * FROM " & vbCrLf
            Str_Q_Final &= "(" & Str_Q1 & ")Q" & vbCrLf
            ' `(1=1)` lets Where_ be either empty or a string of conditions that start with a
            ' connector such as AND. Those conditions can refer only to columns of Q, such as
            ' MonBed or AC_AccountGroup_ID_C.
            Str_Q_Final &= "WHERE (1=1) " & vbCrLf
            Str_Q_Final &= Where_ & vbCrLf
            Str_Q_Final &= "" & vbCrLf

            Cn0.Open()
            With CmC
                .Connection = Cn0
                .CommandType = CommandType.Text
                ' The timeout is in seconds, so a long report can run for roughly 33 minutes
                ' before the command gives up.
                .CommandTimeout = 2000
                .CommandText = Str_Q_Final
                ' All six parameters are added in every search mode. Those the chosen mode leaves
                ' out of the text are simply not referenced by the SQL.
                .Parameters.AddWithValue("@AC_FinancialYear_ID", PublicVariables.CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
                .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
            End With
            DA.SelectCommand = CmC
            ' Fill opens no connection of its own here, because Cn0 is already open. It creates
            ' the table the method returns.
            DA.Fill(DS)
        Catch ex As SqlException
            ' Only SqlException is handled. The error is shown through Msg and an empty DataTable
            ' with no columns is returned. Any other exception propagates after Finally runs.
            Msg.ErrSql(Msg.GetFarsiException(ex))
            Return New DataTable()
        Finally
            ' The command and adapter are disposed and the connection is closed on every path,
            ' including the early return from the Catch block.
            CmC.Dispose()
            DA.Dispose()
            If Cn0.State = ConnectionState.Open Then Cn0.Close()
        End Try
        ' Reached only when Fill succeeded, so Tables(0) holds the query's single result set.
        Return DS.Tables(0)
    End Function


    ''' <summary>
    ''' Returns one row per account that appears directly on detail rows, with no tree roll-up, and
    ''' four pairs of amounts. MonBed1/MonBes1 are the net of type-2 headers over the whole year.
    ''' SumBed1/SumBes1 are the totals of other header types within the range. SumBed/SumBes are all
    ''' in-range totals. MonBed/MonBes are the net from the start of the year to the end of the
    ''' range.
    ''' </summary>
    Function Taraz_Azmayeshi_LastLevel(FDate_1_ As String, FDate_2_ As String, DocNo_1_ As Long, DocNo_2_ As Long, SearchDocs_ As ERP_Common.Enums.SearchDocs _
                                , ByVal Where_ As String _
                                ) As DataTable
        Dim DS As New DataSet()
        Dim DA As New SqlClient.SqlDataAdapter
        Dim Cn0 As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim CmC As New SqlClient.SqlCommand
        Try
            Dim Str_Q_Final As String = ""
            Dim Str_Q1 As String = ""
            Dim Str_Q0 As String = ""

            ' Str_Q0 holds only two line breaks and is placed ahead of the SELECT, so it does not
            ' change the query's result.
            Str_Q0 &= vbCrLf
            Str_Q0 &= vbCrLf


            Str_Q1 = ""
            Str_Q1 &= "SELECT" & vbCrLf
            Str_Q1 &= "V2.AC_AccountTree_ID AS RowID" & vbCrLf
            Str_Q1 &= ",V2.AC_AccountTree_ID_C " & vbCrLf
            Str_Q1 &= ",V2.AC_AccountTree_ID_N" & vbCrLf
            ' V2 has already summed the branches per account, so the clamp applies to the final
            ' net. At most one side of each Mon pair is positive.
            Str_Q1 &= ",CASE WHEN V2.MonBed1 > 0 THEN V2.MonBed1 ELSE 0 END AS MonBed1" & vbCrLf
            Str_Q1 &= ",CASE WHEN V2.MonBes1 > 0 THEN V2.MonBes1 ELSE 0 END AS MonBes1" & vbCrLf
            Str_Q1 &= ",V2.SumBed1" & vbCrLf
            Str_Q1 &= ",V2.SumBes1" & vbCrLf
            Str_Q1 &= ",V2.SumBed" & vbCrLf
            Str_Q1 &= ",V2.SumBes" & vbCrLf
            Str_Q1 &= ",CASE WHEN V2.MonBed > 0 THEN V2.MonBed ELSE 0 END AS MonBed" & vbCrLf
            Str_Q1 &= ",CASE WHEN V2.MonBes > 0 THEN V2.MonBes ELSE 0 END AS MonBes" & vbCrLf
            ' A constant 0, so callers that read AccountLevel get the same column as
            ' Taraz_Azmayeshi_Accounts, which fills it from the tree.
            Str_Q1 &= ",0 AS AccountLevel" & vbCrLf
            Str_Q1 &= "FROM" & vbCrLf
            Str_Q1 &= "(" & vbCrLf
            Str_Q1 &= "SELECT" & vbCrLf
            Str_Q1 &= "V1.AC_AccountTree_ID" & vbCrLf
            Str_Q1 &= ",ATV.FullRowCode AS AC_AccountTree_ID_C" & vbCrLf
            Str_Q1 &= ",ATV.FullRowName AS AC_AccountTree_ID_N" & vbCrLf
            Str_Q1 &= ",SUM(V1.MonBed1) AS  MonBed1" & vbCrLf
            Str_Q1 &= ",SUM(V1.MonBes1) AS MonBes1" & vbCrLf
            Str_Q1 &= ",SUM(V1.SumBed1) AS SumBed1" & vbCrLf
            Str_Q1 &= ",SUM(V1.SumBes1) AS SumBes1" & vbCrLf
            Str_Q1 &= ",SUM(V1.SumBed) AS SumBed" & vbCrLf
            Str_Q1 &= ",SUM(V1.SumBes) AS SumBes" & vbCrLf
            Str_Q1 &= ",SUM(V1.MonBed) AS MonBed" & vbCrLf
            Str_Q1 &= ",SUM(V1.MonBes) AS MonBes" & vbCrLf
            Str_Q1 &= "FROM" & vbCrLf
            Str_Q1 &= "(" & vbCrLf
            Str_Q1 &= "SELECT" & vbCrLf
            ' Branch 1: the net balance of lines whose header has AC_Fix_DocHType_ID = 2. No date
            ' or document-number filter is added here, so it covers the whole financial year in
            ' every search mode.
            Str_Q1 &= "A.AC_AccountTree_ID" & vbCrLf
            Str_Q1 &= ",SUM(A.BedTot) - SUM(A.BesTot) AS MonBed1" & vbCrLf
            Str_Q1 &= ",SUM(A.BesTot) - SUM(A.BedTot) As MonBes1" & vbCrLf
            Str_Q1 &= ",0 AS SumBed1" & vbCrLf
            Str_Q1 &= ",0 AS SumBes1" & vbCrLf
            Str_Q1 &= ",0 AS SumBed" & vbCrLf
            Str_Q1 &= ",0 AS SumBes" & vbCrLf
            Str_Q1 &= ",0 AS MonBed" & vbCrLf
            Str_Q1 &= ",0 AS MonBes" & vbCrLf
            Str_Q1 &= "FROM AC_DocD A " & vbCrLf
            ' The type test in the WHERE compares a header column, so detail rows without a
            ' matching header fail it and are excluded despite the LEFT JOIN.
            Str_Q1 &= "LEFT JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
            Str_Q1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Q1 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            Str_Q1 &= "AND (DH.AC_Fix_DocHType_ID = 2) " & vbCrLf
            Str_Q1 &= "GROUP BY A.AC_AccountTree_ID" & vbCrLf
            Str_Q1 &= "UNION ALL" & vbCrLf
            ' Branch 2: gross totals of lines whose header type is not 2, limited to the selected
            ' range.
            Str_Q1 &= "SELECT" & vbCrLf
            Str_Q1 &= "A.AC_AccountTree_ID" & vbCrLf
            Str_Q1 &= ",0 AS MonBed1" & vbCrLf
            Str_Q1 &= ",0 As MonBes1" & vbCrLf
            Str_Q1 &= ",SUM(A.BedTot) AS SumBed1" & vbCrLf
            Str_Q1 &= ",SUM(A.BesTot) AS SumBes1" & vbCrLf
            Str_Q1 &= ",0 AS SumBed" & vbCrLf
            Str_Q1 &= ",0 AS SumBes" & vbCrLf
            Str_Q1 &= ",0 AS MonBed" & vbCrLf
            Str_Q1 &= ",0 AS MonBes" & vbCrLf
            Str_Q1 &= "FROM AC_DocD A " & vbCrLf
            Str_Q1 &= "LEFT JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
            Str_Q1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Q1 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            Str_Q1 &= "AND (DH.AC_Fix_DocHType_ID <> 2) " & vbCrLf

            ' This Select has no SearchWithoutDoc case. That mode, like any other unlisted value,
            ' adds no range condition.
            Select Case SearchDocs_
                Case ERP_Common.Enums.SearchDocs.SearchBy_Date
                    Str_Q1 &= "AND (DH.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
                Case ERP_Common.Enums.SearchDocs.SearchBy_DocNo
                    Str_Q1 &= "AND (DH.DocNo BETWEEN @DocNo_1 AND @DocNo_2)" & vbCrLf
            End Select
            Str_Q1 &= "GROUP BY A.AC_AccountTree_ID" & vbCrLf
            Str_Q1 &= "UNION ALL" & vbCrLf
            ' Branch 3: gross totals of all header types in the range. Without a range filter it
            ' has no condition on DH, so detail rows with no header are also counted here.
            Str_Q1 &= "SELECT" & vbCrLf
            Str_Q1 &= "A.AC_AccountTree_ID" & vbCrLf
            Str_Q1 &= ",0 AS MonBed1" & vbCrLf
            Str_Q1 &= ",0 As MonBes1" & vbCrLf
            Str_Q1 &= ",0 AS SumBed1" & vbCrLf
            Str_Q1 &= ",0 AS SumBes1" & vbCrLf
            Str_Q1 &= ",SUM(A.BedTot) AS SumBed" & vbCrLf
            Str_Q1 &= ",SUM(A.BesTot) AS SumBes" & vbCrLf
            Str_Q1 &= ",0 AS MonBed" & vbCrLf
            Str_Q1 &= ",0 AS MonBes" & vbCrLf
            Str_Q1 &= "FROM AC_DocD A " & vbCrLf
            Str_Q1 &= "LEFT JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
            Str_Q1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Q1 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            Select Case SearchDocs_
                Case ERP_Common.Enums.SearchDocs.SearchBy_Date
                    Str_Q1 &= "AND (DH.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
                Case ERP_Common.Enums.SearchDocs.SearchBy_DocNo
                    Str_Q1 &= "AND (DH.DocNo BETWEEN @DocNo_1 AND @DocNo_2)" & vbCrLf
            End Select
            Str_Q1 &= "GROUP BY A.AC_AccountTree_ID" & vbCrLf
            Str_Q1 &= "UNION ALL" & vbCrLf
            ' Branch 4: the net balance of all header types from the start of the year up to the
            ' end of the range. It has no lower bound, for the same reason as the running balance
            ' in Taraz_AccountGroup.
            Str_Q1 &= "SELECT" & vbCrLf
            Str_Q1 &= "A.AC_AccountTree_ID" & vbCrLf
            Str_Q1 &= ",0 AS MonBed1" & vbCrLf
            Str_Q1 &= ",0 As MonBes1" & vbCrLf
            Str_Q1 &= ",0 AS SumBed1" & vbCrLf
            Str_Q1 &= ",0 AS SumBes1" & vbCrLf
            Str_Q1 &= ",0 AS SumBed" & vbCrLf
            Str_Q1 &= ",0 AS SumBes" & vbCrLf
            Str_Q1 &= ",SUM(A.BedTot) - SUM(A.BesTot) AS MonBed" & vbCrLf
            Str_Q1 &= ",SUM(A.BesTot) - SUM(A.BedTot) AS MonBes" & vbCrLf
            Str_Q1 &= "FROM AC_DocD A " & vbCrLf
            Str_Q1 &= "LEFT JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
            Str_Q1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Q1 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            Select Case SearchDocs_
                Case ERP_Common.Enums.SearchDocs.SearchBy_Date
                    ' Only the upper bound applies in this branch, so documents before FDate_1 or
                    ' DocNo_1 still count toward MonBed/MonBes.
                    Str_Q1 &= "AND (DH.FDate <= @FDate_2)" & vbCrLf
                Case ERP_Common.Enums.SearchDocs.SearchBy_DocNo
                    Str_Q1 &= "AND (DH.DocNo <= @DocNo_2)" & vbCrLf

            End Select
            Str_Q1 &= "GROUP BY A.AC_AccountTree_ID" & vbCrLf
            Str_Q1 &= ")V1" & vbCrLf
            ' A LEFT JOIN keeps accounts that have no AC_AccountTree row. Their code and name come
            ' out NULL instead of the row being lost.
            Str_Q1 &= "LEFT JOIN AC_AccountTree ATV ON V1.AC_AccountTree_ID = ATV.RowID" & vbCrLf
            Str_Q1 &= "GROUP BY V1.AC_AccountTree_ID , ATV.FullRowCode , ATV.FullRowName" & vbCrLf
            Str_Q1 &= ")V2" & vbCrLf
            Str_Q1 &= "" & vbCrLf

            Str_Q_Final = ""
            Str_Q_Final &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' Str_Q0 sits between the SET statement and the outer SELECT. Anything added to it
            ' runs in the same batch before the report query.
            Str_Q_Final &= Str_Q0 & vbCrLf
            Str_Q_Final &= "SELECT * FROM " & vbCrLf
            Str_Q_Final &= "(" & Str_Q1 & ")Q" & vbCrLf
            Str_Q_Final &= "WHERE (1=1) " & vbCrLf
            Str_Q_Final &= Where_ & vbCrLf
            Str_Q_Final &= "" & vbCrLf

            Cn0.Open()
            With CmC
                .Connection = Cn0
                .CommandType = CommandType.Text
                .CommandTimeout = 2000
                .CommandText = Str_Q_Final
                ' Parameter setup matches the other two functions. @RowLevel and
                ' @AC_AccountTree_ID are not used by this query.
                .Parameters.AddWithValue("@AC_FinancialYear_ID", PublicVariables.CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
                .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
            End With
            DA.SelectCommand = CmC
            DA.Fill(DS)
        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
            Return New DataTable()
        Finally
            CmC.Dispose()
            DA.Dispose()
            If Cn0.State = ConnectionState.Open Then Cn0.Close()
        End Try
        ' Returns the filled table, or nothing more if the Catch already returned an empty one.
        Return DS.Tables(0)
    End Function


    ''' <summary>
    ''' Like Taraz_Azmayeshi_LastLevel, but each detail row is first rolled up to its tree node at
    ''' AccountLevel_ through AC_AccountTreePath. The same four amount pairs are produced per node.
    ''' AC_AccountTree_ID_ limits the result to nodes whose AC_AccountTree_ID column equals it, and
    ''' -1 turns that limit off.
    ''' </summary>
    Function Taraz_Azmayeshi_Accounts(FDate_1_ As String, FDate_2_ As String, DocNo_1_ As Long, DocNo_2_ As Long, SearchDocs_ As ERP_Common.Enums.SearchDocs, AccountLevel_ As Integer, AC_AccountTree_ID_ As Long _
                                , ByVal Where_ As String _
                                ) As DataTable
        Dim DS As New DataSet()
        Dim DA As New SqlClient.SqlDataAdapter
        Dim Cn0 As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim CmC As New SqlClient.SqlCommand
        Try
            Dim Str_Q_Final As String = ""
            Dim Str_Q1 As String = ""


            Str_Q1 = ""
            Str_Q1 &= "SELECT V1.RowID" & vbCrLf
            Str_Q1 &= ",AT.FullRowCode AS AC_AccountTree_ID_C" & vbCrLf
            Str_Q1 &= ",AT.FullRowName AS AC_AccountTree_ID_N" & vbCrLf
            ' Taken from the tree row, so for a roll-up every row carries the level that the node
            ' stores.
            Str_Q1 &= ",AT.RowLevel AS AccountLevel" & vbCrLf
            ' The four branches are summed per node before clamping. Example: type-2 lines with
            ' BedTot 1000 and BesTot 1500 give MonBed1 -500 → 0 and MonBes1 500.
            Str_Q1 &= ",CASE WHEN SUM(V1.MonBed1) > 0 THEN SUM(V1.MonBed1) ELSE 0 END AS MonBed1" & vbCrLf
            Str_Q1 &= ",CASE WHEN SUM(V1.MonBes1) > 0 THEN SUM(V1.MonBes1) ELSE 0 END AS MonBes1" & vbCrLf
            Str_Q1 &= ",SUM(V1.SumBed1) AS SumBed1" & vbCrLf
            Str_Q1 &= ",SUM(V1.SumBes1) AS SumBes1" & vbCrLf
            Str_Q1 &= ",SUM(V1.SumBed) AS SumBed" & vbCrLf
            Str_Q1 &= ",SUM(V1.SumBes) AS SumBes" & vbCrLf
            Str_Q1 &= ",CASE WHEN SUM(V1.MonBed) > 0 THEN SUM(V1.MonBed) ELSE 0 END AS MonBed" & vbCrLf
            Str_Q1 &= ",CASE WHEN SUM(V1.MonBes) > 0 THEN SUM(V1.MonBes) ELSE 0 END AS MonBes" & vbCrLf
            Str_Q1 &= "FROM" & vbCrLf
            Str_Q1 &= "(" & vbCrLf
            ' Branch 1: the net of lines with header type 2, over the whole year in every search
            ' mode.
            Str_Q1 &= "SELECT AT.RowID" & vbCrLf
            Str_Q1 &= ",SUM(A.BedTot) - SUM(A.BesTot) AS MonBed1" & vbCrLf
            Str_Q1 &= ",SUM(A.BesTot) - SUM(A.BedTot) AS MonBes1" & vbCrLf
            Str_Q1 &= ",0 AS SumBed1" & vbCrLf
            Str_Q1 &= ",0 AS SumBes1" & vbCrLf
            Str_Q1 &= ",0 AS SumBed" & vbCrLf
            Str_Q1 &= ",0 AS SumBes" & vbCrLf
            Str_Q1 &= ",0 AS MonBed" & vbCrLf
            Str_Q1 &= ",0 AS MonBes" & vbCrLf
            Str_Q1 &= "FROM AC_DocD A" & vbCrLf
            ' Each detail account is mapped to the node at @RowLevel. Accounts with no path row at
            ' that level are dropped, so a level deeper than an account's own depth returns
            ' nothing for it.
            Str_Q1 &= "INNER JOIN AC_AccountTreePath ATP ON A.AC_AccountTree_ID = ATP.AC_AccountTree_ID AND ATP.RowLevel = @RowLevel" & vbCrLf
            Str_Q1 &= "INNER JOIN AC_AccountTree AT ON ATP.AC_AccountTree_ID_RowLevel = AT.RowID" & vbCrLf
            Str_Q1 &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
            Str_Q1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Q1 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            ' When @AC_AccountTree_ID is -1 the OR is always true and every node at the level is
            ' kept. Any other value keeps only nodes whose AC_AccountTree_ID column equals it. The
            ' same test is repeated in all four branches so the pairs stay consistent.
            Str_Q1 &= "AND ((AT.AC_AccountTree_ID = @AC_AccountTree_ID) OR (@AC_AccountTree_ID = -1))" & vbCrLf
            ' Branch 2 below uses the opposite test, so each line falls into exactly one of the
            ' two type-split branches.
            Str_Q1 &= "AND (DH.AC_Fix_DocHType_ID = 2)" & vbCrLf
            Str_Q1 &= "GROUP BY AT.RowID " & vbCrLf
            Str_Q1 &= "UNION ALL" & vbCrLf
            Str_Q1 &= "SELECT AT.RowID" & vbCrLf
            Str_Q1 &= ",0 AS MonBed1" & vbCrLf
            Str_Q1 &= ",0 AS MonBes1" & vbCrLf
            Str_Q1 &= ",SUM(A.BedTot) AS SumBed1" & vbCrLf
            Str_Q1 &= ",SUM(A.BesTot) AS SumBes1" & vbCrLf
            Str_Q1 &= ",0 AS SumBed" & vbCrLf
            Str_Q1 &= ",0 AS SumBes" & vbCrLf
            Str_Q1 &= ",0 AS MonBed" & vbCrLf
            Str_Q1 &= ",0 AS MonBes" & vbCrLf
            Str_Q1 &= "FROM AC_DocD A" & vbCrLf
            Str_Q1 &= "INNER JOIN AC_AccountTreePath ATP ON A.AC_AccountTree_ID = ATP.AC_AccountTree_ID AND ATP.RowLevel = @RowLevel" & vbCrLf
            Str_Q1 &= "INNER JOIN AC_AccountTree AT ON ATP.AC_AccountTree_ID_RowLevel = AT.RowID" & vbCrLf
            Str_Q1 &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
            Str_Q1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Q1 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            Str_Q1 &= "AND ((AT.AC_AccountTree_ID = @AC_AccountTree_ID) OR (@AC_AccountTree_ID = -1))" & vbCrLf
            Str_Q1 &= "AND (DH.AC_Fix_DocHType_ID <> 2)" & vbCrLf

            ' SearchWithoutDoc is listed but adds nothing, so that mode reports the whole year in
            ' this branch and the next.
            Select Case SearchDocs_
                Case ERP_Common.Enums.SearchDocs.SearchWithoutDoc
                Case ERP_Common.Enums.SearchDocs.SearchBy_Date
                    Str_Q1 &= "AND (DH.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
                Case ERP_Common.Enums.SearchDocs.SearchBy_DocNo
                    Str_Q1 &= "AND (DH.DocNo BETWEEN @DocNo_1 AND @DocNo_2)" & vbCrLf
            End Select

            Str_Q1 &= "GROUP BY AT.RowID " & vbCrLf
            Str_Q1 &= "UNION ALL" & vbCrLf
            Str_Q1 &= "SELECT AT.RowID" & vbCrLf
            Str_Q1 &= ",0 AS MonBed1" & vbCrLf
            Str_Q1 &= ",0 AS MonBes1" & vbCrLf
            Str_Q1 &= ",0 AS SumBed1" & vbCrLf
            Str_Q1 &= ",0 AS SumBes1" & vbCrLf
            Str_Q1 &= ",SUM(A.BedTot) AS SumBed" & vbCrLf
            Str_Q1 &= ",SUM(A.BesTot) AS SumBes" & vbCrLf
            Str_Q1 &= ",0 AS MonBed" & vbCrLf
            Str_Q1 &= ",0 AS MonBes" & vbCrLf
            Str_Q1 &= "FROM AC_DocD A" & vbCrLf
            Str_Q1 &= "INNER JOIN AC_AccountTreePath ATP ON A.AC_AccountTree_ID = ATP.AC_AccountTree_ID AND ATP.RowLevel = @RowLevel" & vbCrLf
            Str_Q1 &= "INNER JOIN AC_AccountTree AT ON ATP.AC_AccountTree_ID_RowLevel = AT.RowID" & vbCrLf
            Str_Q1 &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
            Str_Q1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Q1 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            Str_Q1 &= "AND ((AT.AC_AccountTree_ID = @AC_AccountTree_ID) OR (@AC_AccountTree_ID = -1))" & vbCrLf

            Select Case SearchDocs_
                Case ERP_Common.Enums.SearchDocs.SearchWithoutDoc
                Case ERP_Common.Enums.SearchDocs.SearchBy_Date
                    Str_Q1 &= "AND (DH.FDate BETWEEN @FDate_1 AND @FDate_2)" & vbCrLf
                Case ERP_Common.Enums.SearchDocs.SearchBy_DocNo
                    Str_Q1 &= "AND (DH.DocNo BETWEEN @DocNo_1 AND @DocNo_2)" & vbCrLf
            End Select

            Str_Q1 &= "GROUP BY AT.RowID " & vbCrLf
            Str_Q1 &= "UNION ALL" & vbCrLf
            ' Branch 4: the net running balance from the start of the year, summed per node.
            Str_Q1 &= "SELECT AT.RowID" & vbCrLf
            Str_Q1 &= ",0 AS MonBed1" & vbCrLf
            Str_Q1 &= ",0 AS MonBes1" & vbCrLf
            Str_Q1 &= ",0 AS SumBed1" & vbCrLf
            Str_Q1 &= ",0 AS SumBes1" & vbCrLf
            Str_Q1 &= ",0 AS SumBed" & vbCrLf
            Str_Q1 &= ",0 AS SumBes" & vbCrLf
            Str_Q1 &= ",SUM(A.BedTot) - SUM(A.BesTot) AS MonBed" & vbCrLf
            Str_Q1 &= ",SUM(A.BesTot) - SUM(A.BedTot) AS MonBes" & vbCrLf
            Str_Q1 &= "FROM AC_DocD A" & vbCrLf
            Str_Q1 &= "INNER JOIN AC_AccountTreePath ATP ON A.AC_AccountTree_ID = ATP.AC_AccountTree_ID AND ATP.RowLevel = @RowLevel" & vbCrLf
            Str_Q1 &= "INNER JOIN AC_AccountTree AT ON ATP.AC_AccountTree_ID_RowLevel = AT.RowID" & vbCrLf
            Str_Q1 &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
            Str_Q1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Q1 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            Str_Q1 &= "AND ((AT.AC_AccountTree_ID = @AC_AccountTree_ID) OR (@AC_AccountTree_ID = -1))" & vbCrLf
            Select Case SearchDocs_
                Case ERP_Common.Enums.SearchDocs.SearchWithoutDoc
                Case ERP_Common.Enums.SearchDocs.SearchBy_Date
                    ' Only the end bound applies here, so the running balance includes everything
                    ' before the range start.
                    Str_Q1 &= "AND (DH.FDate <=  @FDate_2)" & vbCrLf
                Case ERP_Common.Enums.SearchDocs.SearchBy_DocNo
                    Str_Q1 &= "AND (DH.DocNo <=  @DocNo_2)" & vbCrLf
            End Select

            Str_Q1 &= "GROUP BY AT.RowID " & vbCrLf
            Str_Q1 &= ")V1" & vbCrLf
            ' Brings back the node's full code, name and level. Nodes whose RowID has no
            ' AC_AccountTree row drop out here.
            Str_Q1 &= "INNER JOIN AC_AccountTree AT ON V1.RowID = AT.RowID" & vbCrLf
            Str_Q1 &= "GROUP BY V1.RowID ,AT.FullRowCode ,AT.FullRowName ,AT.RowLevel" & vbCrLf
            Str_Q1 &= "" & vbCrLf
            Str_Q1 &= "" & vbCrLf


            Str_Q_Final = ""
            Str_Q_Final &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_Q_Final &= "SELECT * FROM " & vbCrLf
            Str_Q_Final &= "(" & Str_Q1 & ")Q" & vbCrLf
            Str_Q_Final &= "WHERE (1=1) " & vbCrLf
            Str_Q_Final &= Where_ & vbCrLf
            Str_Q_Final &= "" & vbCrLf

            Cn0.Open()
            With CmC
                .Connection = Cn0
                .CommandType = CommandType.Text
                .CommandTimeout = 2000
                .CommandText = Str_Q_Final
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@AC_FinancialYear_ID", PublicVariables.CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
                .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                ' Becomes @RowLevel in every branch's path join and picks which tree level the
                ' amounts are rolled up to.
                .Parameters.AddWithValue("@RowLevel", AccountLevel_)
                ' Pass -1 to include every node at the chosen level.
                .Parameters.AddWithValue("@AC_AccountTree_ID", AC_AccountTree_ID_)
            End With
            DA.SelectCommand = CmC
            DA.Fill(DS)
        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
            Return New DataTable()
        Finally
            CmC.Dispose()
            DA.Dispose()
            If Cn0.State = ConnectionState.Open Then Cn0.Close()
        End Try
        ' Holds one row per node that had at least one matching line in any branch, after the
        ' caller's Where_ filter.
        Return DS.Tables(0)
    End Function


End Class
End Namespace
