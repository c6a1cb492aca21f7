' Builds read-only accounting reports over the document detail table, for one document's lines or
' for one account's ledger, and returns each as a DataTable or a Decimal. Each method assembles a
' T-SQL batch as text, opens its own connection, runs the batch and closes the connection in
' Finally. Most queries are scoped by the company and financial year read from CurrentCompanyInfo_
' and CurrentFinancialYearInfo_, so results depend on that shared state being set before the call.
' Every batch wraps its main query as derived table Q and then appends the caller's Where_ after
' WHERE (1=1), so Where_ must be empty or start with AND, and it can use Q's aliased columns.
' MonbedDaftarHesab sums the lines before a lower bound under the same account-path filter that
' DaftarHesab uses, so its result fits DaftarHesab's MonBed_ starting value, which DaftarHesab
' then carries forward row by row.
Option Strict On
Imports System.Data.SqlClient
Imports WelmeviaLibrary.Msg
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.Utility
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports ERP_Common.PublicSharedFunctions
Imports ERP_Common.Constants


Namespace Accounting



    Partial Public Class AC_Reports

#Region "ViewDocD_AccountLastLevel"

        ''' <summary>
        ''' Returns every detail line of one document in the current company and year, with code and
        ''' name columns for the account, expense center, project and float, sorted by SortInDocH.
        ''' </summary>
        Public Function ViewDocD_AccountLastLevel(ByVal AC_DocH_ID_ As Long, ByVal Where_ As String) As DataTable

            Dim ds As New DataSet
            Dim com As New SqlClient.SqlCommand
            Dim da As New SqlClient.SqlDataAdapter
            Dim cn As New SqlClient.SqlConnection(CnString)
            Try

                Dim SQL_temp As String
                Dim SQL As String

                ' These SELECT INTO statements copy the three hierarchy views into session temp
                ' tables before the main query joins them. Account tree rows are filtered by
                ' company and year, but expense centers and projects are filtered by company only.
                ' The statements must come before the main SELECT in the same batch, because that
                ' SELECT refers to the # tables.
                SQL_temp = ""
                SQL_temp += "SELECT A.* " & vbNewLine
                SQL_temp += "INTO #AC_AccountTree_View" & vbNewLine
                SQL_temp += "FROM AC_AccountTree_View A" & vbNewLine
                SQL_temp += "INNER JOIN AC_AccountTree AT ON A.RowID = AT.RowID" & vbNewLine
                SQL_temp += "WHERE (AT.GN_Company_ID = @GN_Company_ID) " & vbNewLine
                SQL_temp += "AND (AT.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbNewLine
                SQL_temp += ";" & vbNewLine
                SQL_temp += "SELECT A.* " & vbNewLine
                SQL_temp += "INTO #AC_ExpenseCenter_View" & vbNewLine
                SQL_temp += "FROM AC_ExpenseCenter_View A" & vbNewLine
                SQL_temp += "INNER JOIN AC_ExpenseCenter EC ON A.RowID = EC.RowID" & vbNewLine
                SQL_temp += "WHERE (EC.GN_Company_ID = @GN_Company_ID )" & vbNewLine
                SQL_temp += ";" & vbNewLine
                SQL_temp += "SELECT A.* " & vbNewLine
                SQL_temp += "INTO #AC_Project_View" & vbNewLine
                SQL_temp += "FROM AC_Project_View A" & vbNewLine
                SQL_temp += "INNER JOIN AC_Project P ON A.RowID = P.RowID" & vbNewLine
                SQL_temp += "WHERE (P.GN_Company_ID = @GN_Company_ID )" & vbNewLine
                SQL_temp += ";" & vbNewLine
                SQL_temp += "" & vbNewLine
                SQL_temp += "" & vbNewLine

                SQL = ""
                ' A.* carries every detail column, including SortInDocH, which the outer ORDER BY
                ' needs.
                SQL += "SELECT A.*" & vbNewLine
                SQL += ",ATV.FullRowCode AS AC_AccountTree_ID_C" & vbNewLine
                SQL += ",ATV.FullRowName AS AC_AccountTree_ID_N" & vbNewLine
                SQL += ",ECV.FullRowCode AS AC_ExpenseCenter_ID_C" & vbNewLine
                SQL += ",ECV.FullRowName AS AC_ExpenseCenter_ID_N" & vbNewLine
                SQL += ",PV.FullRowCode AS AC_Project_ID_C" & vbNewLine
                SQL += ",PV.FullRowName AS AC_Project_ID_N" & vbNewLine
                SQL += ",AF.RowCode AS AC_AccountFloat_ID_C" & vbNewLine
                SQL += ",AF.RowName AS AC_AccountFloat_ID_N" & vbNewLine
                SQL += "FROM AC_DocD A" & vbNewLine
                ' LEFT JOINs keep a line even when its account, expense center, project or float
                ' id is null or has no match. In that case only the _C and _N columns for that
                ' link come back null.
                SQL += "LEFT JOIN #AC_AccountTree_View ATV ON A.AC_AccountTree_ID = ATV.RowID" & vbNewLine
                SQL += "LEFT JOIN #AC_ExpenseCenter_View ECV ON A.AC_ExpenseCenter_ID = ECV.RowID" & vbNewLine
                SQL += "LEFT JOIN #AC_Project_View PV ON A.AC_Project_ID = PV.RowID" & vbNewLine
                SQL += "LEFT JOIN AC_AccountFloat AF ON A.AC_AccountFloat_ID = AF.RowID" & vbNewLine
                SQL += "WHERE (A.AC_DocH_ID = @AC_DocH_ID )" & vbNewLine
                SQL += "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID )" & vbNewLine
                SQL += "AND (A.GN_Company_ID = @GN_Company_ID )" & vbNewLine
                SQL += "" & vbNewLine
                SQL += "" & vbNewLine

                Dim SQL_Final As String = ""
                ' READ UNCOMMITTED lets these reads go ahead without waiting on locks held by open
                ' transactions, so rows not yet committed may appear in the report.
                SQL_Final += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                SQL_Final += SQL_temp & vbNewLine
                SQL_Final += "SELECT * FROM " & vbNewLine
                ' Wrapping the query as Q lets Where_ filter on the aliased columns, for example
                ' AND Q.AC_AccountTree_ID_C LIKE N'1%', which the inner WHERE could not see.
                SQL_Final += "(" & SQL & ")Q" & vbNewLine
                SQL_Final += "WHERE (1=1) " & vbNewLine
                SQL_Final += Where_ & vbNewLine
                SQL_Final += "ORDER BY Q.SortInDocH ASC" & vbNewLine


                cn.Open()
                With com
                    .Connection = cn
                    .CommandType = CommandType.Text
                    ' CommandTimeout is in seconds, so 2000 allows a little over 33 minutes before
                    ' the command is cancelled.
                    .CommandTimeout = 2000
                    .CommandText = SQL_Final
                    ' The same parameter names appear in both the temp-table statements and the
                    ' main query, so one value for each serves the whole batch.
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@AC_DocH_ID", AC_DocH_ID_)
                End With
                da.SelectCommand = com
                da.Fill(ds)

            Catch Exp As SqlException
                ErrSql(GetFarsiException(Exp))

            Finally
                com.Dispose()
                da.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            ' SET and SELECT INTO return no result set, so the first table the adapter fills is
            ' the final SELECT.
            Return ds.Tables(0)

        End Function

