' Runs four sales report queries over price-list, pre-invoice, invoice and invoice-return detail
' rows, each returned as a DataTable. Each row is joined to its header, good, barcode, measure
' unit, technical number, category and, where present, the customer, marketer, sale center and
' delivery place names. Each function builds the SQL text the same way: a prologue resolves the
' company's default coding system into a variable; an inner SELECT gains one optional filter per
' argument not equal to -1; and an outer SELECT over that derived table Q receives the caller's
' Where_ fragment. The batch runs under READ UNCOMMITTED, and the first table of the filled
' DataSet is returned. The functions keep no state between calls; they read CnString and
' CurrentCompanyInfo_ and write Err_, none of which the class declares.
Imports System.Data.SqlClient
Imports ERP_Common.PublicVariables

Namespace Sale
    ''' <summary>
    ''' Holds no instance fields, so one instance can serve any number of calls; every function
    ''' creates and releases its own connection, command and adapter.
    ''' </summary>
    Public Class SL_Reports
        ''' <summary>
        ''' Prefix for the routine name written to Err_.ErrRutine, giving for example
        ''' "ERP_DatabaseLayer.Sale.SL_Reports.SL_PriceListD" when that function fails.
        ''' </summary>
        Const ClassFullName_ As String = "ERP_DatabaseLayer.Sale.SL_Reports."

        ''' <summary>
        ''' Returns price-list detail rows with header, good, category and sale-center columns. Each
        ''' ID argument equal to -1 adds no filter. SearchDocs_ selects a document-number range, a
        ''' date range or neither. IsVoid_ filters on the header's void flag only when it is True or
        ''' False. Where_ is appended verbatim to the outer query.
        ''' </summary>
        Function SL_PriceListD(ByVal SL_SaleCenter_ID_ As Long, _
                               ByVal IsVoid_ As ERP_Common.Enums.BolThreeState, _
                               ByVal FDate_1_ As String, _
                               ByVal FDate_2_ As String, _
                               ByVal DocNo_1_ As Long, _
                               ByVal DocNo_2_ As Long, _
                               ByVal SearchDocs_ As ERP_Common.Enums.SearchDocs, _
                               ByVal CM_GoodCategory_ID_ As Long, _
                               ByVal CM_Good_ID_ As Long, _
                               ByVal CM_GoodTechnicalNoH_ID_ As Long, _
                               ByVal Where_ As String) As DataTable
            ' The command is created before the SQL text because the category block below adds its
            ' parameter while the text is still being assembled.
            Dim _Ds As New DataSet
            Dim _Da As New SqlDataAdapter
            Dim _Cn As New SqlConnection(CnString)
            Dim _Sql_Str As String
            Dim _Sql_Select As String
            Dim _Sql_Select_Top As String
            Dim _Cmd As New SqlCommand

            Try
                _Sql_Select_Top = ""
                ' Stores the RowID of the company's default coding system in @CM_CodingSystems_ID.
                ' If no row matches, the variable stays NULL and the barcode join below finds
                ' nothing. If several rows are marked default, the assignment keeps the value of
                ' one of them.
                _Sql_Select_Top &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
                _Sql_Select_Top &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
                _Sql_Select_Top &= "FROM CM_CodingSystems CS" & vbCrLf
                _Sql_Select_Top &= "WHERE (CS.IsDefault = 1)" & vbCrLf
                _Sql_Select_Top &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                _Sql_Select_Top &= "" & vbCrLf

                _Sql_Select = ""
                ' The aliases ending in _C and _N become the column names of Q, so they are the
                ' names that Where_ and the caller's report must use.
                _Sql_Select &= "SELECT A.RowID" & vbCrLf
                _Sql_Select &= ",A.QuantityFrom" & vbCrLf
                _Sql_Select &= ",A.QuantityTo" & vbCrLf
                _Sql_Select &= ",A.UnitPrice" & vbCrLf
                _Sql_Select &= ",A.RowDesc" & vbCrLf

                _Sql_Select &= ",GC.Barcode" & vbCrLf
                _Sql_Select &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
                _Sql_Select &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
                _Sql_Select &= ",GTNH.TechnicalNo" & vbCrLf

                _Sql_Select &= ",GCT.FullRowCode AS CM_GoodCategory_ID_C" & vbCrLf
                _Sql_Select &= ",GCT.FullRowName AS CM_GoodCategory_ID_N" & vbCrLf

                _Sql_Select &= ",PLH.DocNo" & vbCrLf
                _Sql_Select &= ",PLH.FDate" & vbCrLf
                _Sql_Select &= ",PLH.IsVoid" & vbCrLf
                _Sql_Select &= ",PLH.FDateStart" & vbCrLf
                _Sql_Select &= ",PLH.RowDesc AS PLH_RowDesc" & vbCrLf

                _Sql_Select &= ",SC.RowCode AS SL_SaleCenter_ID_C" & vbCrLf
                _Sql_Select &= ",SC.RowName AS SL_SaleCenter_ID_N" & vbCrLf

                ' The detail table drives the query and every lookup is a LEFT JOIN, so a missing
                ' good, unit or header yields NULL columns rather than a lost row. A WHERE
                ' condition on a joined column, such as PLH.DocNo, still drops such rows, because
                ' NULL fails the comparison.
                _Sql_Select &= "FROM SL_PriceListD A " & vbCrLf
                _Sql_Select &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
                ' Joins only codes of the default coding system. A good with two codes in that
                ' system would produce two output rows.
                _Sql_Select &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
                _Sql_Select &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
                _Sql_Select &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf

                ' The category comes through the good's own category, not through any column on
                ' the detail row, so the category filter below follows the good.
                _Sql_Select &= "LEFT JOIN CM_GoodCategory GCT ON G.CM_GoodCategory_ID = GCT.RowID" & vbCrLf

                _Sql_Select &= "LEFT JOIN SL_PriceListH PLH ON A.SL_PriceListH_ID = PLH.RowID" & vbCrLf
                _Sql_Select &= "LEFT JOIN SL_SaleCenter SC ON PLH.SL_SaleCenter_ID = SC.RowID " & vbCrLf

                ' Every query is limited to the current company, whose ID is bound from
                ' CurrentCompanyInfo_ below.
                _Sql_Select &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf

                ' BETWEEN is inclusive on both ends. For example, ByDocNo with DocNo_1_ = 100 and
                ' DocNo_2_ = 120 keeps headers 100 through 120. The All case, and any value not
                ' listed, adds no condition, so the range arguments are then ignored.
                Select Case SearchDocs_
                    Case ERP_Common.Enums.SearchDocs.ByDocNo
                        _Sql_Select &= "AND (PLH.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf

                    Case ERP_Common.Enums.SearchDocs.ByFDate
                        _Sql_Select &= "AND (PLH.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf

                    Case ERP_Common.Enums.SearchDocs.All

                End Select

                ' -1 is the "no filter" value for each ID argument. For example, CM_Good_ID_ = 57
                ' adds the condition, while -1 leaves every good in.
                If CM_Good_ID_ <> -1 Then _Sql_Select &= "AND (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
                If CM_GoodTechnicalNoH_ID_ <> -1 Then _Sql_Select &= "AND (A.CM_GoodTechnicalNoH_ID = @CM_GoodTechnicalNoH_ID)" & vbCrLf
                If SL_SaleCenter_ID_ <> -1 Then _Sql_Select &= "AND (PLH.SL_SaleCenter_ID = @SL_SaleCenter_ID)" & vbCrLf

                ' Filters by the category's full code as a prefix, so sub-categories are included.
                ' The category's FullRowCode is fetched first with a separate query. Appending '-'
                ' to both sides stops partial matches: with code "01-03", "01-03-" and "01-03-07-"
                ' match "01-03-%", but "01-031-" does not.
                If CM_GoodCategory_ID_ <> -1 Then
                    Dim _CM_GoodCategory As New CommodityManagement.CM_GoodCategory
                    Dim _CM_GoodCategory_Tbl As DataTable
                    Dim _CM_GoodCategory_FullRowCode As String

                    _CM_GoodCategory_Tbl = _CM_GoodCategory.Select_By_RowID(CM_GoodCategory_ID_)

                    _CM_GoodCategory_FullRowCode = ""
                    ' If the category ID is not found, the prefix stays empty and the pattern
                    ' becomes "-%", which matches only codes that are empty or begin with a
                    ' hyphen.
                    If _CM_GoodCategory_Tbl.Rows.Count > 0 Then
                        _CM_GoodCategory_FullRowCode = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(_CM_GoodCategory_Tbl.Rows(0).Item("FullRowCode"), "")
                    End If
                    _Sql_Select &= "AND (GCT.FullRowCode + '-' LIKE @CM_GoodCategory_FullRowCode + N'-%')" & vbCrLf
                    ' SQL parameters are matched by name, so adding this one before the others
                    ' bound further down has no effect on the result.
                    _Cmd.Parameters.AddWithValue("@CM_GoodCategory_FullRowCode", _CM_GoodCategory_FullRowCode.Trim)
                End If

                ' Any IsVoid_ value other than True or False leaves void and non-void price lists
                ' in the result.
                If IsVoid_ = ERP_Common.Enums.BolThreeState.True Then
                    _Sql_Select &= "AND (PLH.IsVoid = 1)" & vbCrLf
                ElseIf IsVoid_ = ERP_Common.Enums.BolThreeState.False Then
                    _Sql_Select &= "AND (PLH.IsVoid = 0)" & vbCrLf
                End If

                If SL_SaleCenter_ID_ <> -1 Then _Sql_Select &= "AND (PLH.SL_SaleCenter_ID = @SL_SaleCenter_ID)" & vbCrLf

                _Sql_Select &= "" & vbCrLf

                _Sql_Str = ""
                ' READ UNCOMMITTED lets the report read rows that other transactions have not
                ' committed, and it does not wait on their locks. The setting applies to this
                ' connection's session for the rest of the batch.
                _Sql_Str &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                _Sql_Str &= _Sql_Select_Top & vbCrLf

                ' Wrapping the inner query as Q lets Where_ filter on the computed alias names.
                ' "WHERE (1=1)" lets Where_ be empty or start with AND. For example, passing "AND
                ' UnitPrice > 0" keeps only priced lines, and passing an empty string returns
                ' everything the inner filters allow.
                _Sql_Str &= "SELECT * FROM " & vbCrLf
                _Sql_Str &= "(" & _Sql_Select & ")Q" & vbCrLf
                _Sql_Str &= "WHERE (1=1) " & vbCrLf
                _Sql_Str &= Where_ & vbCrLf
                _Sql_Str &= "" & vbCrLf
                _Sql_Str &= "" & vbCrLf

                ' The connection is opened only after the text is complete; the Finally block
                ' closes it whether or not the fill succeeds.
                _Cn.Open()
                With _Cmd
                    .Connection = _Cn
                    .CommandType = CommandType.Text
                    .CommandText = _Sql_Str
                    ' CommandTimeout is in seconds, so 2000 allows a long report to run for over
                    ' half an hour before it is cancelled.
                    .CommandTimeout = 2000

                    ' Every parameter is bound whether or not its condition was appended. Values
                    ' for conditions that are absent from the text are simply not referenced.
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@SL_SaleCenter_ID", SL_SaleCenter_ID_)
                    .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
                    .Parameters.AddWithValue("@CM_GoodTechnicalNoH_ID", CM_GoodTechnicalNoH_ID_)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                End With

                ' The batch produces one result set: the SET statement and the variable assignment
                ' return no rows, and the outer SELECT does. Fill therefore puts the report in
                ' table 0.
                _Da.SelectCommand = _Cmd
                _Da.Fill(_Ds)
            Catch SqlExp As SqlException
                Err_.ErrDesc = SqlExp.Message
                Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "SL_PriceListD"
                Throw
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "SL_PriceListD"
                Throw
            Finally
                ' Runs on success and on failure. The connection is closed only if Open succeeded,
                ' because an exception may arrive before Open was reached.
                _Cmd.Dispose()
                _Da.Dispose()
                If _Cn.State = ConnectionState.Open Then _Cn.Close()
            End Try

            ' Reached only when no exception was thrown, so the DataSet always holds the filled
            ' table here.
            Return _Ds.Tables(0)
        End Function

        ''' <summary>
        ''' Returns pre-invoice detail rows in the same layout as SL_PriceListD, plus discount, tax,
        ''' quantity and payable totals, header terms and expiration, customer, marketer, sale
        ''' center and delivery-place columns. It has no void filter. It adds customer, marketer and
        ''' delivery-place filters, each skipped when -1. It keeps only rows whose self-reference is
        ''' NULL.
        ''' </summary>
        Function SL_BeforeInvoiceD(ByVal FDate_1_ As String, _
                                   ByVal FDate_2_ As String, _
                                   ByVal DocNo_1_ As Long, _
                                   ByVal DocNo_2_ As Long, _
                                   ByVal SearchDocs_ As ERP_Common.Enums.SearchDocs, _
                                   ByVal CM_GoodCategory_ID_ As Long, _
                                   ByVal CM_Good_ID_ As Long, _
                                   ByVal CM_GoodTechnicalNoH_ID_ As Long, _
                                   ByVal GN_Person_GN_Fix_PersonType_ID_Customer_ As Long, _
                                   ByVal GN_Person_GN_Fix_PersonType_ID_Marketer_ As Long, _
                                   ByVal SL_SaleCenter_ID_ As Long, _
                                   ByVal SL_DeliveryPlace_ID_ As Long, _
                                   ByVal Where_ As String) As DataTable
            Dim _Ds As New DataSet
            Dim _Da As New SqlDataAdapter
            Dim _Cn As New SqlConnection(CnString)
            Dim _Sql_Str As String
            Dim _Sql_Select As String
            Dim _Sql_Select_Top As String
            Dim _Cmd As New SqlCommand

            Try
                _Sql_Select_Top = ""
                ' Same default coding system prologue as in SL_PriceListD; the barcode join at the
                ' GC alias depends on it.
                _Sql_Select_Top &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
                _Sql_Select_Top &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
                _Sql_Select_Top &= "FROM CM_CodingSystems CS" & vbCrLf
                _Sql_Select_Top &= "WHERE (CS.IsDefault = 1)" & vbCrLf
                _Sql_Select_Top &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                _Sql_Select_Top &= "" & vbCrLf

                _Sql_Select = ""
                ' Unlike the price list, these are priced lines carrying discount, tax and total
                ' amounts as stored. Nothing is recomputed here.
                _Sql_Select &= " SELECT A.RowID" & vbCrLf
                _Sql_Select &= ",A.DiscountPercent" & vbCrLf
                _Sql_Select &= ",A.DiscountTot" & vbCrLf
                _Sql_Select &= ",A.TaxPercent" & vbCrLf
                _Sql_Select &= ",A.TaxTot" & vbCrLf
                _Sql_Select &= ",A.Quantity" & vbCrLf
                _Sql_Select &= ",A.UnitPrice" & vbCrLf
                _Sql_Select &= ",A.TotalPrice" & vbCrLf
                _Sql_Select &= ",A.PayableTot" & vbCrLf
                _Sql_Select &= ",A.RowDesc" & vbCrLf

                _Sql_Select &= ",GC.Barcode" & vbCrLf
                _Sql_Select &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
                _Sql_Select &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
                _Sql_Select &= ",GTNH.TechnicalNo" & vbCrLf

                _Sql_Select &= ",GCT.FullRowCode AS CM_GoodCategory_ID_C" & vbCrLf
                _Sql_Select &= ",GCT.FullRowName AS CM_GoodCategory_ID_N" & vbCrLf

                _Sql_Select &= ",BIH.DocNo" & vbCrLf
                _Sql_Select &= ",BIH.FDate" & vbCrLf
                ' Header columns also include the terms text and the expiration days and date.
                _Sql_Select &= ",BIH.Conditions" & vbCrLf
                _Sql_Select &= ",BIH.ExpirationDays" & vbCrLf
                _Sql_Select &= ",BIH.ExpirationDate" & vbCrLf
                _Sql_Select &= ",BIH.RowDesc AS BIH_RowDesc" & vbCrLf

                ' Customer and marketer each come from the person-type link table for the code and
                ' from the person table for the name, as joined below.
                _Sql_Select &= ",PFPT_C.RowCode AS GN_Person_GN_Fix_PersonType_ID_Customer_C" & vbCrLf
                _Sql_Select &= ",P_C.RowName AS GN_Person_GN_Fix_PersonType_ID_Customer_N" & vbCrLf

                _Sql_Select &= ",PFPT_M.RowCode AS GN_Person_GN_Fix_PersonType_ID_Marketer_C" & vbCrLf
                _Sql_Select &= ",P_M.RowName AS GN_Person_GN_Fix_PersonType_ID_Marketer_N" & vbCrLf

                _Sql_Select &= ",SC.RowCode AS SL_SaleCenter_ID_C" & vbCrLf
                _Sql_Select &= ",SC.RowName AS SL_SaleCenter_ID_N" & vbCrLf

                _Sql_Select &= ",DP.RowName AS SL_DeliveryPlace_ID_N" & vbCrLf

                ' Counts the detail rows in the same table whose SL_BeforeInvoiceD_ID points at
                ' this row. Together with the IS NULL condition below, each returned row is a
                ' top-level line with the number of lines that refer to it, for example 2 when two
                ' lines carry its RowID.
                _Sql_Select &= ",(SELECT COUNT(*) FROM SL_BeforeInvoiceD DD WHERE (DD.SL_BeforeInvoiceD_ID = A.RowID)) AS Count_DocD" & vbCrLf

                _Sql_Select &= "FROM SL_BeforeInvoiceD A " & vbCrLf
                _Sql_Select &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
                _Sql_Select &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
                _Sql_Select &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
                _Sql_Select &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf

                _Sql_Select &= "LEFT JOIN CM_GoodCategory GCT ON G.CM_GoodCategory_ID = GCT.RowID" & vbCrLf

                _Sql_Select &= "LEFT JOIN SL_BeforeInvoiceH BIH ON A.SL_BeforeInvoiceH_ID = BIH.RowID" & vbCrLf

                ' Two-step joins: header to person-type link (PFPT_C/PFPT_M) for the code, then
                ' link to GN_Person (P_C/P_M) for the name. A missing link leaves both code and
                ' name NULL.
                _Sql_Select &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_C ON BIH.GN_Person_GN_Fix_PersonType_ID_Customer = PFPT_C.RowID" & vbCrLf
                _Sql_Select &= "LEFT JOIN GN_Person P_C ON PFPT_C.GN_Person_ID = P_C.RowID" & vbCrLf
                _Sql_Select &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_M ON BIH.GN_Person_GN_Fix_PersonType_ID_Marketer = PFPT_M.RowID" & vbCrLf
                _Sql_Select &= "LEFT JOIN GN_Person P_M ON PFPT_M.GN_Person_ID = P_M.RowID" & vbCrLf
                _Sql_Select &= "LEFT JOIN SL_SaleCenter SC ON BIH.SL_SaleCenter_ID = SC.RowID" & vbCrLf
                _Sql_Select &= "LEFT JOIN SL_DeliveryPlace DP ON BIH.SL_DeliveryPlace_ID = DP.RowID" & vbCrLf

                _Sql_Select &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' Excludes any detail row that itself refers to another detail row, so referring
                ' lines are only counted, never listed.
                _Sql_Select &= "AND (A.SL_BeforeInvoiceD_ID IS NULL)" & vbCrLf

                ' Ranges apply to the pre-invoice header BIH. DocNo and FDate bounds behave as in
                ' SL_PriceListD.
                Select Case SearchDocs_
                    Case ERP_Common.Enums.SearchDocs.ByDocNo
                        _Sql_Select &= "AND (BIH.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf

                    Case ERP_Common.Enums.SearchDocs.ByFDate
                        _Sql_Select &= "AND (BIH.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf

                    Case ERP_Common.Enums.SearchDocs.All

                End Select

                If CM_Good_ID_ <> -1 Then _Sql_Select &= "AND (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
                If CM_GoodTechnicalNoH_ID_ <> -1 Then _Sql_Select &= "AND (A.CM_GoodTechnicalNoH_ID = @CM_GoodTechnicalNoH_ID)" & vbCrLf
                ' Customer, marketer, sale center and delivery place are matched on the header, so
                ' all lines of a matching document are kept.
                If GN_Person_GN_Fix_PersonType_ID_Customer_ <> -1 Then _Sql_Select &= "AND (BIH.GN_Person_GN_Fix_PersonType_ID_Customer = @GN_Person_GN_Fix_PersonType_ID_Customer)" & vbCrLf
                If GN_Person_GN_Fix_PersonType_ID_Marketer_ <> -1 Then _Sql_Select &= "AND (BIH.GN_Person_GN_Fix_PersonType_ID_Marketer = @GN_Person_GN_Fix_PersonType_ID_Marketer)" & vbCrLf
                If SL_SaleCenter_ID_ <> -1 Then _Sql_Select &= "AND (BIH.SL_SaleCenter_ID = @SL_SaleCenter_ID)" & vbCrLf
                If SL_DeliveryPlace_ID_ <> -1 Then _Sql_Select &= "AND (BIH.SL_DeliveryPlace_ID = @SL_DeliveryPlace_ID)" & vbCrLf

                ' Same category prefix match as in SL_PriceListD: an unknown category ID yields
                ' the "-%" pattern, and known codes include their sub-categories.
                If CM_GoodCategory_ID_ <> -1 Then
                    Dim _CM_GoodCategory As New CommodityManagement.CM_GoodCategory
                    Dim _CM_GoodCategory_Tbl As DataTable
                    Dim _CM_GoodCategory_FullRowCode As String

                    _CM_GoodCategory_Tbl = _CM_GoodCategory.Select_By_RowID(CM_GoodCategory_ID_)

                    _CM_GoodCategory_FullRowCode = ""
                    If _CM_GoodCategory_Tbl.Rows.Count > 0 Then
                        _CM_GoodCategory_FullRowCode = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(_CM_GoodCategory_Tbl.Rows(0).Item("FullRowCode"), "")
                    End If
                    _Sql_Select &= "AND (GCT.FullRowCode + '-' LIKE @CM_GoodCategory_FullRowCode + N'-%')" & vbCrLf
                    _Cmd.Parameters.AddWithValue("@CM_GoodCategory_FullRowCode", _CM_GoodCategory_FullRowCode.Trim)
                End If

                _Sql_Select &= "" & vbCrLf

                _Sql_Str = ""
                ' Same wrapper as in SL_PriceListD: READ UNCOMMITTED, the coding system prologue,
                ' then Q with Where_ appended after "WHERE (1=1)".
                _Sql_Str &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                _Sql_Str &= _Sql_Select_Top & vbCrLf

                _Sql_Str &= "SELECT * FROM " & vbCrLf
                _Sql_Str &= "(" & _Sql_Select & ")Q" & vbCrLf
                _Sql_Str &= "WHERE (1=1) " & vbCrLf
                _Sql_Str &= Where_ & vbCrLf
                _Sql_Str &= "" & vbCrLf
                _Sql_Str &= "" & vbCrLf

                _Cn.Open()
                With _Cmd
                    .Connection = _Cn
                    .CommandType = CommandType.Text
                    .CommandText = _Sql_Str
                    .CommandTimeout = 2000

                    ' Parameters are bound for every filter whether or not it was appended. The
                    ' category prefix parameter was already added inside the category block.
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
                    .Parameters.AddWithValue("@CM_GoodTechnicalNoH_ID", CM_GoodTechnicalNoH_ID_)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                    .Parameters.AddWithValue("@CM_GoodCategory_ID", CM_GoodCategory_ID_)
                    .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Customer", GN_Person_GN_Fix_PersonType_ID_Customer_)
                    .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Marketer", GN_Person_GN_Fix_PersonType_ID_Marketer_)
                    .Parameters.AddWithValue("@SL_SaleCenter_ID", SL_SaleCenter_ID_)
                    .Parameters.AddWithValue("@SL_DeliveryPlace_ID", SL_DeliveryPlace_ID_)
                End With

                _Da.SelectCommand = _Cmd
                ' Fills the single result set of the batch; the error handling and cleanup below
                ' mirror SL_PriceListD with this routine's name.
                _Da.Fill(_Ds)
            Catch SqlExp As SqlException
                Err_.ErrDesc = SqlExp.Message
                Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "SL_BeforeInvoiceD"
                Throw
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "SL_BeforeInvoiceD"
                Throw
            Finally
                _Cmd.Dispose()
                _Da.Dispose()
                If _Cn.State = ConnectionState.Open Then _Cn.Close()
            End Try

            ' Table 0 holds the report rows once the fill has succeeded.
            Return _Ds.Tables(0)
        End Function

        ''' <summary>
        ''' Returns invoice detail rows with the same columns and filters as SL_BeforeInvoiceD, read
        ''' from SL_InvoiceD joined to the SL_InvoiceH header. The expiration columns are absent.
        ''' </summary>
        Function SL_InvoiceD(ByVal FDate_1_ As String, _
                             ByVal FDate_2_ As String, _
                             ByVal DocNo_1_ As Long, _
                             ByVal DocNo_2_ As Long, _
                             ByVal SearchDocs_ As ERP_Common.Enums.SearchDocs, _
                             ByVal CM_GoodCategory_ID_ As Long, _
                             ByVal CM_Good_ID_ As Long, _
                             ByVal CM_GoodTechnicalNoH_ID_ As Long, _
                             ByVal GN_Person_GN_Fix_PersonType_ID_Customer_ As Long, _
                             ByVal GN_Person_GN_Fix_PersonType_ID_Marketer_ As Long, _
                             ByVal SL_SaleCenter_ID_ As Long, _
                             ByVal SL_DeliveryPlace_ID_ As Long, _
                             ByVal Where_ As String) As DataTable
            Dim _Ds As New DataSet
            Dim _Da As New SqlDataAdapter
            Dim _Cn As New SqlConnection(CnString)
            Dim _Sql_Str As String
            Dim _Sql_Select As String
            Dim _Sql_Select_Top As String
            Dim _Cmd As New SqlCommand

            Try
                _Sql_Select_Top = ""
                ' Resolves the default coding system for the barcode join, as in the other
                ' reports.
                _Sql_Select_Top &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
                _Sql_Select_Top &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
                _Sql_Select_Top &= "FROM CM_CodingSystems CS" & vbCrLf
                _Sql_Select_Top &= "WHERE (CS.IsDefault = 1)" & vbCrLf
                _Sql_Select_Top &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                _Sql_Select_Top &= "" & vbCrLf

                _Sql_Select = ""
                _Sql_Select &= "SELECT A.RowID" & vbCrLf
                _Sql_Select &= ",A.DiscountPercent" & vbCrLf
                _Sql_Select &= ",A.DiscountTot" & vbCrLf
                _Sql_Select &= ",A.TaxPercent" & vbCrLf
                _Sql_Select &= ",A.TaxTot" & vbCrLf
                _Sql_Select &= ",A.Quantity" & vbCrLf
                _Sql_Select &= ",A.UnitPrice" & vbCrLf
                _Sql_Select &= ",A.TotalPrice" & vbCrLf
                _Sql_Select &= ",A.PayableTot" & vbCrLf
                _Sql_Select &= ",A.RowDesc" & vbCrLf

                _Sql_Select &= ",GC.Barcode" & vbCrLf
                _Sql_Select &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
                _Sql_Select &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
                _Sql_Select &= ",GTNH.TechnicalNo" & vbCrLf

                _Sql_Select &= ",GCT.FullRowCode AS CM_GoodCategory_ID_C" & vbCrLf
                _Sql_Select &= ",GCT.FullRowName AS CM_GoodCategory_ID_N" & vbCrLf

                ' Invoice headers contribute document number, date, terms and their own
                ' description, aliased IH_RowDesc so it does not collide with the line's RowDesc.
                _Sql_Select &= ",IH.DocNo" & vbCrLf
                _Sql_Select &= ",IH.FDate" & vbCrLf
                _Sql_Select &= ",IH.Conditions" & vbCrLf
                _Sql_Select &= ",IH.RowDesc AS IH_RowDesc" & vbCrLf

                _Sql_Select &= ",PFPT_C.RowCode AS GN_Person_GN_Fix_PersonType_ID_Customer_C" & vbCrLf
                _Sql_Select &= ",P_C.RowName AS GN_Person_GN_Fix_PersonType_ID_Customer_N" & vbCrLf

                _Sql_Select &= ",PFPT_M.RowCode AS GN_Person_GN_Fix_PersonType_ID_Marketer_C" & vbCrLf
                _Sql_Select &= ",P_M.RowName AS GN_Person_GN_Fix_PersonType_ID_Marketer_N" & vbCrLf

                _Sql_Select &= ",SC.RowCode AS SL_SaleCenter_ID_C" & vbCrLf
                _Sql_Select &= ",SC.RowName AS SL_SaleCenter_ID_N" & vbCrLf

                _Sql_Select &= ",DP.RowName AS SL_DeliveryPlace_ID_N" & vbCrLf

                ' Counts invoice lines whose SL_InvoiceD_ID refers to this line. Only lines whose
                ' own reference is NULL are listed, because of the condition further down.
                _Sql_Select &= ",(SELECT COUNT(*) FROM SL_InvoiceD DD WHERE (DD.SL_InvoiceD_ID = A.RowID)) AS Count_DocD" & vbCrLf

                _Sql_Select &= "FROM SL_InvoiceD A " & vbCrLf
                _Sql_Select &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
                _Sql_Select &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
                _Sql_Select &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
                _Sql_Select &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf

                _Sql_Select &= "LEFT JOIN CM_GoodCategory GCT ON G.CM_GoodCategory_ID = GCT.RowID" & vbCrLf

                ' Header-level joins for customer, marketer, sale center and delivery place all
                ' hang off IH. When a line has no header, all of these columns are NULL.
                _Sql_Select &= "LEFT JOIN SL_InvoiceH IH ON A.SL_InvoiceH_ID = IH.RowID" & vbCrLf

                _Sql_Select &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_C ON IH.GN_Person_GN_Fix_PersonType_ID_Customer = PFPT_C.RowID" & vbCrLf
                _Sql_Select &= "LEFT JOIN GN_Person P_C ON PFPT_C.GN_Person_ID = P_C.RowID" & vbCrLf
                _Sql_Select &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_M ON IH.GN_Person_GN_Fix_PersonType_ID_Marketer = PFPT_M.RowID" & vbCrLf
                _Sql_Select &= "LEFT JOIN GN_Person P_M ON PFPT_M.GN_Person_ID = P_M.RowID" & vbCrLf
                _Sql_Select &= "LEFT JOIN SL_SaleCenter SC ON IH.SL_SaleCenter_ID = SC.RowID" & vbCrLf
                _Sql_Select &= "LEFT JOIN SL_DeliveryPlace DP ON IH.SL_DeliveryPlace_ID = DP.RowID" & vbCrLf

                _Sql_Select &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' Keeps only invoice lines that do not refer to another invoice line.
                _Sql_Select &= "AND (A.SL_InvoiceD_ID IS NULL)" & vbCrLf

                ' Document-number and date ranges are tested on the invoice header. The All case
                ' adds nothing.
                Select Case SearchDocs_
                    Case ERP_Common.Enums.SearchDocs.ByDocNo
                        _Sql_Select &= "AND (IH.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf

                    Case ERP_Common.Enums.SearchDocs.ByFDate
                        _Sql_Select &= "AND (IH.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf

                    Case ERP_Common.Enums.SearchDocs.All

                End Select

                ' Each filter is skipped for -1. For example, SL_DeliveryPlace_ID_ = 4 keeps only
                ' lines whose invoice header names delivery place 4.
                If CM_Good_ID_ <> -1 Then _Sql_Select &= "AND (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
                If CM_GoodTechnicalNoH_ID_ <> -1 Then _Sql_Select &= "AND (A.CM_GoodTechnicalNoH_ID = @CM_GoodTechnicalNoH_ID)" & vbCrLf
                If GN_Person_GN_Fix_PersonType_ID_Customer_ <> -1 Then _Sql_Select &= "AND (IH.GN_Person_GN_Fix_PersonType_ID_Customer = @GN_Person_GN_Fix_PersonType_ID_Customer)" & vbCrLf
                If GN_Person_GN_Fix_PersonType_ID_Marketer_ <> -1 Then _Sql_Select &= "AND (IH.GN_Person_GN_Fix_PersonType_ID_Marketer = @GN_Person_GN_Fix_PersonType_ID_Marketer)" & vbCrLf
                If SL_SaleCenter_ID_ <> -1 Then _Sql_Select &= "AND (IH.SL_SaleCenter_ID = @SL_SaleCenter_ID)" & vbCrLf
                If SL_DeliveryPlace_ID_ <> -1 Then _Sql_Select &= "AND (IH.SL_DeliveryPlace_ID = @SL_DeliveryPlace_ID)" & vbCrLf

                ' Category prefix filter as in the other reports, matched against the good's
                ' category full code.
                If CM_GoodCategory_ID_ <> -1 Then
                    Dim _CM_GoodCategory As New CommodityManagement.CM_GoodCategory
                    Dim _CM_GoodCategory_Tbl As DataTable
                    Dim _CM_GoodCategory_FullRowCode As String

                    _CM_GoodCategory_Tbl = _CM_GoodCategory.Select_By_RowID(CM_GoodCategory_ID_)

                    _CM_GoodCategory_FullRowCode = ""
                    If _CM_GoodCategory_Tbl.Rows.Count > 0 Then
                        _CM_GoodCategory_FullRowCode = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(_CM_GoodCategory_Tbl.Rows(0).Item("FullRowCode"), "")
                    End If
                    _Sql_Select &= "AND (GCT.FullRowCode + '-' LIKE @CM_GoodCategory_FullRowCode + N'-%')" & vbCrLf
                    _Cmd.Parameters.AddWithValue("@CM_GoodCategory_FullRowCode", _CM_GoodCategory_FullRowCode.Trim)
                End If

                _Sql_Select &= "" & vbCrLf

                _Sql_Str = ""
                ' Same isolation setting and outer Q wrapper; Where_ must use Q's alias names, not
                ' the table aliases of the inner query.
                _Sql_Str &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                _Sql_Str &= _Sql_Select_Top & vbCrLf

                _Sql_Str &= "SELECT * FROM " & vbCrLf
                _Sql_Str &= "(" & _Sql_Select & ")Q" & vbCrLf
                _Sql_Str &= "WHERE (1=1) " & vbCrLf
                _Sql_Str &= Where_ & vbCrLf
                _Sql_Str &= "" & vbCrLf
                _Sql_Str &= "" & vbCrLf

                _Cn.Open()
                With _Cmd
                    .Connection = _Cn
                    .CommandType = CommandType.Text
                    .CommandText = _Sql_Str
                    .CommandTimeout = 2000

                    ' The company ID is the only parameter the text always references, through the
                    ' prologue and the inner WHERE.
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
                    .Parameters.AddWithValue("@CM_GoodTechnicalNoH_ID", CM_GoodTechnicalNoH_ID_)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                    .Parameters.AddWithValue("@CM_GoodCategory_ID", CM_GoodCategory_ID_)
                    .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Customer", GN_Person_GN_Fix_PersonType_ID_Customer_)
                    .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Marketer", GN_Person_GN_Fix_PersonType_ID_Marketer_)
                    .Parameters.AddWithValue("@SL_SaleCenter_ID", SL_SaleCenter_ID_)
                    .Parameters.AddWithValue("@SL_DeliveryPlace_ID", SL_DeliveryPlace_ID_)
                End With

                _Da.SelectCommand = _Cmd
                ' One result set is filled into the DataSet; failures are recorded in Err_ under
                ' "SL_InvoiceD" and rethrown.
                _Da.Fill(_Ds)
            Catch SqlExp As SqlException
                Err_.ErrDesc = SqlExp.Message
                Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "SL_InvoiceD"
                Throw
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "SL_InvoiceD"
                Throw
            Finally
                ' Cleanup runs on success and failure alike; the connection is closed only when it
                ' reached the open state.
                _Cmd.Dispose()
                _Da.Dispose()
                If _Cn.State = ConnectionState.Open Then _Cn.Close()
            End Try

            Return _Ds.Tables(0)
        End Function

        ''' <summary>
        ''' Returns invoice-return detail rows with the same columns and filters as SL_InvoiceD,
        ''' read from SL_InvoiceReturnD joined to the SL_InvoiceReturnH header.
        ''' </summary>
        Function SL_InvoiceReturnD(ByVal FDate_1_ As String, _
                                   ByVal FDate_2_ As String, _
                                   ByVal DocNo_1_ As Long, _
                                   ByVal DocNo_2_ As Long, _
                                   ByVal SearchDocs_ As ERP_Common.Enums.SearchDocs, _
                                   ByVal CM_GoodCategory_ID_ As Long, _
                                   ByVal CM_Good_ID_ As Long, _
                                   ByVal CM_GoodTechnicalNoH_ID_ As Long, _
                                   ByVal GN_Person_GN_Fix_PersonType_ID_Customer_ As Long, _
                                   ByVal GN_Person_GN_Fix_PersonType_ID_Marketer_ As Long, _
                                   ByVal SL_SaleCenter_ID_ As Long, _
                                   ByVal SL_DeliveryPlace_ID_ As Long, _
                                   ByVal Where_ As String) As DataTable
            Dim _Ds As New DataSet
            Dim _Da As New SqlDataAdapter
            Dim _Cn As New SqlConnection(CnString)
            Dim _Sql_Str As String
            Dim _Sql_Select As String
            Dim _Sql_Select_Top As String
            Dim _Cmd As New SqlCommand

            Try
                _Sql_Select_Top = ""
                ' Default coding system prologue again; without a default row, every Barcode in
                ' this report is NULL.
                _Sql_Select_Top &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
                _Sql_Select_Top &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
                _Sql_Select_Top &= "FROM CM_CodingSystems CS" & vbCrLf
                _Sql_Select_Top &= "WHERE (CS.IsDefault = 1)" & vbCrLf
                _Sql_Select_Top &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                _Sql_Select_Top &= "" & vbCrLf

                _Sql_Select = ""
                _Sql_Select &= "SELECT A.RowID" & vbCrLf
                _Sql_Select &= ",A.DiscountPercent" & vbCrLf
                _Sql_Select &= ",A.DiscountTot" & vbCrLf
                _Sql_Select &= ",A.TaxPercent" & vbCrLf
                _Sql_Select &= ",A.TaxTot" & vbCrLf
                _Sql_Select &= ",A.Quantity" & vbCrLf
                _Sql_Select &= ",A.UnitPrice" & vbCrLf
                _Sql_Select &= ",A.TotalPrice" & vbCrLf
                _Sql_Select &= ",A.PayableTot" & vbCrLf
                _Sql_Select &= ",A.RowDesc" & vbCrLf

                _Sql_Select &= ",GC.Barcode" & vbCrLf
                _Sql_Select &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
                _Sql_Select &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
                _Sql_Select &= ",GTNH.TechnicalNo" & vbCrLf

                _Sql_Select &= ",GCT.FullRowCode AS CM_GoodCategory_ID_C" & vbCrLf
                _Sql_Select &= ",GCT.FullRowName AS CM_GoodCategory_ID_N" & vbCrLf

                ' Return headers contribute number, date, terms and a description aliased
                ' IRH_RowDesc.
                _Sql_Select &= ",IRH.DocNo" & vbCrLf
                _Sql_Select &= ",IRH.FDate" & vbCrLf
                _Sql_Select &= ",IRH.Conditions" & vbCrLf
                _Sql_Select &= ",IRH.RowDesc AS IRH_RowDesc" & vbCrLf

                _Sql_Select &= ",PFPT_C.RowCode AS GN_Person_GN_Fix_PersonType_ID_Customer_C" & vbCrLf
                _Sql_Select &= ",P_C.RowName AS GN_Person_GN_Fix_PersonType_ID_Customer_N" & vbCrLf

                _Sql_Select &= ",PFPT_M.RowCode AS GN_Person_GN_Fix_PersonType_ID_Marketer_C" & vbCrLf
                _Sql_Select &= ",P_M.RowName AS GN_Person_GN_Fix_PersonType_ID_Marketer_N" & vbCrLf

                _Sql_Select &= ",SC.RowCode AS SL_SaleCenter_ID_C" & vbCrLf
                _Sql_Select &= ",SC.RowName AS SL_SaleCenter_ID_N" & vbCrLf

                _Sql_Select &= ",DP.RowName AS SL_DeliveryPlace_ID_N" & vbCrLf

                ' Counts return lines that refer to this return line through SL_InvoiceReturnD_ID.
                _Sql_Select &= ",(SELECT COUNT(*) FROM SL_InvoiceReturnD DD WHERE (DD.SL_InvoiceReturnD_ID = A.RowID)) AS Count_DocD" & vbCrLf

                _Sql_Select &= "FROM SL_InvoiceReturnD A " & vbCrLf
                _Sql_Select &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
                _Sql_Select &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
                _Sql_Select &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
                _Sql_Select &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf

                _Sql_Select &= "LEFT JOIN CM_GoodCategory GCT ON G.CM_GoodCategory_ID = GCT.RowID" & vbCrLf

                ' All header-level lookups below depend on this join, so a return line with no
                ' header gets NULL header, customer, marketer, sale center and delivery-place
                ' columns.
                _Sql_Select &= "LEFT JOIN SL_InvoiceReturnH IRH ON A.SL_InvoiceReturnH_ID = IRH.RowID" & vbCrLf

                _Sql_Select &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_C ON IRH.GN_Person_GN_Fix_PersonType_ID_Customer = PFPT_C.RowID" & vbCrLf
                _Sql_Select &= "LEFT JOIN GN_Person P_C ON PFPT_C.GN_Person_ID = P_C.RowID" & vbCrLf
                _Sql_Select &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_M ON IRH.GN_Person_GN_Fix_PersonType_ID_Marketer = PFPT_M.RowID" & vbCrLf
                _Sql_Select &= "LEFT JOIN GN_Person P_M ON PFPT_M.GN_Person_ID = P_M.RowID" & vbCrLf
                _Sql_Select &= "LEFT JOIN SL_SaleCenter SC ON IRH.SL_SaleCenter_ID = SC.RowID" & vbCrLf
                _Sql_Select &= "LEFT JOIN SL_DeliveryPlace DP ON IRH.SL_DeliveryPlace_ID = DP.RowID" & vbCrLf

                _Sql_Select &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' Lists only return lines whose own reference is NULL, matching the Count_DocD
                ' pairing above.
                _Sql_Select &= "AND (A.SL_InvoiceReturnD_ID IS NULL)" & vbCrLf

                ' Ranges are tested on the return header. For example, ByFDate uses FDate_1_ and
                ' FDate_2_ as inclusive bounds.
                Select Case SearchDocs_
                    Case ERP_Common.Enums.SearchDocs.ByDocNo
                        _Sql_Select &= "AND (IRH.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf

                    Case ERP_Common.Enums.SearchDocs.ByFDate
                        _Sql_Select &= "AND (IRH.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf

                    Case ERP_Common.Enums.SearchDocs.All

                End Select

                ' Same -1 convention; the person, sale-center and delivery-place filters test
                ' header columns of IRH.
                If CM_Good_ID_ <> -1 Then _Sql_Select &= "AND (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
                If CM_GoodTechnicalNoH_ID_ <> -1 Then _Sql_Select &= "AND (A.CM_GoodTechnicalNoH_ID = @CM_GoodTechnicalNoH_ID)" & vbCrLf
                If GN_Person_GN_Fix_PersonType_ID_Customer_ <> -1 Then _Sql_Select &= "AND (IRH.GN_Person_GN_Fix_PersonType_ID_Customer = @GN_Person_GN_Fix_PersonType_ID_Customer)" & vbCrLf
                If GN_Person_GN_Fix_PersonType_ID_Marketer_ <> -1 Then _Sql_Select &= "AND (IRH.GN_Person_GN_Fix_PersonType_ID_Marketer = @GN_Person_GN_Fix_PersonType_ID_Marketer)" & vbCrLf
                If SL_SaleCenter_ID_ <> -1 Then _Sql_Select &= "AND (IRH.SL_SaleCenter_ID = @SL_SaleCenter_ID)" & vbCrLf
                If SL_DeliveryPlace_ID_ <> -1 Then _Sql_Select &= "AND (IRH.SL_DeliveryPlace_ID = @SL_DeliveryPlace_ID)" & vbCrLf

                ' Category prefix filter as in the other reports; the prefix query runs before the
                ' main query opens its connection.
                If CM_GoodCategory_ID_ <> -1 Then
                    Dim _CM_GoodCategory As New CommodityManagement.CM_GoodCategory
                    Dim _CM_GoodCategory_Tbl As DataTable
                    Dim _CM_GoodCategory_FullRowCode As String

                    _CM_GoodCategory_Tbl = _CM_GoodCategory.Select_By_RowID(CM_GoodCategory_ID_)

                    _CM_GoodCategory_FullRowCode = ""
                    If _CM_GoodCategory_Tbl.Rows.Count > 0 Then
                        _CM_GoodCategory_FullRowCode = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(_CM_GoodCategory_Tbl.Rows(0).Item("FullRowCode"), "")
                    End If
                    _Sql_Select &= "AND (GCT.FullRowCode + '-' LIKE @CM_GoodCategory_FullRowCode + N'-%')" & vbCrLf
                    _Cmd.Parameters.AddWithValue("@CM_GoodCategory_FullRowCode", _CM_GoodCategory_FullRowCode.Trim)
                End If

                _Sql_Select &= "" & vbCrLf

                _Sql_Str = ""
                ' Same session isolation and Q wrapper; Where_ is appended verbatim, after "WHERE
                ' (1=1)".
                _Sql_Str &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                _Sql_Str &= _Sql_Select_Top & vbCrLf

                _Sql_Str &= "SELECT * FROM " & vbCrLf
                _Sql_Str &= "(" & _Sql_Select & ")Q" & vbCrLf
                _Sql_Str &= "WHERE (1=1) " & vbCrLf
                _Sql_Str &= Where_ & vbCrLf
                _Sql_Str &= "" & vbCrLf
                _Sql_Str &= "" & vbCrLf

                _Cn.Open()
                With _Cmd
                    .Connection = _Cn
                    .CommandType = CommandType.Text
                    .CommandText = _Sql_Str
                    .CommandTimeout = 2000

                    ' All parameters are bound unconditionally, as in the other report functions.
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
                    .Parameters.AddWithValue("@CM_GoodTechnicalNoH_ID", CM_GoodTechnicalNoH_ID_)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                    .Parameters.AddWithValue("@CM_GoodCategory_ID", CM_GoodCategory_ID_)
                    .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Customer", GN_Person_GN_Fix_PersonType_ID_Customer_)
                    .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Marketer", GN_Person_GN_Fix_PersonType_ID_Marketer_)
                    .Parameters.AddWithValue("@SL_SaleCenter_ID", SL_SaleCenter_ID_)
                    .Parameters.AddWithValue("@SL_DeliveryPlace_ID", SL_DeliveryPlace_ID_)
                End With

                _Da.SelectCommand = _Cmd
                ' Fills the one result set; on error, Err_ records "SL_InvoiceReturnD" before the
                ' exception is rethrown.
                _Da.Fill(_Ds)
            Catch SqlExp As SqlException
                Err_.ErrDesc = SqlExp.Message
                Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "SL_InvoiceReturnD"
                Throw
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "SL_InvoiceReturnD"
                Throw
            Finally
                ' Releases the command and adapter and closes the connection if it was opened.
                _Cmd.Dispose()
                _Da.Dispose()
                If _Cn.State = ConnectionState.Open Then _Cn.Close()
            End Try

            ' Returns the filled report table; this line is reached only after a successful fill.
            Return _Ds.Tables(0)
        End Function

    End Class
End Namespace
