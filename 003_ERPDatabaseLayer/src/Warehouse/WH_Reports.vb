' Builds and runs read-only warehouse reports against SQL Server, and returns each result as a
' DataTable. Every public function follows the same path. It optionally declares a T-SQL variable
' holding the company's default coding system, builds an inner SELECT whose WHERE clause grows
' only for filters not set to -1, and wraps that SELECT as derived table Q. The caller's extra
' Where_ text is then appended to Q. Parameters come from the arguments and from
' PublicVariables.CurrentCompanyInfo_. Failures are written into the shared PublicVariables.Err_
' object before its RaiseError is called.
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports System.Data.SqlClient
Namespace Warehouse
''' <summary>
''' Stateless report class: each function opens its own connection, command and adapter and releases
''' them before returning, so instances can be reused freely between calls.
''' </summary>
Public Class WH_Reports
    ''' <summary>
    ''' Prefix for the ErrRutine value recorded on failure; each function appends its own name so
    ''' the error identifies the routine, e.g. "ERP_DatabaseLayer.Warehouse.WH_Reports.Stock".
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Warehouse.WH_Reports."

    ''' <summary>
    ''' Returns one row per good with its summed stock for the current company, plus barcode, names,
    ''' unit, category and type captions. Passing -1 for the warehouse, category or good disables
    ''' that filter, so -1 for all three lists every good with stock rows in every warehouse.
    ''' </summary>
    Public Function Stock(ByVal WH_Warehouse_ID_ As Long _
                           , ByVal CM_GoodCategory_ID_ As Long _
                           , ByVal CM_Good_ID_ As Long _
                           , ByVal Where_ As String _
                           ) As DataTable
        ' Filled by the adapter; the report is taken from its first table at the end.
        Dim _Ds As New DataSet
        Dim _Da As New SqlDataAdapter
        ' Connection is created here but opened only after the SQL text and parameters are
        ' complete, so time spent on the category lookup below does not hold it open.
        Dim _Cn As New SqlConnection(PublicVariables.CnString)
        Dim _Cm As New SqlCommand

        Try
            Dim _StrSQL, _StrSQL1, S As String

            ' Prefix batch that resolves the company's default coding system into
            ' @CM_CodingSystems_ID, which the barcode join below depends on.
            _StrSQL1 = ""
            _StrSQL1 &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
            ' A SELECT that assigns a variable returns no result set, so the report stays the
            ' first table the adapter fills. If no default row exists the variable stays NULL, the
            ' barcode join never matches and Barcode is NULL on every row; with several default
            ' rows, one of them is kept.
            _StrSQL1 &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
            _StrSQL1 &= "FROM CM_CodingSystems CS" & vbCrLf
            _StrSQL1 &= "WHERE (CS.IsDefault = 1)" & vbCrLf
            _StrSQL1 &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            _StrSQL1 &= "" & vbCrLf

            _StrSQL = ""
            _StrSQL &= "SELECT A.CM_Good_ID AS RowID" & vbCrLf
            ' ISNULL turns a NULL sum (all Stock values NULL) into 0, so the column is always
            ' numeric.
            _StrSQL &= ",ISNULL(SUM(A.Stock),0) AS Stock" & vbCrLf
            _StrSQL &= ",GC.Barcode" & vbCrLf
            _StrSQL &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
            _StrSQL &= ",G.CanPurchase" & vbCrLf
            _StrSQL &= ",G.CanSale" & vbCrLf
            _StrSQL &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            _StrSQL &= ",GCT.FullRowCode AS CM_GoodCategory_ID_C" & vbCrLf
            _StrSQL &= ",GCT.FullRowName AS CM_GoodCategory_ID_N" & vbCrLf
            _StrSQL &= ",FGT1.Caption AS CM_Fix_GoodType1_ID_N" & vbCrLf
            ' WH_Stock is the driving table; every lookup is a LEFT JOIN, so stock rows with
            ' missing master data are still summed and only show NULL names.
            _StrSQL &= "FROM WH_Stock A" & vbCrLf
            _StrSQL &= "LEFT JOIN WH_Warehouse W ON A.WH_Warehouse_ID = W.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN CM_MeasureUnit MU ON G.CM_MeasureUnit_ID_Main = MU.RowID" & vbCrLf
            ' The coding-system condition sits in the ON clause rather than WHERE, so goods
            ' without a code in that system keep their row with a NULL Barcode instead of being
            ' dropped.
            _StrSQL &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
            _StrSQL &= "LEFT JOIN CM_GoodCategory GCT ON G.CM_GoodCategory_ID = GCT.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN CM_Fix_GoodType1 FGT1 ON G.CM_Fix_GoodType1_ID = FGT1.RowID" & vbCrLf
            ' Company filter is always applied; the optional filters below are appended as AND
            ' clauses after it.
            _StrSQL &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' -1 is the "no filter" value for every ID argument in this class; any other value,
            ' including 0, adds an equality test.
            If WH_Warehouse_ID_ <> -1 Then
                _StrSQL &= "AND (A.WH_Warehouse_ID = @WH_Warehouse_ID)" & vbCrLf
            End If
            If CM_Good_ID_ <> -1 Then
                _StrSQL &= "AND (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
            End If
            ' Category filtering is hierarchical. The chosen category's FullRowCode is read first,
            ' then every category whose code lies under it is matched.
            If CM_GoodCategory_ID_ <> -1 Then
                Dim _CM_GoodCategory As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCategory
                ' Separate round trip through CM_GoodCategory before this command's connection is
                ' opened.
                Dim _Dt_CM_GoodCategory As DataTable = _CM_GoodCategory.Select_By_RowID(CM_GoodCategory_ID_)
                Dim _FullRowCode As String = ""
                ' When no category row is found, the code stays an empty string and that is what
                ' is sent as the pattern parameter.
                If _Dt_CM_GoodCategory.Rows.Count > 0 Then _FullRowCode = Validating.GetStringValue(_Dt_CM_GoodCategory.Rows(0).Item("FullRowCode"), "")
                ' Appending '-' to both sides makes the match stop at segment boundaries. With
                ' code "01-03", "01-03-" and "01-03-07-" match "01-03-%", but "01-030-" does not,
                ' because the character after "01-03" must be '-'.
                _StrSQL &= "AND (GCT.FullRowCode + '-' LIKE @GCT_FullRowCode + '-%')" & vbCrLf
                ' This parameter is added to _Cm during query building, before the With block adds
                ' the rest; the collection keeps both, so order of addition does not matter.
                _Cm.Parameters.AddWithValue("@GCT_FullRowCode", _FullRowCode.Trim)
            End If
            ' One output row per distinct combination of these columns. Stock from several
            ' warehouses or rows for the same good collapses into one Stock total when the joined
            ' descriptive values agree, e.g. rows of 5 and 7 give 12.
            _StrSQL &= "GROUP BY A.CM_Good_ID,GC.Barcode,G.RowName,G.CanPurchase,G.CanSale,MU.RowName,GCT.FullRowCode,GCT.FullRowName,FGT1.Caption" & vbCrLf
            _StrSQL &= "" & vbCrLf

            S = ""
            ' READ UNCOMMITTED lets the report read without waiting on locks held by open
            ' transactions, at the cost of possibly seeing rows those transactions have not
            ' committed; it applies to this session's statements that follow.
            S &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            S &= _StrSQL1 & vbCrLf
            S &= "SELECT * FROM " & vbCrLf
            ' Wrapping the query as Q exposes its aliases, such as CM_Good_ID_N and Stock, as
            ' plain columns, so Where_ can filter on computed and grouped values.
            S &= "(" & _StrSQL & ")Q" & vbCrLf
            ' (1=1) is always true and lets Where_ be empty or start directly with "AND ...", e.g.
            ' "AND Stock > 0".
            S &= "WHERE (1=1) " & vbCrLf
            ' Where_ is inserted as raw SQL text, not as a parameter, so it must be a complete,
            ' valid condition fragment referring to Q's columns.
            S &= Where_ & vbCrLf
            S &= "" & vbCrLf
            S &= "" & vbCrLf


            _Cn.Open()
            With _Cm
                .Connection = _Cn
                .CommandType = CommandType.Text
                .CommandText = S
                ' Timeout is in seconds, so long reports may run for more than half an hour before
                ' the command gives up.
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                ' Parameters are added whether or not their filter was appended; the command text
                ' alone decides which ones the server uses.
                .Parameters.AddWithValue("@WH_Warehouse_ID", WH_Warehouse_ID_)
                .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
            End With
            _Da.SelectCommand = _Cm
            ' Fill opens no connection of its own here since _Cn is already open, and it leaves
            ' the connection open for the Finally block to close.
            _Da.Fill(_Ds)
        Catch ex As SqlException
            ' SQL errors record the provider message and combine the VB Err number with
            ' SqlException.ErrorCode as "number/code" before the shared error object raises it.
            PublicVariables.Err_.ErrDesc = ex.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Stock"
            PublicVariables.Err_.RaiseError()
        Catch ex As Exception
            ' Non-SQL failures, such as a missing column in the category lookup, take their
            ' description and number from the VB Err object instead.
            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Stock"
            PublicVariables.Err_.RaiseError()
        Finally
            ' Runs on success and failure alike; the connection is closed only if Open succeeded,
            ' so a failed Open does not cause a second error here.
            _Cm.Dispose()
            _Da.Dispose()
            If _Cn.State = System.Data.ConnectionState.Open Then _Cn.Close()
        End Try
        ' Tables(0) is the outer SELECT's result, because the SET statement and the variable
        ' assignment produce no result sets.
        Return _Ds.Tables(0)
    End Function
    ''' <summary>
    ''' Returns the stock card for one good: its input and output detail lines across documents,
    ''' with quantities split into an input column and an output column. The good filter is always
    ''' applied, so CM_Good_ID_ of -1 is not a wildcard here. Warehouse and technical-number filters
    ''' use -1 as "any".
    ''' </summary>
    Public Function KardexKala(ByVal WH_Warehouse_ID_ As Long _
                     , ByVal CM_Good_ID_ As Long _
                     , ByVal CM_GoodTechnicalNoH_ID_ As Long _
                     , ByVal FDate_1_ As String _
                       , ByVal FDate_2_ As String _
                       , ByVal DocNo_1_ As Long _
                       , ByVal DocNo_2_ As Long _
                       , ByVal DocNo_3_ As Long _
                       , ByVal DocNo_4_ As Long _
                       , ByVal SearchDocs_ As ERP_Common.Enums.SearchDocs _
                       , ByVal Where_ As String _
                     ) As DataTable
        Dim _Ds As New DataSet
        Dim _Da As New SqlDataAdapter
        Dim _Cn As New SqlConnection(PublicVariables.CnString)
        Dim _Cm As New SqlCommand

        Try
            Dim _StrSQL, _StrSQL1, S As String

            ' No coding-system variable is needed since this report shows no barcode; the prefix
            ' batch is just a blank line.
            _StrSQL1 = ""
            _StrSQL1 &= "" & vbCrLf

            _StrSQL = ""
            _StrSQL &= "SELECT A.RowID" & vbCrLf
            ' SortType marks the source branch: 1 for input lines and 2 for output lines. No ORDER
            ' BY is applied here, so row order is left to the server or the caller.
            _StrSQL &= ",1 AS SortType" & vbCrLf
            _StrSQL &= ",W.RowName AS WH_Warehouse_ID_N" & vbCrLf
            _StrSQL &= ",IDH.FDate " & vbCrLf
            _StrSQL &= ",IDH.DocNo " & vbCrLf
            _StrSQL &= ",GTNH.TechnicalNo" & vbCrLf
            _StrSQL &= ",FIDHT.Caption AS WH_Fix_DocHType_ID_N" & vbCrLf
            ' Input lines put their quantity in Quantity_Input and 0 in Quantity_Output; the
            ' output branch does the opposite. A running balance can then be computed as input
            ' minus output.
            _StrSQL &= ",A.Quantity AS Quantity_Input" & vbCrLf
            _StrSQL &= ",0 AS Quantity_Output" & vbCrLf
            _StrSQL &= ",MU1.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            _StrSQL &= ",A.UnitPrice" & vbCrLf
            _StrSQL &= ",A.TotalPrice" & vbCrLf
            _StrSQL &= ",A.Quantity_Claculated " & vbCrLf
            _StrSQL &= ",MU2.RowName AS CM_MeasureUnit_ID_Main_N" & vbCrLf
            _StrSQL &= ",A.RowDesc" & vbCrLf
            _StrSQL &= "FROM WH_InputDocD A" & vbCrLf
            ' Inner joins here, unlike the other reports' left joins, drop any detail line whose
            ' header, type, warehouse or either unit row is missing.
            _StrSQL &= "INNER JOIN WH_InputDocH IDH ON A.WH_InputDocH_ID = IDH.RowID" & vbCrLf
            _StrSQL &= "INNER JOIN WH_Fix_InputDocHType FIDHT ON IDH.WH_Fix_InputDocHType_ID = FIDHT.RowID" & vbCrLf
            _StrSQL &= "INNER JOIN WH_Warehouse W ON IDH.WH_Warehouse_ID = W.RowID" & vbCrLf
            _StrSQL &= "INNER JOIN CM_MeasureUnit MU1 ON A.CM_MeasureUnit_ID = MU1.RowID" & vbCrLf
            _StrSQL &= "INNER JOIN CM_MeasureUnit MU2 ON A.CM_MeasureUnit_ID_Main = MU2.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf
            _StrSQL &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' Only lines with no parent detail reference are taken, so a line that points to
            ' another input line via WH_InputDocD_ID is excluded and not counted twice.
            _StrSQL &= "AND (A.WH_InputDocD_ID IS NULL)" & vbCrLf
            _StrSQL &= "AND (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
            If WH_Warehouse_ID_ <> -1 Then
                _StrSQL &= "AND (IDH.WH_Warehouse_ID = @WH_Warehouse_ID)" & vbCrLf
            End If
            If CM_GoodTechnicalNoH_ID_ <> -1 Then
                _StrSQL &= "AND (A.CM_GoodTechnicalNoH_ID = @CM_GoodTechnicalNoH_ID)" & vbCrLf
            End If
            ' AllDoc adds no range; SearchByDate and SearchByDocNo add one inclusive BETWEEN on
            ' the header, and any other enum value adds nothing.
            If SearchDocs_ <> ERP_Common.Enums.SearchDocs.AllDoc Then
                Select Case SearchDocs_
                    Case ERP_Common.Enums.SearchDocs.SearchByDate
                        _StrSQL &= "AND (IDH.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
                    Case ERP_Common.Enums.SearchDocs.SearchByDocNo
                        _StrSQL &= "AND (IDH.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf
                End Select
            End If

            ' UNION ALL keeps duplicate rows, so an input and an output line with identical values
            ' both appear. The column names of the combined result come from the first SELECT.
            _StrSQL &= "UNION ALL" & vbCrLf

            _StrSQL &= "SELECT A.RowID" & vbCrLf
            ' Columns in this branch are matched by position, not by alias, so adding or
            ' reordering a column requires the same change in both branches.
            _StrSQL &= ",2" & vbCrLf
            _StrSQL &= ",W.RowName" & vbCrLf
            _StrSQL &= ",ODH.FDate " & vbCrLf
            _StrSQL &= ",ODH.DocNo " & vbCrLf
            _StrSQL &= ",GTNH.TechnicalNo" & vbCrLf
            _StrSQL &= ",FODHT.Caption " & vbCrLf
            _StrSQL &= ",0" & vbCrLf
            ' Output quantity lands in the Quantity_Output position because the input branch's
            ' sixth-position value is the constant 0 above.
            _StrSQL &= ",A.Quantity  " & vbCrLf
            _StrSQL &= ",MU1.RowName " & vbCrLf
            _StrSQL &= ",A.UnitPrice" & vbCrLf
            _StrSQL &= ",A.TotalPrice" & vbCrLf
            _StrSQL &= ",A.Quantity_Claculated " & vbCrLf
            _StrSQL &= ",MU2.RowName " & vbCrLf
            _StrSQL &= ",A.RowDesc" & vbCrLf
            _StrSQL &= "FROM WH_OutputDocD A" & vbCrLf
            _StrSQL &= "INNER JOIN WH_OutputDocH ODH ON A.WH_OutputDocH_ID = ODH.RowID" & vbCrLf
            _StrSQL &= "INNER JOIN WH_Fix_OutputDocHType FODHT ON ODH.WH_Fix_OutputDocHType_ID = FODHT.RowID" & vbCrLf
            _StrSQL &= "INNER JOIN WH_Warehouse W ON ODH.WH_Warehouse_ID = W.RowID" & vbCrLf
            _StrSQL &= "INNER JOIN CM_MeasureUnit MU1 ON A.CM_MeasureUnit_ID = MU1.RowID" & vbCrLf
            _StrSQL &= "INNER JOIN CM_MeasureUnit MU2 ON A.CM_MeasureUnit_ID_Main = MU2.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf
            _StrSQL &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' Same rule as the input branch: lines that reference a parent output line are left
            ' out.
            _StrSQL &= "AND (A.WH_OutputDocD_ID IS NULL)" & vbCrLf
            _StrSQL &= "AND (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
            If WH_Warehouse_ID_ <> -1 Then
                _StrSQL &= "AND (ODH.WH_Warehouse_ID = @WH_Warehouse_ID)" & vbCrLf
            End If
            If CM_GoodTechnicalNoH_ID_ <> -1 Then
                _StrSQL &= "AND (A.CM_GoodTechnicalNoH_ID = @CM_GoodTechnicalNoH_ID)" & vbCrLf
            End If
            If SearchDocs_ <> ERP_Common.Enums.SearchDocs.AllDoc Then
                Select Case SearchDocs_
                    Case ERP_Common.Enums.SearchDocs.SearchByDate
                        _StrSQL &= "AND (ODH.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
                    Case ERP_Common.Enums.SearchDocs.SearchByDocNo
                        ' Output documents have their own number range in DocNo_3/DocNo_4. For
                        ' example, input numbers 10 to 20 and output numbers 5 to 8 can be
                        ' searched in one call. Dates share one range for both branches.
                        _StrSQL &= "AND (ODH.DocNo BETWEEN @DocNo_3 AND @DocNo_4 )" & vbCrLf
                End Select
            End If

            _StrSQL &= "" & vbCrLf

            S = ""
            S &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' Adds only the blank prefix batch here; nothing is declared before the outer SELECT.
            S &= _StrSQL1 & vbCrLf
            S &= "SELECT * FROM " & vbCrLf
            S &= "(" & _StrSQL & ")Q" & vbCrLf
            S &= "WHERE (1=1) " & vbCrLf
            S &= Where_ & vbCrLf
            S &= "" & vbCrLf
            S &= "" & vbCrLf


            _Cn.Open()
            With _Cm
                .Connection = _Cn
                .CommandType = CommandType.Text
                .CommandText = S
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@WH_Warehouse_ID", WH_Warehouse_ID_)
                .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
                ' All ten values are bound on every call; the filters appended above decide which
                ' ones the SQL actually reads.
                .Parameters.AddWithValue("@CM_GoodTechnicalNoH_ID", CM_GoodTechnicalNoH_ID_)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
                .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                .Parameters.AddWithValue("@DocNo_3", DocNo_3_)
                .Parameters.AddWithValue("@DocNo_4", DocNo_4_)
            End With
            _Da.SelectCommand = _Cm
            _Da.Fill(_Ds)
        Catch ex As SqlException
            PublicVariables.Err_.ErrDesc = ex.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "KardexKala"
            PublicVariables.Err_.RaiseError()
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "KardexKala"
            PublicVariables.Err_.RaiseError()
        Finally
            _Cm.Dispose()
            _Da.Dispose()
            If _Cn.State = System.Data.ConnectionState.Open Then _Cn.Close()
        End Try
        ' The first table holds both branches combined.
        Return _Ds.Tables(0)
    End Function
    ''' <summary>
    ''' Lists warehouse input document lines for the current company with good, unit, category,
    ''' header, warehouse, stock clerk, person and source-warehouse details. Each ID argument set to
    ''' -1 skips its filter, so passing -1 everywhere with AllDoc returns every top-level input line
    ''' of the company.
    ''' </summary>
    Public Function WH_InputDocD(ByVal WH_Warehouse_ID_ As Long _
                     , ByVal GN_Person_ID_ As Long _
                     , ByVal WH_Warehouse_ID_From_ As Long _
                     , ByVal FDate_1_ As String _
                       , ByVal FDate_2_ As String _
                       , ByVal DocNo_1_ As Long _
                       , ByVal DocNo_2_ As Long _
                       , ByVal SearchDocs_ As ERP_Common.Enums.SearchDocs _
                       , ByVal CM_GoodCategory_ID_ As Long _
                       , ByVal CM_Good_ID_ As Long _
                       , ByVal CM_GoodTechnicalNoH_ID_ As Long _
                       , ByVal WH_Fix_InputDocHType_ID_ As Integer _
                       , ByVal WH_Fix_InputDocHType_2_ID_ As Integer _
                       , ByVal Where_ As String _
                     ) As DataTable
        Dim _Ds As New DataSet
        Dim _Da As New SqlDataAdapter
        Dim _Cn As New SqlConnection(PublicVariables.CnString)
        Dim _Cm As New SqlCommand

        Try
            Dim _StrSQL, _StrSQL1, S As String

            ' Same default-coding-system lookup as in Stock; it feeds the barcode join in the
            ' inner query.
            _StrSQL1 = ""
            _StrSQL1 &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
            _StrSQL1 &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
            _StrSQL1 &= "FROM CM_CodingSystems CS" & vbCrLf
            _StrSQL1 &= "WHERE (CS.IsDefault = 1)" & vbCrLf
            _StrSQL1 &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            _StrSQL1 &= "" & vbCrLf

            _StrSQL = ""
            _StrSQL &= "SELECT A.RowID" & vbCrLf
            _StrSQL &= ",A.Quantity" & vbCrLf
            _StrSQL &= ",A.Quantity_Claculated" & vbCrLf
            _StrSQL &= ",A.UnitPrice" & vbCrLf
            _StrSQL &= ",A.TotalPrice" & vbCrLf
            _StrSQL &= ",A.RowDesc" & vbCrLf
            _StrSQL &= ",GC.Barcode" & vbCrLf
            _StrSQL &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
            _StrSQL &= ",MU1.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            _StrSQL &= ",MU2.RowName AS CM_MeasureUnit_ID_Main_N" & vbCrLf
            _StrSQL &= ",GTNH.TechnicalNo" & vbCrLf
            _StrSQL &= ",IDH.FDate" & vbCrLf
            _StrSQL &= ",IDH.DocNo" & vbCrLf
            _StrSQL &= ",IDH.RowDesc AS IDH_RowDesc" & vbCrLf
            _StrSQL &= ",FIDHT.Caption AS WH_Fix_InputDocHType_ID_N" & vbCrLf
            _StrSQL &= ",FIDHT2.Caption AS WH_Fix_InputDocHType_2_ID_N" & vbCrLf
            _StrSQL &= ",W.RowName AS WH_Warehouse_ID_N" & vbCrLf
            _StrSQL &= ",PSC.RowName AS SC_GN_Person_ID_N" & vbCrLf
            _StrSQL &= ",P.RowCode AS GN_Person_ID_C" & vbCrLf
            _StrSQL &= ",P.RowName AS GN_Person_ID_N" & vbCrLf
            _StrSQL &= ",WF.RowName AS WH_Warehouse_ID_From_N" & vbCrLf
            _StrSQL &= ",GCT.FullRowCode AS CM_GoodCategory_ID_C" & vbCrLf
            _StrSQL &= ",GCT.FullRowName AS CM_GoodCategory_ID_N" & vbCrLf
            ' Count_DocD counts the lines whose WH_InputDocD_ID points at this row. A top-level
            ' line with two linked child lines shows 2, and one with none shows 0.
            _StrSQL &= ",(SELECT COUNT(*) FROM WH_InputDocD DD WHERE (DD.WH_InputDocD_ID = A.RowID)) AS Count_DocD" & vbCrLf
            _StrSQL &= "FROM WH_InputDocD A " & vbCrLf
            _StrSQL &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
            ' With a NULL or non-matching coding-system variable, Barcode is NULL but the line is
            ' still listed.
            _StrSQL &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
            _StrSQL &= "LEFT JOIN CM_MeasureUnit MU1 ON A.CM_MeasureUnit_ID = MU1.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN CM_MeasureUnit MU2 ON A.CM_MeasureUnit_ID_Main = MU2.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN CM_GoodCategory GCT ON G.CM_GoodCategory_ID = GCT.RowID" & vbCrLf
            ' Header is reached by LEFT JOIN, so a line with no header row still appears. However,
            ' any header-based filter such as the date range then excludes it, since its IDH
            ' columns are NULL.
            _StrSQL &= "LEFT JOIN WH_InputDocH IDH ON A.WH_InputDocH_ID = IDH.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN WH_Fix_InputDocHType FIDHT ON IDH.WH_Fix_InputDocHType_ID = FIDHT.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN WH_Fix_InputDocHType_2 FIDHT2 ON IDH.WH_Fix_InputDocHType_2_ID = FIDHT2.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN WH_Warehouse W ON IDH.WH_Warehouse_ID = W.RowID" & vbCrLf
            ' Stock clerk name is reached in two steps, from the header's clerk row to that
            ' clerk's person row; a missing link at either step leaves SC_GN_Person_ID_N NULL.
            _StrSQL &= "LEFT JOIN WH_StockClerk SC ON IDH.WH_StockClerk_ID = SC.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN GN_Person PSC ON SC.GN_Person_ID = PSC.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN GN_Person P ON IDH.GN_Person_ID = P.RowID" & vbCrLf
            ' Second join of WH_Warehouse under alias WF gives the source warehouse name
            ' separately from the receiving warehouse W.
            _StrSQL &= "LEFT JOIN WH_Warehouse WF ON IDH.WH_Warehouse_ID_From = WF.RowID" & vbCrLf
            _StrSQL &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' Keeps only lines without a parent input line; child lines are reflected in
            ' Count_DocD instead of as rows.
            _StrSQL &= "AND (A.WH_InputDocD_ID IS NULL)" & vbCrLf
            If SearchDocs_ <> ERP_Common.Enums.SearchDocs.AllDoc Then
                Select Case SearchDocs_
                    Case ERP_Common.Enums.SearchDocs.SearchByDate
                        _StrSQL &= "AND (IDH.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
                    Case ERP_Common.Enums.SearchDocs.SearchByDocNo
                        _StrSQL &= "AND (IDH.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf
                End Select
            End If
            If CM_Good_ID_ <> -1 Then
                _StrSQL &= "AND (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
            End If
            If CM_GoodTechnicalNoH_ID_ <> -1 Then
                _StrSQL &= "AND (A.CM_GoodTechnicalNoH_ID = @CM_GoodTechnicalNoH_ID)" & vbCrLf
            End If
            If WH_Warehouse_ID_ <> -1 Then
                _StrSQL &= "AND (IDH.WH_Warehouse_ID = @WH_Warehouse_ID)" & vbCrLf
            End If
            ' The two input-type arguments are Integer rather than Long but follow the same -1
            ' rule.
            If WH_Fix_InputDocHType_ID_ <> -1 Then
                _StrSQL &= "AND (IDH.WH_Fix_InputDocHType_ID = @WH_Fix_InputDocHType_ID)" & vbCrLf
            End If
            If WH_Fix_InputDocHType_2_ID_ <> -1 Then
                _StrSQL &= "AND (IDH.WH_Fix_InputDocHType_2_ID = @WH_Fix_InputDocHType_2_ID)" & vbCrLf
            End If
            If GN_Person_ID_ <> -1 Then
                _StrSQL &= "AND (IDH.GN_Person_ID = @GN_Person_ID)" & vbCrLf
            End If
            If WH_Warehouse_ID_From_ <> -1 Then
                _StrSQL &= "AND (IDH.WH_Warehouse_ID_From = @WH_Warehouse_ID_From)" & vbCrLf
            End If


            ' Hierarchical category match, built as in Stock: the selected category and everything
            ' whose FullRowCode continues it with '-' are included.
            If CM_GoodCategory_ID_ <> -1 Then
                Dim _CM_GoodCategory As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCategory
                Dim _Dt_CM_GoodCategory As DataTable = _CM_GoodCategory.Select_By_RowID(CM_GoodCategory_ID_)
                Dim _FullRowCode As String = ""
                If _Dt_CM_GoodCategory.Rows.Count > 0 Then _FullRowCode = Validating.GetStringValue(_Dt_CM_GoodCategory.Rows(0).Item("FullRowCode"), "")
                _StrSQL &= "AND (GCT.FullRowCode + '-' LIKE @GCT_FullRowCode + '-%')" & vbCrLf
                ' Added before the With block, so this parameter exists only when the category
                ' filter is active, matching the only SQL that references it.
                _Cm.Parameters.AddWithValue("@GCT_FullRowCode", _FullRowCode.Trim)
            End If
            _StrSQL &= "" & vbCrLf

            S = ""
            S &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' The declaration batch must come before the outer SELECT, since the inner query
            ' references @CM_CodingSystems_ID.
            S &= _StrSQL1 & vbCrLf
            S &= "SELECT * FROM " & vbCrLf
            S &= "(" & _StrSQL & ")Q" & vbCrLf
            S &= "WHERE (1=1) " & vbCrLf
            S &= Where_ & vbCrLf
            S &= "" & vbCrLf
            S &= "" & vbCrLf


            _Cn.Open()
            With _Cm
                .Connection = _Cn
                .CommandType = CommandType.Text
                .CommandText = S
                .CommandTimeout = 2000
                ' Company always comes from the current-company session object, not from an
                ' argument, so a caller cannot list another company's lines.
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@WH_Warehouse_ID", WH_Warehouse_ID_)
                .Parameters.AddWithValue("@GN_Person_ID", GN_Person_ID_)
                .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
                .Parameters.AddWithValue("@WH_Warehouse_ID_From", WH_Warehouse_ID_From_)
                .Parameters.AddWithValue("@CM_GoodTechnicalNoH_ID", CM_GoodTechnicalNoH_ID_)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
                .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                .Parameters.AddWithValue("@CM_GoodCategory_ID", CM_GoodCategory_ID_)
                .Parameters.AddWithValue("@WH_Fix_InputDocHType_ID", WH_Fix_InputDocHType_ID_)
                .Parameters.AddWithValue("@WH_Fix_InputDocHType_2_ID", WH_Fix_InputDocHType_2_ID_)
            End With
            _Da.SelectCommand = _Cm
            _Da.Fill(_Ds)
        Catch ex As SqlException
            PublicVariables.Err_.ErrDesc = ex.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "WH_InputDocD"
            PublicVariables.Err_.RaiseError()
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "WH_InputDocD"
            PublicVariables.Err_.RaiseError()
        Finally
            _Cm.Dispose()
            _Da.Dispose()
            If _Cn.State = System.Data.ConnectionState.Open Then _Cn.Close()
        End Try
        ' The first table holds the outer SELECT's rows; the DECLARE and variable assignment
        ' before it return none.
        Return _Ds.Tables(0)
    End Function
    ''' <summary>
    ''' Lists warehouse output document lines for the current company with good, header,
    ''' destination, person, organization-chart, person-type link and target-warehouse details. Each
    ''' ID argument set to -1 disables its filter. The category and organization-chart filters also
    ''' match every descendant in their hierarchies.
    ''' </summary>
    Public Function WH_OutputDocD(ByVal WH_Warehouse_ID_ As Long _
                     , ByVal GN_Person_ID_ As Long _
                     , ByVal WH_Warehouse_ID_To_ As Long _
                     , ByVal FDate_1_ As String _
                       , ByVal FDate_2_ As String _
                       , ByVal DocNo_1_ As Long _
                       , ByVal DocNo_2_ As Long _
                       , ByVal SearchDocs_ As ERP_Common.Enums.SearchDocs _
                       , ByVal CM_GoodCategory_ID_ As Long _
                       , ByVal CM_Good_ID_ As Long _
                       , ByVal CM_GoodTechnicalNoH_ID_ As Long _
                       , ByVal WH_Fix_OutputDocHType_ID_ As Integer _
                       , ByVal WH_Fix_OutputDocHDestination_ID_ As Integer _
                       , ByVal HO_OrganizationChart_ID_ As Long _
                       , ByVal GN_Person_GN_Fix_PersonType_ID_ As Long _
                       , ByVal Where_ As String _
                     ) As DataTable
        Dim _Ds As New DataSet
        Dim _Da As New SqlDataAdapter
        Dim _Cn As New SqlConnection(PublicVariables.CnString)
        Dim _Cm As New SqlCommand

        Try
            Dim _StrSQL, _StrSQL1, S As String

            _StrSQL1 = ""
            _StrSQL1 &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
            _StrSQL1 &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
            _StrSQL1 &= "FROM CM_CodingSystems CS" & vbCrLf
            _StrSQL1 &= "WHERE (CS.IsDefault = 1)" & vbCrLf
            _StrSQL1 &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            _StrSQL1 &= "" & vbCrLf

            _StrSQL = ""
            _StrSQL &= "SELECT A.RowID" & vbCrLf
            _StrSQL &= ",A.Quantity" & vbCrLf
            _StrSQL &= ",A.Quantity_Claculated" & vbCrLf
            _StrSQL &= ",A.UnitPrice" & vbCrLf
            _StrSQL &= ",A.TotalPrice" & vbCrLf
            _StrSQL &= ",A.RowDesc" & vbCrLf
            _StrSQL &= ",GC.Barcode" & vbCrLf
            _StrSQL &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
            _StrSQL &= ",MU1.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            _StrSQL &= ",MU2.RowName AS CM_MeasureUnit_ID_Main_N" & vbCrLf
            _StrSQL &= ",GTNH.TechnicalNo" & vbCrLf
            _StrSQL &= ",ODH.FDate" & vbCrLf
            _StrSQL &= ",ODH.DocNo" & vbCrLf
            _StrSQL &= ",ODH.RowDesc AS ODH_RowDesc" & vbCrLf
            _StrSQL &= ",FODHT.Caption AS WH_Fix_OutputDocHType_ID_N" & vbCrLf
            _StrSQL &= ",W.RowName AS WH_Warehouse_ID_N" & vbCrLf
            _StrSQL &= ",PSC.RowName AS SC_GN_Person_ID_N" & vbCrLf
            ' Destination caption comes from a fixed lookup table and is NULL when the header has
            ' no destination.
            _StrSQL &= ",FODHD.Caption AS WH_Fix_OutputDocHDestination_ID_N" & vbCrLf
            _StrSQL &= ",P.RowCode AS GN_Person_ID_C" & vbCrLf
            _StrSQL &= ",P.RowName AS GN_Person_ID_N" & vbCrLf
            _StrSQL &= ",OC.FullRowCode AS HO_OrganizationChart_ID_C" & vbCrLf
            _StrSQL &= ",OC.FullRowName AS HO_OrganizationChart_ID_N" & vbCrLf
            ' Code and name come from different rows: the code from the person-type link row PFPT,
            ' and the name from the person PPFPT that the link points to.
            _StrSQL &= ",PFPT.RowCode AS GN_Person_GN_Fix_PersonType_ID_C" & vbCrLf
            _StrSQL &= ",PPFPT.RowName AS GN_Person_GN_Fix_PersonType_ID_N" & vbCrLf
            _StrSQL &= ",WT.RowName AS WH_Warehouse_ID_To_N" & vbCrLf
            _StrSQL &= ",GCT.FullRowCode AS CM_GoodCategory_ID_C" & vbCrLf
            _StrSQL &= ",GCT.FullRowName AS CM_GoodCategory_ID_N" & vbCrLf
            ' Count_DocD counts output lines whose WH_OutputDocD_ID points at this line, matching
            ' the top-level-only filter below.
            _StrSQL &= ",(SELECT COUNT(*) FROM WH_OutputDocD DD WHERE (DD.WH_OutputDocD_ID = A.RowID)) AS Count_DocD" & vbCrLf
            _StrSQL &= "FROM WH_OutputDocD A " & vbCrLf
            _StrSQL &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
            _StrSQL &= "LEFT JOIN CM_MeasureUnit MU1 ON A.CM_MeasureUnit_ID = MU1.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN CM_MeasureUnit MU2 ON A.CM_MeasureUnit_ID_Main = MU2.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN CM_GoodCategory GCT ON G.CM_GoodCategory_ID = GCT.RowID" & vbCrLf
            ' Header via LEFT JOIN, so lines without a header still list, unless a header-based
            ' filter is applied.
            _StrSQL &= "LEFT JOIN WH_OutputDocH ODH ON A.WH_OutputDocH_ID = ODH.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN WH_Fix_OutputDocHType FODHT ON ODH.WH_Fix_OutputDocHType_ID = FODHT.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN WH_Warehouse W ON ODH.WH_Warehouse_ID = W.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN WH_StockClerk SC ON ODH.WH_StockClerk_ID = SC.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN GN_Person PSC ON SC.GN_Person_ID = PSC.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN WH_Fix_OutputDocHDestination FODHD ON ODH.WH_Fix_OutputDocHDestination_ID = FODHD.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN GN_Person P ON ODH.GN_Person_ID = P.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN HO_OrganizationChart OC ON ODH.HO_OrganizationChart_ID = OC.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT ON ODH.GN_Person_GN_Fix_PersonType_ID = PFPT.RowID" & vbCrLf
            ' Two-step join from the header's person-type link to its person supplies the name
            ' shown for that link.
            _StrSQL &= "LEFT JOIN GN_Person PPFPT ON PFPT.GN_Person_ID = PPFPT.RowID" & vbCrLf
            ' WH_Warehouse is joined a second time as WT so the target warehouse name is kept
            ' apart from the issuing warehouse W.
            _StrSQL &= "LEFT JOIN WH_Warehouse WT ON ODH.WH_Warehouse_ID_To = WT.RowID" & vbCrLf
            _StrSQL &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' Only top-level output lines are returned; linked child lines show up through
            ' Count_DocD.
            _StrSQL &= "AND (A.WH_OutputDocD_ID IS NULL)" & vbCrLf
            If SearchDocs_ <> ERP_Common.Enums.SearchDocs.AllDoc Then
                Select Case SearchDocs_
                    Case ERP_Common.Enums.SearchDocs.SearchByDate
                        _StrSQL &= "AND (ODH.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
                    Case ERP_Common.Enums.SearchDocs.SearchByDocNo
                        ' Unlike KardexKala, this report has a single document-number range,
                        ' DocNo_1 to DocNo_2, inclusive at both ends.
                        _StrSQL &= "AND (ODH.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf
                End Select
            End If
            If CM_Good_ID_ <> -1 Then
                _StrSQL &= "AND (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
            End If
            If CM_GoodTechnicalNoH_ID_ <> -1 Then
                _StrSQL &= "AND (A.CM_GoodTechnicalNoH_ID = @CM_GoodTechnicalNoH_ID)" & vbCrLf
            End If
            If WH_Warehouse_ID_ <> -1 Then
                _StrSQL &= "AND (ODH.WH_Warehouse_ID = @WH_Warehouse_ID)" & vbCrLf
            End If
            If WH_Fix_OutputDocHType_ID_ <> -1 Then
                _StrSQL &= "AND (ODH.WH_Fix_OutputDocHType_ID = @WH_Fix_OutputDocHType_ID)" & vbCrLf
            End If
            If WH_Fix_OutputDocHDestination_ID_ <> -1 Then
                _StrSQL &= "AND (ODH.WH_Fix_OutputDocHDestination_ID = @WH_Fix_OutputDocHDestination_ID)" & vbCrLf
            End If
            ' Filters on the header's link-row ID, not on a person ID, so a person with several
            ' link rows matches only the one passed.
            If GN_Person_GN_Fix_PersonType_ID_ <> -1 Then
                _StrSQL &= "AND (ODH.GN_Person_GN_Fix_PersonType_ID = @GN_Person_GN_Fix_PersonType_ID)" & vbCrLf
            End If
            If GN_Person_ID_ <> -1 Then
                _StrSQL &= "AND (ODH.GN_Person_ID = @GN_Person_ID)" & vbCrLf
            End If
            If WH_Warehouse_ID_To_ <> -1 Then
                _StrSQL &= "AND (ODH.WH_Warehouse_ID_To = @WH_Warehouse_ID_To)" & vbCrLf
            End If
            If CM_GoodCategory_ID_ <> -1 Then
                Dim _CM_GoodCategory As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCategory
                Dim _Dt_CM_GoodCategory As DataTable = _CM_GoodCategory.Select_By_RowID(CM_GoodCategory_ID_)
                Dim _FullRowCode As String = ""
                If _Dt_CM_GoodCategory.Rows.Count > 0 Then _FullRowCode = Validating.GetStringValue(_Dt_CM_GoodCategory.Rows(0).Item("FullRowCode"), "")
                _StrSQL &= "AND (GCT.FullRowCode + '-' LIKE @GCT_FullRowCode + '-%')" & vbCrLf
                _Cm.Parameters.AddWithValue("@GCT_FullRowCode", _FullRowCode.Trim)
            End If
            ' Organization-chart filter uses the same prefix pattern as categories. With
            ' FullRowCode "2-1", units "2-1" and "2-1-4" match but "2-10" does not.
            If HO_OrganizationChart_ID_ <> -1 Then
                Dim _HO_OrganizationChart As New ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart
                ' Separate lookup through HO_OrganizationChart, done before this command's
                ' connection is opened.
                Dim _Dt_HO_OrganizationChart As DataTable = _HO_OrganizationChart.Select_By_RowID(HO_OrganizationChart_ID_)
                Dim _FullRowCode As String = ""
                If _Dt_HO_OrganizationChart.Rows.Count > 0 Then _FullRowCode = Validating.GetStringValue(_Dt_HO_OrganizationChart.Rows(0).Item("FullRowCode"), "")
                _StrSQL &= "AND (OC.FullRowCode + '-' LIKE @OC_FullRowCode + '-%')" & vbCrLf
                ' Bound only when the filter was appended, like @GCT_FullRowCode; both may coexist
                ' on one command.
                _Cm.Parameters.AddWithValue("@OC_FullRowCode", _FullRowCode.Trim)
            End If
            _StrSQL &= "" & vbCrLf

            S = ""
            S &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            S &= _StrSQL1 & vbCrLf
            S &= "SELECT * FROM " & vbCrLf
            S &= "(" & _StrSQL & ")Q" & vbCrLf
            S &= "WHERE (1=1) " & vbCrLf
            S &= Where_ & vbCrLf
            S &= "" & vbCrLf
            S &= "" & vbCrLf


            _Cn.Open()
            With _Cm
                .Connection = _Cn
                .CommandType = CommandType.Text
                .CommandText = S
                .CommandTimeout = 2000
                ' Shared parameters are bound unconditionally alongside any hierarchy parameters
                ' added earlier.
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@WH_Warehouse_ID", WH_Warehouse_ID_)
                .Parameters.AddWithValue("@GN_Person_ID", GN_Person_ID_)
                .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
                .Parameters.AddWithValue("@WH_Warehouse_ID_To", WH_Warehouse_ID_To_)
                .Parameters.AddWithValue("@CM_GoodTechnicalNoH_ID", CM_GoodTechnicalNoH_ID_)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
                .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                .Parameters.AddWithValue("@CM_GoodCategory_ID", CM_GoodCategory_ID_)
                .Parameters.AddWithValue("@WH_Fix_OutputDocHType_ID", WH_Fix_OutputDocHType_ID_)
                .Parameters.AddWithValue("@WH_Fix_OutputDocHDestination_ID", WH_Fix_OutputDocHDestination_ID_)
                .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID", GN_Person_GN_Fix_PersonType_ID_)
            End With
            _Da.SelectCommand = _Cm
            _Da.Fill(_Ds)
        Catch ex As SqlException
            PublicVariables.Err_.ErrDesc = ex.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "WH_OutputDocD"
            PublicVariables.Err_.RaiseError()
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "WH_OutputDocD"
            PublicVariables.Err_.RaiseError()
        Finally
            _Cm.Dispose()
            _Da.Dispose()
            If _Cn.State = System.Data.ConnectionState.Open Then _Cn.Close()
        End Try
        ' The first table holds the outer SELECT's rows.
        Return _Ds.Tables(0)
    End Function

    ''' <summary>
    ''' Lists warehouse request lines for the current company, with request header, requesting
    ''' organization unit and person-type link, good details and the quantity already issued against
    ''' each line. Filters use -1 as "any"; category and organization chart match whole subtrees.
    ''' </summary>
    Public Function WH_RequestFromWarehouseD(ByVal WH_Warehouse_ID_ As Long _
                       , ByVal FDate_1_ As String _
                       , ByVal FDate_2_ As String _
                       , ByVal DocNo_1_ As Long _
                       , ByVal DocNo_2_ As Long _
                       , ByVal SearchDocs_ As ERP_Common.Enums.SearchDocs _
                       , ByVal CM_GoodCategory_ID_ As Long _
                       , ByVal CM_Good_ID_ As Long _
                       , ByVal CM_GoodTechnicalNoH_ID_ As Long _
                       , ByVal HO_OrganizationChart_ID_ As Long _
                       , ByVal GN_Person_GN_Fix_PersonType_ID_ As Long _
                       , ByVal Where_ As String _
                     ) As DataTable
        Dim _Ds As New DataSet
        Dim _Da As New SqlDataAdapter
        Dim _Cn As New SqlConnection(PublicVariables.CnString)
        Dim _Cm As New SqlCommand

        Try
            Dim _StrSQL, _StrSQL1, S As String

            _StrSQL1 = ""
            _StrSQL1 &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
            _StrSQL1 &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
            _StrSQL1 &= "FROM CM_CodingSystems CS" & vbCrLf
            _StrSQL1 &= "WHERE (CS.IsDefault = 1)" & vbCrLf
            _StrSQL1 &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            _StrSQL1 &= "" & vbCrLf

            _StrSQL = ""
            _StrSQL &= "SELECT A.RowID" & vbCrLf
            _StrSQL &= ",A.Quantity" & vbCrLf
            _StrSQL &= ",A.Quantity_Claculated" & vbCrLf
            ' A rejection reason is returned as stored; NotAccepted is normalized just below so
            ' NULL reads as 0, i.e. not rejected.
            _StrSQL &= ",A.NotAcceptedReason" & vbCrLf
            _StrSQL &= ",A.RowDesc" & vbCrLf
            _StrSQL &= ",ISNULL(A.NotAccepted,0) AS NotAccepted_Bit" & vbCrLf
            _StrSQL &= ",RFWH.FDate" & vbCrLf
            _StrSQL &= ",RFWH.DocNo" & vbCrLf
            _StrSQL &= ",RFWH.RowDesc AS RFWH_RowDesc" & vbCrLf
            _StrSQL &= ",W.RowName AS WH_Warehouse_ID_N" & vbCrLf
            _StrSQL &= ",OC.FullRowCode AS HO_OrganizationChart_ID_C" & vbCrLf
            _StrSQL &= ",OC.FullRowName AS HO_OrganizationChart_ID_N" & vbCrLf
            _StrSQL &= ",PFPT.RowCode AS GN_Person_GN_Fix_PersonType_ID_C" & vbCrLf
            _StrSQL &= ",P.RowName AS GN_Person_GN_Fix_PersonType_ID_N" & vbCrLf
            _StrSQL &= ",GC.Barcode" & vbCrLf
            _StrSQL &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
            _StrSQL &= ",MU1.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            _StrSQL &= ",MU2.RowName AS CM_MeasureUnit_ID_Main_N  " & vbCrLf
            _StrSQL &= ",GTNH.TechnicalNo" & vbCrLf
            _StrSQL &= ",GCT.FullRowCode AS CM_GoodCategory_ID_C" & vbCrLf
            _StrSQL &= ",GCT.FullRowName AS CM_GoodCategory_ID_N" & vbCrLf
            ' Count_DocD counts request lines that point at this line as their parent.
            _StrSQL &= ",(SELECT COUNT(*) FROM WH_RequestFromWarehouseD DD WHERE (DD.WH_RequestFromWarehouseD_ID = A.RowID)) AS Count_DocD" & vbCrLf
            ' Sum_Delivered totals the quantities of output lines that reference this request
            ' line. Lines issued in two outputs of 3 and 4 give 7, and no output lines give 0
            ' through ISNULL. Comparing it with Quantity shows how much is still open.
            _StrSQL &= ",(SELECT ISNULL(SUM(OPDD.Quantity),0) FROM WH_OutputDocD OPDD WHERE (OPDD.WH_RequestFromWarehouseD_ID = A.RowID)) AS Sum_Delivered" & vbCrLf
            _StrSQL &= "FROM WH_RequestFromWarehouseD A " & vbCrLf
            _StrSQL &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
            _StrSQL &= "LEFT JOIN CM_MeasureUnit MU1 ON A.CM_MeasureUnit_ID = MU1.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN CM_MeasureUnit MU2 ON A.CM_MeasureUnit_ID_Main = MU2.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN CM_GoodCategory GCT ON G.CM_GoodCategory_ID = GCT.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN WH_RequestFromWarehouseH RFWH ON A.WH_RequestFromWarehouseH_ID = RFWH.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN WH_Warehouse W ON RFWH.WH_Warehouse_ID = W.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN HO_OrganizationChart OC ON RFWH.HO_OrganizationChart_ID = OC.RowID" & vbCrLf
            _StrSQL &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT ON RFWH.GN_Person_GN_Fix_PersonType_ID = PFPT.RowID" & vbCrLf
            ' The name is taken from the person the person-type link points to, while the code
            ' comes from the link row itself.
            _StrSQL &= "LEFT JOIN GN_Person P ON PFPT.GN_Person_ID = P.RowID" & vbCrLf
            _StrSQL &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' Only top-level request lines are listed.
            _StrSQL &= "AND (A.WH_RequestFromWarehouseD_ID IS NULL)" & vbCrLf
            If SearchDocs_ <> ERP_Common.Enums.SearchDocs.AllDoc Then
                Select Case SearchDocs_
                    Case ERP_Common.Enums.SearchDocs.SearchByDate
                        _StrSQL &= "AND (RFWH.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
                    Case ERP_Common.Enums.SearchDocs.SearchByDocNo
                        ' Inclusive range on the request header's document number; a line without
                        ' a header never matches it.
                        _StrSQL &= "AND (RFWH.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf
                End Select
            End If
            If CM_Good_ID_ <> -1 Then
                _StrSQL &= "AND (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
            End If
            If CM_GoodTechnicalNoH_ID_ <> -1 Then
                _StrSQL &= "AND (A.CM_GoodTechnicalNoH_ID = @CM_GoodTechnicalNoH_ID)" & vbCrLf
            End If
            If WH_Warehouse_ID_ <> -1 Then
                _StrSQL &= "AND (RFWH.WH_Warehouse_ID = @WH_Warehouse_ID)" & vbCrLf
            End If
            ' Matches the header's person-type link ID exactly; this link filter has no hierarchy.
            If GN_Person_GN_Fix_PersonType_ID_ <> -1 Then
                _StrSQL &= "AND (RFWH.GN_Person_GN_Fix_PersonType_ID = @GN_Person_GN_Fix_PersonType_ID)" & vbCrLf
            End If
            If CM_GoodCategory_ID_ <> -1 Then
                Dim _CM_GoodCategory As New ERP_DatabaseLayer.CommodityManagement.CM_GoodCategory
                Dim _Dt_CM_GoodCategory As DataTable = _CM_GoodCategory.Select_By_RowID(CM_GoodCategory_ID_)
                Dim _FullRowCode As String = ""
                If _Dt_CM_GoodCategory.Rows.Count > 0 Then _FullRowCode = Validating.GetStringValue(_Dt_CM_GoodCategory.Rows(0).Item("FullRowCode"), "")
                _StrSQL &= "AND (GCT.FullRowCode + '-' LIKE @GCT_FullRowCode + '-%')" & vbCrLf
                _Cm.Parameters.AddWithValue("@GCT_FullRowCode", _FullRowCode.Trim)
            End If
            ' Subtree match on the requesting organization unit, built like the category filter
            ' above it.
            If HO_OrganizationChart_ID_ <> -1 Then
                Dim _HO_OrganizationChart As New ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart
                Dim _Dt_HO_OrganizationChart As DataTable = _HO_OrganizationChart.Select_By_RowID(HO_OrganizationChart_ID_)
                Dim _FullRowCode As String = ""
                If _Dt_HO_OrganizationChart.Rows.Count > 0 Then _FullRowCode = Validating.GetStringValue(_Dt_HO_OrganizationChart.Rows(0).Item("FullRowCode"), "")
                _StrSQL &= "AND (OC.FullRowCode + '-' LIKE @OC_FullRowCode + '-%')" & vbCrLf
                _Cm.Parameters.AddWithValue("@OC_FullRowCode", _FullRowCode.Trim)
            End If
            _StrSQL &= "" & vbCrLf

            S = ""
            S &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            S &= _StrSQL1 & vbCrLf
            S &= "SELECT * FROM " & vbCrLf
            S &= "(" & _StrSQL & ")Q" & vbCrLf
            S &= "WHERE (1=1) " & vbCrLf
            S &= Where_ & vbCrLf
            S &= "" & vbCrLf
            S &= "" & vbCrLf


            _Cn.Open()
            With _Cm
                .Connection = _Cn
                .CommandType = CommandType.Text
                .CommandText = S
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@WH_Warehouse_ID", WH_Warehouse_ID_)
                .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
                .Parameters.AddWithValue("@CM_GoodTechnicalNoH_ID", CM_GoodTechnicalNoH_ID_)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
                .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                .Parameters.AddWithValue("@CM_GoodCategory_ID", CM_GoodCategory_ID_)
                ' Hierarchy parameters added earlier stay in the collection alongside these.
                .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID", GN_Person_GN_Fix_PersonType_ID_)
            End With
            _Da.SelectCommand = _Cm
            _Da.Fill(_Ds)
        Catch ex As SqlException
            PublicVariables.Err_.ErrDesc = ex.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "WH_RequestFromWarehouseD"
            PublicVariables.Err_.RaiseError()
        Catch ex As Exception
            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "WH_RequestFromWarehouseD"
            PublicVariables.Err_.RaiseError()
        Finally
            _Cm.Dispose()
            _Da.Dispose()
            If _Cn.State = System.Data.ConnectionState.Open Then _Cn.Close()
        End Try
        ' The first table holds the outer SELECT, since the declaration batch returns no rows.
        Return _Ds.Tables(0)
    End Function
End Class
End Namespace