#End Region

#Region "ViewDocD_AccountKol"

        ''' <summary>
        ''' Returns one row per top-level account that has lines in the document, with each
        ''' account's debit and credit totals summed up from all its descendant accounts, plus its
        ''' group code and name and its type name.
        ''' </summary>
        Public Function ViewDocD_AccountKol(ByVal AC_DocH_ID_ As Long, ByVal Where_ As String) As DataTable

            Dim ds As New DataSet
            Dim com As New SqlClient.SqlCommand
            Dim da As New SqlClient.SqlDataAdapter
            Dim cn As New SqlClient.SqlConnection(CnString)
            Try

                Dim SQL As String


                SQL = ""
                SQL += "SELECT ATV.RowID " & vbNewLine
                SQL += ",ATV.FullRowCode AS AC_AccountTree_ID_C" & vbNewLine
                SQL += ",ATV.FullRowName AS AC_AccountTree_ID_N" & vbNewLine
                SQL += ",SUM(V1.SumBed) AS SumBed" & vbNewLine
                SQL += ",SUM(V1.SumBes) AS SumBes" & vbNewLine
                SQL += ",AG.RowCode AS AC_AccountGroup_ID_C" & vbNewLine
                SQL += ",AG.RowName AS AC_AccountGroup_ID_N" & vbNewLine
                SQL += ",FAT.RowName AS AC_Fix_AccountType_ID_N" & vbNewLine
                SQL += "FROM AC_AccountTree_View ATV" & vbNewLine
                SQL += "INNER JOIN AC_AccountTree AT ON ATV.RowID = AT.RowID" & vbNewLine
                SQL += "INNER JOIN AC_AccountGroup AG ON AT.AC_AccountGroup_ID = AG.RowID" & vbNewLine
                SQL += "INNER JOIN AC_Fix_AccountType FAT ON AG.AC_Fix_AccountType_ID = FAT.RowID" & vbNewLine
                ' V1 first totals the document's lines per account, and the outer query then rolls
                ' those totals up to level-1 ancestors by matching code prefixes.
                SQL += "INNER JOIN" & vbNewLine
                SQL += "(" & vbNewLine
                SQL += "SELECT A.AC_AccountTree_ID" & vbNewLine
                SQL += ",SUM(A.BedTot) AS SumBed" & vbNewLine
                SQL += ",SUM(A.BesTot) AS SumBes" & vbNewLine
                SQL += ",ATV.FullRowCode" & vbNewLine
                SQL += "FROM AC_DocD A" & vbNewLine
                SQL += "INNER JOIN AC_AccountTree_View ATV ON A.AC_AccountTree_ID = ATV.RowID" & vbNewLine
                SQL += "WHERE A.AC_DocH_ID = @AC_DocH_ID" & vbNewLine
                SQL += "GROUP BY A.AC_AccountTree_ID,ATV.FullRowCode" & vbNewLine
                SQL += ")V1" & vbNewLine
                ' A '-' is appended to both codes so a prefix only matches whole segments. With
                ' top code '1', the pattern is '1-%': '1-02-' matches but '10-02-' does not, so
                ' lines of account 10 are not counted under account 1.
                SQL += "ON (V1.FullRowCode + '-') LIKE N'' + (ATV.FullRowCode + '-') + '%'" & vbNewLine
                ' AccountLevel = 1 keeps only top-level accounts as targets. The INNER JOIN drops
                ' top-level accounts that have no matching lines.
                SQL += "WHERE (ATV.AccountLevel = 1)" & vbNewLine
                SQL += "AND (AT.GN_Company_ID = @GN_Company_ID )" & vbNewLine
                SQL += "AND (AT.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbNewLine
                ' All non-aggregated output columns are in the GROUP BY, so there is exactly one
                ' row per top-level account.
                SQL += "GROUP BY ATV.RowID,ATV.FullRowCode,ATV.FullRowName,AG.RowCode ,AG.RowName,FAT.RowName" & vbNewLine
                SQL += "" & vbNewLine
                SQL += "" & vbNewLine

                Dim SQL_Final As String = ""
                SQL_Final += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                SQL_Final += "SELECT * FROM " & vbNewLine
                SQL_Final += "(" & SQL & ")Q" & vbNewLine
                SQL_Final += "WHERE (1=1) " & vbNewLine
                SQL_Final += Where_ & vbNewLine
                SQL_Final += "" & vbNewLine

                cn.Open()
                With com
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandTimeout = 2000
                    .CommandText = SQL_Final
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@AC_DocH_ID", AC_DocH_ID_)
                End With
                da.SelectCommand = com
                da.Fill(ds)

            Catch Exp As SqlException
                ErrSql(GetFarsiException(Exp))

            Finally
                com.Dispose()
                da.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return ds.Tables(0)

        End Function

#End Region

#Region "ViewDocD_AccountLastLevel_Grouped"

        ''' <summary>
        ''' Returns each account of one document up to twice: one row with its summed debit-only
        ''' lines and one row with its summed credit-only lines. It filters by document id only, not
        ''' by company or year.
        ''' </summary>
        Public Function ViewDocD_AccountLastLevel_Grouped(ByVal AC_DocH_ID_ As Long, ByVal Where_ As String) As DataTable

            Dim ds As New DataSet
            Dim com As New SqlClient.SqlCommand
            Dim da As New SqlClient.SqlDataAdapter
            Dim cn As New SqlClient.SqlConnection(CnString)
            Try

                Dim SQL As String

                SQL = ""
                SQL += "SELECT A.AC_AccountTree_ID AS RowID" & vbNewLine
                SQL += ",AT.FullRowCode" & vbNewLine
                SQL += ",AT.FullRowName" & vbNewLine
                SQL += ",SUM(A.BedTot) AS SumBedTot" & vbNewLine
                SQL += ",SUM(A.BesTot) AS SumBesTot" & vbNewLine
                SQL += "FROM AC_DocD A" & vbNewLine
                SQL += "LEFT JOIN AC_AccountTree AT ON A.AC_AccountTree_ID = AT.RowID" & vbNewLine
                SQL += "WHERE (A.AC_DocH_ID = @AC_DocH_ID )" & vbNewLine
                ' The first half takes lines with BesTot = 0. For an account with lines (100,0),
                ' (50,0) and (0,30), it yields SumBedTot 150 and SumBesTot 0.
                SQL += "AND (A.BesTot = 0)" & vbNewLine
                SQL += "GROUP BY A.AC_AccountTree_ID, AT.FullRowCode, AT.FullRowName" & vbNewLine
                ' UNION ALL keeps both halves even when they are identical. The column names come
                ' from the first half, so the second half's AC_AccountTree_ID appears as RowID. A
                ' line with both totals zero falls into both halves.
                SQL += "UNION ALL" & vbNewLine
                SQL += "SELECT A.AC_AccountTree_ID" & vbNewLine
                SQL += ",AT.FullRowCode" & vbNewLine
                SQL += ",AT.FullRowName" & vbNewLine
                SQL += ",SUM(A.BedTot) AS SumBedTot" & vbNewLine
                SQL += ",SUM(A.BesTot) AS SumBesTot" & vbNewLine
                SQL += "FROM AC_DocD A" & vbNewLine
                SQL += "LEFT JOIN AC_AccountTree AT ON A.AC_AccountTree_ID = AT.RowID" & vbNewLine
                SQL += "WHERE (A.AC_DocH_ID = @AC_DocH_ID )" & vbNewLine
                ' In the same example, the second half yields 0 and 30 for the account. The caller
                ' therefore receives two rows for that account, not one row netting 120.
                SQL += "AND (A.BedTot = 0)" & vbNewLine
                SQL += "GROUP BY A.AC_AccountTree_ID, AT.FullRowCode, AT.FullRowName" & vbNewLine
                SQL += "" & vbNewLine

                Dim SQL_Final As String = ""
                SQL_Final += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                SQL_Final += "SELECT * FROM " & vbNewLine
                SQL_Final += "(" & SQL & ")Q" & vbNewLine
                SQL_Final += "WHERE (1=1) " & vbNewLine
                SQL_Final += Where_ & vbNewLine
                SQL_Final += "" & vbNewLine

                cn.Open()
                With com
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandTimeout = 2000
                    .CommandText = SQL_Final
                    .Parameters.AddWithValue("@AC_DocH_ID", AC_DocH_ID_)
                End With
                da.SelectCommand = com
                da.Fill(ds)

            Catch Exp As SqlException
                With PublicVariables.Err_
                    .ErrDesc = Exp.Message
                    ' ErrNumber joins the VB Err.Number and the SQL error code with '/' so both
                    ' are kept in one string.
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(Exp.ErrorCode)
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_Reports.ViewDocD_AccountLastLevel_Grouped"
                End With
                ' Throw rethrows the original SqlException after the details are recorded, so
                ' callers still see the failure.
                Throw

            Catch ex As Exception
                ' Non-SQL exceptions are recorded in Err_ without a rethrow, and execution
                ' continues to the Return after Finally.
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_Reports.ViewDocD_AccountLastLevel_Grouped"
                End With

            Finally
                com.Dispose()
                da.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return ds.Tables(0)

        End Function

#End Region

#Region "DaftarHesab"

        ''' <summary>
        ''' Returns the ledger lines of an account and of every account whose path passes through
        ''' it, in date order. A running balance is filled into each row, starting from MonBed_.
        ''' </summary>
        Public Function DaftarHesab(ByVal AC_AccountTree_ID_ As Long,
                                    ByVal MonBed_ As Decimal,
                                    ByVal FDate_1_ As String,
                                    ByVal FDate_2_ As String,
                                    ByVal DocNo_1_ As Long,
                                    ByVal DocNo_2_ As Long,
                                    ByVal SearchDocs_ As SearchDocs,
                                    ByVal Where_ As String) As DataTable

            Dim ds As New DataSet
            Dim dt_Result As DataTable
            Dim com As New SqlClient.SqlCommand
            Dim da As New SqlClient.SqlDataAdapter
            Dim cn As New SqlClient.SqlConnection(CnString)
            Try

                Dim SQL_temp As String
                Dim SQL As String

                SQL_temp = ""
                ' This looks up the chosen account's own level, so the path join below can pick,
                ' for each line, its ancestor at that same level. If the id is not found,
                ' @RowLevel stays NULL, no path row joins, and the ATP filter returns no rows.
                SQL_temp += "DECLARE @RowLevel AS TINYINT" & vbNewLine
                SQL_temp += "SELECT @RowLevel = A.RowLevel FROM AC_AccountTree A WHERE (A.RowID = @AC_AccountTree_ID_RowLevel)" & vbNewLine
                SQL_temp += "" & vbNewLine

                SQL = ""
                SQL += "SELECT A.RowID" & vbNewLine
                SQL += ",A.AC_AccountTree_ID" & vbNewLine
                SQL += ",A.BedTot" & vbNewLine
                SQL += ",A.BesTot" & vbNewLine
                ' BedTot * 0 creates a Mondeh column with BedTot's numeric type, and N'' creates a
                ' string MondehType column. Both start empty and are overwritten by the loop after
                ' the fill.
                SQL += ",A.BedTot * 0 AS Mondeh" & vbNewLine
                SQL += ",N'' AS MondehType" & vbNewLine
                SQL += ",A.RowDesc" & vbNewLine
                SQL += ",DH.FDate" & vbNewLine
                SQL += ",DH.DocNo" & vbNewLine
                SQL += ",DH.RowDesc AS AC_DocH_RowDesc" & vbNewLine
                SQL += ",AT.FullRowCode" & vbNewLine
                SQL += ",AT.FullRowName" & vbNewLine
                SQL += ",ATP.AC_AccountTree_ID_RowLevel" & vbNewLine
                SQL += "FROM AC_DocD A" & vbNewLine
                SQL += "LEFT JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbNewLine
                SQL += "LEFT JOIN AC_AccountTree AT ON A.AC_AccountTree_ID = AT.RowID" & vbNewLine
                SQL += "LEFT JOIN AC_AccountTreePath ATP ON ATP.AC_AccountTree_ID = A.AC_AccountTree_ID AND ATP.RowLevel = @RowLevel" & vbNewLine
                SQL += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                SQL += "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbNewLine
                ' This keeps only lines whose path entry at the chosen level is the chosen
                ' account, which selects the whole subtree under it.
                SQL += "AND (ATP.AC_AccountTree_ID_RowLevel = @AC_AccountTree_ID_RowLevel)" & vbNewLine

                Select Case SearchDocs_
                    Case SearchDocs.All

                    ' Both bounds are inclusive with BETWEEN. Only the bounds for the chosen mode
                    ' are used in the query, though all four are always sent as parameters.
                    Case SearchDocs.ByFDate
                        SQL += "AND (DH.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbNewLine

                    Case SearchDocs.ByDocNo
                        SQL += "AND (DH.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbNewLine

                End Select

                SQL += "" & vbNewLine

                Dim SQL_Final As String = ""
                SQL_Final += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                SQL_Final += SQL_temp & vbNewLine
                SQL_Final += "SELECT * FROM " & vbNewLine
                SQL_Final += "(" & SQL & ")Q" & vbNewLine
                SQL_Final += "WHERE (1=1) " & vbNewLine
                SQL_Final += Where_ & vbNewLine
                ' The running balance below depends on this order, because the loop adds the rows
                ' in the order they are returned. RowID breaks ties between lines on the same
                ' date.
                SQL_Final += "ORDER BY FDate ASC, RowID ASC" & vbNewLine
                SQL_Final += "" & vbNewLine
                cn.Open()
                With com
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandTimeout = 2000
                    .CommandText = SQL_Final
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                    ' One value fills @AC_AccountTree_ID_RowLevel for both the level lookup and
                    ' the subtree filter.
                    .Parameters.AddWithValue("@AC_AccountTree_ID_RowLevel", AC_AccountTree_ID_)
                End With
                da.SelectCommand = com
                da.Fill(ds)


            Catch Exp As SqlException
                With PublicVariables.Err_
                    .ErrDesc = Exp.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(Exp.ErrorCode)
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_Reports.DaftarHesab"
                End With
                Throw

            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_Reports.DaftarHesab"
                End With

            Finally
                com.Dispose()
                da.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try


            ' The loop runs after the connection has closed and works only on the filled table.
            dt_Result = ds.Tables(0)
            For i As Integer = 0 To dt_Result.Rows.Count - 1

                Dim BedTot_ As Decimal = GetNumericValue(dt_Result.Rows(i)("BedTot"))
                Dim BesTot_ As Decimal = GetNumericValue(dt_Result.Rows(i)("BesTot"))

                'ابتدا مانده اول دوره را محاسبه میکنیم و در متغییر مانده قرار میدهیم 
                'سپس مقدار بدهکار  را به مقدار مانده اولیه اضافه کرده و سپس مقدار بستانکار را از آن کم میکنیم . نتیجه را در متغییر مانده میریزیم 
                'با هر بار تکرار حلقه مقادیر بدهکار و بستانکار رکورد فعلی به متغییر مانده اضافه و یا از آن کم میشود و بقیه مراحل ادامه پیدا میکند تا درآخر به مانده برسد.
                MonBed_ = (MonBed_ + BedTot_) - BesTot_


                'ستون مانده بدهکار و بستانکار را با استفاده از مقدار متغییر مانده پر میکنیم 
                dt_Result.Rows(i)("Mondeh") = System.Math.Abs(MonBed_)

                If MonBed_ > 0 Then
                    dt_Result.Rows(i)("MondehType") = "بدهکار"

                ElseIf MonBed_ < 0 Then
                    dt_Result.Rows(i)("MondehType") = "بستانکار"

                ElseIf MonBed_ = 0 Then
                    dt_Result.Rows(i)("MondehType") = "بدون مانده"

                End If


            Next

            ' AcceptChanges marks the computed Mondeh and MondehType edits as unchanged, so the
            ' returned table carries no pending modifications.
            dt_Result.AcceptChanges()

            Return dt_Result
        End Function

#End Region

#Region "MonbedDaftarHesab"

        ''' <summary>
        ''' Returns the summed BedTot minus BesTot of an account's subtree, either over the whole
        ''' year or over the lines strictly before the lower date or document number.
        ''' </summary>
        Public Function MonbedDaftarHesab(ByVal AC_AccountTree_ID_ As Long,
                                          ByVal FDate_1_ As String,
                                          ByVal DocNo_1_ As Long,
                                          ByVal SearchDocs_ As SearchDocs,
                                          ByVal Where_ As String) As Decimal

            ' Nothing for a Decimal is 0D, so that is the value returned if execution fails before
            ' the scalar is assigned.
            Dim Monbed_ As Decimal = Nothing
            Dim com As New SqlClient.SqlCommand
            Dim cn As New SqlClient.SqlConnection(CnString)
            Try

                Dim SQL_temp As String
                Dim SQL As String

                SQL_temp = ""
                SQL_temp += "DECLARE @RowLevel AS TINYINT" & vbNewLine
                SQL_temp += "SELECT @RowLevel = A.RowLevel FROM AC_AccountTree A WHERE (A.RowID = @AC_AccountTree_ID_RowLevel)" & vbNewLine
                SQL_temp += "" & vbNewLine

                SQL = ""

                ' ISNULL around each SUM turns an empty match into 0 instead of NULL. Without
                ' GROUP BY the aggregate always yields exactly one row.
                SQL += "SELECT ISNULL(SUM(A.BedTot),0) - ISNULL(SUM(A.BesTot),0) AS MonBed" & vbNewLine
                SQL += "FROM AC_DocD A" & vbNewLine
                SQL += "LEFT JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbNewLine
                SQL += "LEFT JOIN AC_AccountTree AT ON A.AC_AccountTree_ID = AT.RowID" & vbNewLine
                SQL += "LEFT JOIN AC_AccountTreePath ATP ON ATP.AC_AccountTree_ID = A.AC_AccountTree_ID AND ATP.RowLevel = @RowLevel" & vbNewLine
                SQL += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                SQL += "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbNewLine
                SQL += "AND (ATP.AC_AccountTree_ID_RowLevel = @AC_AccountTree_ID_RowLevel)" & vbNewLine

                Select Case SearchDocs_
                    Case SearchDocs.All
                    ' The strict < leaves out the lower bound itself, which DaftarHesab's
                    ' inclusive BETWEEN covers. For example, for FDate_1 '1402/01/01', lines dated
                    ' before it form the opening sum, and lines dated on it are listed in the
                    ' ledger.
                    Case SearchDocs.ByFDate
                        SQL += "AND (DH.FDate < @FDate_1 )" & vbNewLine

                    Case SearchDocs.ByDocNo
                        SQL += "AND (DH.DocNo < @DocNo_1 )" & vbNewLine

                End Select
                SQL += "" & vbNewLine

                Dim SQL_Final As String = ""
                SQL_Final += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                SQL_Final += SQL_temp & vbNewLine
                SQL_Final += "SELECT * FROM " & vbNewLine
                SQL_Final += "(" & SQL & ")Q" & vbNewLine
                SQL_Final += "WHERE (1=1) " & vbNewLine
                ' Where_ can only test the single MonBed column here. If it filters out the one
                ' row, ExecuteScalar returns Nothing, which is passed to GetNumericValue with 0D.
                SQL_Final += Where_ & vbNewLine
                SQL_Final += "" & vbNewLine
                SQL_Final += "" & vbNewLine
                cn.Open()
                With com
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandTimeout = 2000
                    .CommandText = SQL_Final
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@AC_AccountTree_ID_RowLevel", AC_AccountTree_ID_)
                End With

                ' ExecuteScalar reads the first column of the first row of the first result set.
                ' DECLARE and the variable assignment return no result set, so that row is MonBed.
                Monbed_ = GetNumericValue(com.ExecuteScalar(), 0D)

            Catch Exp As SqlException
                With PublicVariables.Err_
                    .ErrDesc = Exp.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(Exp.ErrorCode)
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_Reports.MonbedDaftarHesab"
                End With
                ' The original exception is rethrown after its details are recorded.
                Throw

            Catch ex As Exception
                ' Other exceptions are recorded in Err_ and not rethrown, and the method returns
                ' whatever Monbed_ holds at that point.
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_Reports.MonbedDaftarHesab"
                End With

            Finally
                com.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return Monbed_

        End Function

#End Region


    End Class

End Namespace
