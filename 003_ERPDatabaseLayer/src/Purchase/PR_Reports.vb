' Runs read-only, filtered listings of purchasing detail lines, with one function each for the
' PR_RequestForPurchaseD, PR_PurchaseOrderD, PR_BeforeInvoiceD, PR_OrderToBuyD, PR_InvoiceD and
' PR_InvoiceReturnD tables. Each function builds a single T-SQL batch as text in three parts. A
' preamble picks the company's default coding system. An inner SELECT joins the detail table to
' its header, good, unit, category and party lookups and applies the optional filters. An outer
' SELECT over that inner query appends the caller's extra condition. The category and
' organization-chart filters first read the chosen node's FullRowCode through another class's
' Select_By_RowID, then filter by code prefix. The functions share no state: they read the
' connection string and current company from PublicVariables, treat -1 as "no filter", and record
' any failure in PublicVariables.Err_ rather than rethrowing it.
Imports WelmeviaLibrary
Imports ERP_Common
Imports System.Data.SqlClient

Namespace Purchase
    ''' <summary>
    ''' Holds no instance state apart from a constant. Every function creates, opens and closes its
    ''' own connection, command and adapter, so one instance can be reused for any number of calls.
    ''' </summary>
    Public Class PR_Reports
        ''' <summary>
        ''' Prefix joined to the function name in each Catch, so ErrRutine records a class-qualified
        ''' routine name such as "ERP_DatabaseLayer.Purchase.PR_Reports.PR_InvoiceD".
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.PR_Reports."

        ''' <summary>
        ''' Returns request-for-purchase detail lines for the current company, each with its
        ''' header's date, number, warehouse, stock clerk and organization chart. Each Long filter
        ''' argument equal to -1 is left out of the query. SearchDocs_ chooses whether the date
        ''' range, the document number range or neither is applied. Where_ is appended verbatim
        ''' after the inner query, so it may name any of that query's output columns.
        ''' </summary>
        Public Function PR_RequestForPurchaseD(
                    ByVal WH_Warehouse_ID_ As Long, ByVal FDate_1_ As String, ByVal FDate_2_ As String, ByVal DocNo_1_ As Long, ByVal DocNo_2_ As Long, ByVal SearchDocs_ As Enums.SearchDocs _
                    , ByVal CM_GoodCategory_ID_ As Long, ByVal CM_Good_ID_ As Long, ByVal CM_GoodTechnicalNoH_ID_ As Long, ByVal HO_OrganizationChart_ID_ As Long, ByVal Where_ As String) As DataTable


            ' CM is created before the SQL text is built because the category and
            ' organization-chart branches add their parameters to it while the text is still being
            ' assembled; the remaining parameters are added later in the With block.
            Dim DS As New DataSet
            Dim DA As New SqlClient.SqlDataAdapter
            Dim CN As New SqlConnection(PublicVariables.CnString)
            Dim CM As New SqlCommand
            Try
                ' Sql2 is the variable preamble, Sql1 the inner SELECT with its filters, and SqlX
                ' the final batch that stitches them together with the outer query.
                Dim Sql1 As String = "", Sql2 As String = "", SqlX As String = ""

                ' The preamble stores the RowID of the company's default coding system in
                ' @CM_CodingSystems_ID for the barcode join below. If the company has no default
                ' row, the variable stays NULL, that join matches nothing and Barcode comes back
                ' NULL. If there are several default rows, SELECT assignment leaves the value from
                ' whichever row the server processes last.
                Sql2 &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
                Sql2 &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
                Sql2 &= "FROM CM_CodingSystems CS" & vbCrLf
                Sql2 &= "WHERE (CS.IsDefault = 1)" & vbCrLf
                Sql2 &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Sql2 &= vbCrLf

                ' Columns with the _N suffix carry a lookup's name and columns with _C carry its
                ' code, so a caller's Where_ and the report layout use these aliases rather than
                ' the table columns.
                Sql1 &= "SELECT A.RowID" & vbCrLf
                Sql1 &= ",A.Quantity" & vbCrLf
                Sql1 &= ",A.QuantityAccepted" & vbCrLf
                Sql1 &= ",A.UnitPrice" & vbCrLf
                Sql1 &= ",A.TotalPrice" & vbCrLf
                Sql1 &= ",A.FDateNeed" & vbCrLf
                ' ISNULL turns a missing NotAccepted flag into 0, so NotAccepted_Bit is never NULL
                ' in the result.
                Sql1 &= ",ISNULL(A.NotAccepted,0) AS NotAccepted_Bit" & vbCrLf
                Sql1 &= ",A.NotAcceptedReason" & vbCrLf
                Sql1 &= ",A.RowDesc" & vbCrLf
                Sql1 &= ",GC.Barcode" & vbCrLf
                Sql1 &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
                Sql1 &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
                Sql1 &= ",GTNH.TechnicalNo" & vbCrLf

                Sql1 &= ",GCT.FullRowCode AS CM_GoodCategory_ID_C" & vbCrLf
                Sql1 &= ",GCT.FullRowName AS CM_GoodCategory_ID_N" & vbCrLf

                Sql1 &= ",RFPH.FDate" & vbCrLf
                Sql1 &= ",RFPH.DocNo" & vbCrLf
                Sql1 &= ",RFPH.RowDesc AS RFPH_RowDesc " & vbCrLf

                Sql1 &= ",W.RowName AS WH_Warehouse_ID_N" & vbCrLf

                Sql1 &= ",PSC.RowName AS WH_StockClerk_ID_N" & vbCrLf

                Sql1 &= ",OC.FullRowCode AS HO_OrganizationChart_ID_C  " & vbCrLf
                Sql1 &= ",OC.FullRowName AS HO_OrganizationChart_ID_N" & vbCrLf

                ' The detail table refers to itself through PR_RequestForPurchaseD_ID. This
                ' correlated count gives, for each listed line, how many lines point back at it.
                ' For example, a line referenced by two others gets Count_DocD = 2, and an
                ' unreferenced one gets 0.
                Sql1 &= ",(SELECT COUNT(*) FROM PR_RequestForPurchaseD DD WHERE (DD.PR_RequestForPurchaseD_ID = A.RowID)) AS Count_DocD" & vbCrLf
                ' Every lookup is a LEFT JOIN, so a line whose good, unit, technical number,
                ' header or other lookup row is missing is still listed, with NULL in the
                ' dependent columns. A good with several CM_GoodCodes rows in the chosen coding
                ' system would appear once per code row.
                Sql1 &= "FROM PR_RequestForPurchaseD A " & vbCrLf
                Sql1 &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
                Sql1 &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
                Sql1 &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
                Sql1 &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf

                ' The category is reached through the good, not directly from the line. A line
                ' with no matching good therefore has a NULL category code, and the category
                ' filter below excludes it.
                Sql1 &= "LEFT JOIN CM_GoodCategory GCT ON G.CM_GoodCategory_ID = GCT.RowID" & vbCrLf

                ' The header supplies FDate and DocNo, so the date and number ranges below filter
                ' on the header and not on the line.
                Sql1 &= "LEFT JOIN PR_RequestForPurchaseH RFPH ON A.PR_RequestForPurchaseH_ID = RFPH.RowID" & vbCrLf

                Sql1 &= "LEFT JOIN WH_Warehouse W ON RFPH.WH_Warehouse_ID = W.RowID" & vbCrLf

                ' The stock clerk's display name comes from GN_Person, two joins away: header to
                ' WH_StockClerk, then the clerk's GN_Person_ID to the person row.
                Sql1 &= "LEFT JOIN WH_StockClerk SC ON RFPH.WH_StockClerk_ID = SC.RowID" & vbCrLf
                Sql1 &= "LEFT JOIN GN_Person PSC ON SC.GN_Person_ID = PSC.RowID" & vbCrLf

                Sql1 &= "LEFT JOIN HO_OrganizationChart OC ON RFPH.HO_OrganizationChart_ID = OC.RowID" & vbCrLf
                ' Company scoping uses the detail row's own GN_Company_ID, and the same parameter
                ' also restricts the coding-system lookup in the preamble.
                Sql1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' Lines that point at another line are left out, so only lines with no parent are
                ' listed. The lines that refer to them are still counted in Count_DocD.
                Sql1 &= "AND (A.PR_RequestForPurchaseD_ID IS NULL)" & vbCrLf

                'By Date or Doc No
                Select Case SearchDocs_
                    ' BETWEEN is inclusive at both ends, so rows dated exactly on FDate_1 or
                    ' FDate_2 are included.
                    Case Enums.SearchDocs.ByFdate
                        Sql1 &= "AND (RFPH.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
                    ' The document number range is inclusive. For example, DocNo_1 = 100 and
                    ' DocNo_2 = 105 keeps headers numbered 100 through 105, which is six numbers.
                    ' Any other SearchDocs_ value matches neither case and adds no range at all.
                    Case Enums.SearchDocs.ByDocNo
                        Sql1 &= "AND (RFPH.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf
                End Select


                ' -1 is the "any" value for every ID filter in this class. A real ID appends an
                ' equality test against the parameter, which is bound later.
                If CM_Good_ID_ <> -1 Then
                    Sql1 &= "AND (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
                End If

                If CM_GoodTechnicalNoH_ID_ <> -1 Then
                    Sql1 &= "AND (A.CM_GoodTechnicalNoH_ID = @CM_GoodTechnicalNoH_ID)" & vbCrLf
                End If

                ' The warehouse belongs to the header, so all lines of a request share its
                ' warehouse filter result.
                If WH_Warehouse_ID_ <> -1 Then
                    Sql1 &= "AND (RFPH.WH_Warehouse_ID = @WH_Warehouse_ID)" & vbCrLf
                End If

                ' The category filter matches the chosen category and every category beneath it,
                ' based on FullRowCode. It first loads the category row to read that code, then
                ' compares code prefixes.
                If CM_GoodCategory_ID_ <> -1 Then
                    Dim CategoryBOX As New CommodityManagement.CM_GoodCategory
                    Dim tblp As DataTable = CategoryBOX.Select_By_RowID(CM_GoodCategory_ID_)
                    Dim MotherVarCodeFilter As String = ""
                    ' If no category row exists for the ID, the filter text stays empty. The
                    ' pattern then becomes '-%', which only matches codes that begin with a
                    ' hyphen.
                    If tblp.Rows.Count > 0 Then MotherVarCodeFilter = WelmeviaValidation.Validating.GetStringValue(tblp.Rows(0)("FullRowCode"), "")
                    ' Appending '-' to both sides makes the match respect code boundaries. With a
                    ' filter of "01-02", the code "01-02" (tested as "01-02-") and "01-02-07"
                    ' match, but "01-020" does not, because "01-020-" does not start with
                    ' "01-02-". A NULL FullRowCode yields NULL and the row is dropped.
                    Sql1 &= "AND (GCT.FullRowCode + '-' LIKE @GoodCategoryCodeFilter + N'-%')" & vbCrLf
                    ' The code is trimmed so trailing padding from the stored value does not break
                    ' the prefix match.
                    CM.Parameters.AddWithValue("@GoodCategoryCodeFilter", MotherVarCodeFilter.Trim)
                End If

                ' The organization chart is filtered the same way as the category, by FullRowCode
                ' prefix, but against the header's organization chart, not the line's good.
                If HO_OrganizationChart_ID_ <> -1 Then
                    Dim PRBOX As New HumanAndOrganization.HO_OrganizationChart
                    Dim tblp As DataTable = PRBOX.Select_By_RowID(HO_OrganizationChart_ID_)
                    Dim MotherVarCodeFilter As String = ""
                    If tblp.Rows.Count > 0 Then MotherVarCodeFilter = WelmeviaValidation.Validating.GetStringValue(tblp.Rows(0)("FullRowCode"), "")
                    ' A filter code of "3-1" keeps headers on "3-1" and "3-1-4" but not on "3-10".
                    ' An unknown chart ID leaves the filter empty, as in the category branch.
                    Sql1 &= "AND (OC.FullRowCode + '-' LIKE @OrganizationChartCodeFilter + N'-%')" & vbCrLf
                    CM.Parameters.AddWithValue("@OrganizationChartCodeFilter", MotherVarCodeFilter.Trim)
                End If
                Sql1 &= vbCrLf

                ' With READ UNCOMMITTED, the report's reads do not wait on other transactions'
                ' locks and can include rows those transactions have not yet committed.
                SqlX &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                ' The preamble comes before the outer SELECT because the inner query's barcode
                ' join reads @CM_CodingSystems_ID, which must already be declared and assigned in
                ' the same batch.
                SqlX &= Sql2 & vbCrLf

                ' Wrapping the inner query as derived table Q lets Where_ use its output aliases,
                ' such as CM_Good_ID_N or Count_DocD, which cannot be referenced in the inner
                ' query's own WHERE.
                SqlX &= "SELECT * FROM " & vbCrLf
                SqlX &= "(" & Sql1 & ")Q" & vbCrLf
                ' WHERE (1=1) gives Where_ a clause to extend, so Where_ must be empty or begin
                ' with AND or OR.
                SqlX &= "WHERE (1=1) " & vbCrLf
                ' Where_ is inserted as text, not as a parameter, so any values it compares
                ' against must already be written as SQL literals.
                SqlX &= Where_ & vbCrLf

                SqlX &= vbCrLf
                SqlX &= vbCrLf

                ' The connection is opened before Fill. The adapter leaves an already open
                ' connection open, and the Finally block closes it.
                CN.Open()
                With CM
                    .Connection = CN
                    .CommandType = CommandType.Text
                    .CommandText = SqlX
                    ' CommandTimeout is in seconds, so the batch may run for up to 2000 seconds
                    ' before the client gives up.
                    .CommandTimeout = 2000
                    ' The company ID comes from the session-wide current company, so the result
                    ' always reflects whichever company is selected when the function is called.
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    ' Every filter parameter is bound whether or not its condition was appended. A
                    ' bound parameter that the text never references is simply ignored, so a -1
                    ' never reaches a comparison.
                    .Parameters.AddWithValue("@WH_Warehouse_ID", WH_Warehouse_ID_)
                    .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
                    .Parameters.AddWithValue("@CM_GoodTechnicalNoH_ID", CM_GoodTechnicalNoH_ID_)
                    ' AddWithValue types these as strings, so comparing them with FDate follows
                    ' the server's conversion rules for that column's type.
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                    .Parameters.AddWithValue("@CM_GoodCategory_ID", CM_GoodCategory_ID_)
                End With
                DA.SelectCommand = CM
                ' The SET statement and the variable assignment return no rows, so the only result
                ' set, the outer SELECT, lands in DS.Tables(0).
                DA.Fill(DS)
            Catch Ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = Ex.Message
                    ' ErrNumber joins the VB error number and the SqlException's ErrorCode with
                    ' "/" so both survive in one field.
                    .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "PR_RequestForPurchaseD"
                End With
            Catch Ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "PR_RequestForPurchaseD"
                End With
            Finally
                ' Cleanup runs on both the success and failure paths. The connection is closed
                ' only if it reached the Open state, so a failure before CN.Open() does not try to
                ' close it.
                CM.Dispose()
                DA.Dispose()
                If CN.State = ConnectionState.Open Then CN.Close()
            End Try
            ' The first table of DS holds the outer SELECT's rows: the detail lines that passed
            ' both the built-in filters and Where_.
            Return DS.Tables(0)
        End Function
        ''' <summary>
        ''' Lists purchase-order detail lines for the current company, together with the header's
        ''' date, number, conditions and notes and the vendor and supplier code and name. Filters
        ''' follow the same conventions as PR_RequestForPurchaseD: -1 disables a filter, SearchDocs_
        ''' picks the range, and Where_ extends the outer query. Vendor and supplier filters replace
        ''' the warehouse and organization-chart ones.
        ''' </summary>
        Public Function PR_PurchaseOrderD( _
                ByVal FDate_1_ As String, ByVal FDate_2_ As String, ByVal DocNo_1_ As Long, ByVal DocNo_2_ As Long, ByVal SearchDocs_ As Enums.SearchDocs _
                , ByVal CM_GoodCategory_ID_ As Long, ByVal CM_Good_ID_ As Long, ByVal CM_GoodTechnicalNoH_ID_ As Long, _
                   ByVal GN_Person_GN_Fix_PersonType_ID_Vendor_ As Long, ByVal GN_Person_GN_Fix_PersonType_ID_Supplier_ As Long _
                , ByVal Where_ As String) As DataTable

            Dim DS As New DataSet
            Dim DA As New SqlClient.SqlDataAdapter
            Dim CN As New SqlConnection(PublicVariables.CnString)
            Dim CM As New SqlCommand
            ' Same three-part build as above: Sql2 assigns the coding-system variable, Sql1 is the
            ' inner listing, and SqlX runs both under READ UNCOMMITTED with Where_ applied
            ' outside.
            Try
                Dim Sql1 As String = "", Sql2 As String = "", SqlX As String = ""

                ' Resolves the company's default coding system once per run. Only that system's
                ' code rows can supply the Barcode column below.
                Sql2 &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
                Sql2 &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
                Sql2 &= "FROM CM_CodingSystems CS" & vbCrLf
                Sql2 &= "WHERE (CS.IsDefault = 1)" & vbCrLf
                Sql2 &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Sql2 &= vbCrLf

                ' Unlike the request listing, this SELECT carries no prices or acceptance columns,
                ' only quantity, need date and notes from the line.
                Sql1 &= "SELECT A.RowID" & vbCrLf
                Sql1 &= ",A.Quantity" & vbCrLf
                Sql1 &= ",A.FDateNeed" & vbCrLf
                Sql1 &= ",A.RowDesc" & vbCrLf
                Sql1 &= ",GC.Barcode" & vbCrLf
                Sql1 &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
                Sql1 &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
                Sql1 &= ",GTNH.TechnicalNo" & vbCrLf

                Sql1 &= ",GCT.FullRowCode AS CM_GoodCategory_ID_C" & vbCrLf
                Sql1 &= ",GCT.FullRowName AS CM_GoodCategory_ID_N" & vbCrLf


                Sql1 &= ",POH.FDate" & vbCrLf
                Sql1 &= ",POH.DocNo" & vbCrLf
                ' Conditions and the header's RowDesc (aliased POH_RowDesc so it does not clash
                ' with the line's RowDesc) come from the order header.
                Sql1 &= ",POH.Conditions" & vbCrLf
                Sql1 &= ",POH.RowDesc AS POH_RowDesc" & vbCrLf

                ' The vendor's code comes from the GN_Person_GN_Fix_PersonType link row, while the
                ' name comes from the linked GN_Person row, so the two columns can come from
                ' different tables.
                Sql1 &= ",PFPT_V.RowCode AS GN_Person_GN_Fix_PersonType_ID_Vendor_C" & vbCrLf
                Sql1 &= ",P_V.RowName AS GN_Person_GN_Fix_PersonType_ID_Vendor_N" & vbCrLf

                Sql1 &= ",PFPT_S.RowCode AS GN_Person_GN_Fix_PersonType_ID_Supplier_C" & vbCrLf
                Sql1 &= ",P_S.RowName AS GN_Person_GN_Fix_PersonType_ID_Supplier_N" & vbCrLf

                ' Counts the order lines whose PR_PurchaseOrderD_ID points at this line. Together
                ' with the IS NULL filter below, each listed parent shows how many lines refer to
                ' it.
                Sql1 &= ",(SELECT COUNT(*) FROM PR_PurchaseOrderD DD WHERE (DD.PR_PurchaseOrderD_ID = A.RowID)) AS Count_DocD" & vbCrLf

                ' LEFT JOINs keep every company line that passes the filters, even when a lookup
                ' row is absent.
                Sql1 &= "FROM PR_PurchaseOrderD A " & vbCrLf
                Sql1 &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
                Sql1 &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
                Sql1 &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
                Sql1 &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf

                Sql1 &= "LEFT JOIN CM_GoodCategory GCT ON G.CM_GoodCategory_ID = GCT.RowID" & vbCrLf

                ' POH is both the source of the date and number filters and the starting point of
                ' the vendor and supplier joins.
                Sql1 &= "LEFT JOIN PR_PurchaseOrderH POH ON A.PR_PurchaseOrderH_ID = POH.RowID" & vbCrLf
                ' The same link and person tables are joined twice under different aliases (_V and
                ' _S), because vendor and supplier are separate header columns that may point at
                ' different people.
                Sql1 &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_V ON POH.GN_Person_GN_Fix_PersonType_ID_Vendor = PFPT_V.RowID" & vbCrLf
                Sql1 &= "LEFT JOIN GN_Person P_V ON PFPT_V.GN_Person_ID = P_V.RowID" & vbCrLf
                Sql1 &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_S ON POH.GN_Person_GN_Fix_PersonType_ID_Supplier = PFPT_S.RowID" & vbCrLf
                Sql1 &= "LEFT JOIN GN_Person P_S ON PFPT_S.GN_Person_ID = P_S.RowID" & vbCrLf

                ' Rows are scoped by the detail row's company. The header's company is not
                ' checked.
                Sql1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' Only order lines without a parent line are listed.
                Sql1 &= "AND (A.PR_PurchaseOrderD_ID IS NULL)" & vbCrLf

                'By Date or Doc No
                Select Case SearchDocs_
                    ' The inclusive range is checked on the order header's FDate.
                    Case Enums.SearchDocs.ByFdate
                        Sql1 &= "AND (POH.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
                    ' The inclusive range is checked on the order header's DocNo; if SearchDocs_
                    ' is neither case, no range is added.
                    Case Enums.SearchDocs.ByDocNo
                        Sql1 &= "AND (POH.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf
                End Select

                ' Good and technical-number filters compare the line's own columns, so they apply
                ' per line and not per document.
                If CM_Good_ID_ <> -1 Then
                    Sql1 &= "AND (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
                End If

                If CM_GoodTechnicalNoH_ID_ <> -1 Then
                    Sql1 &= "AND (A.CM_GoodTechnicalNoH_ID = @CM_GoodTechnicalNoH_ID)" & vbCrLf
                End If

                ' Vendor is a header-level filter that compares the header column against the link
                ' row ID, not the person ID.
                If GN_Person_GN_Fix_PersonType_ID_Vendor_ <> -1 Then
                    Sql1 &= "AND (POH.GN_Person_GN_Fix_PersonType_ID_Vendor = @GN_Person_GN_Fix_PersonType_ID_Vendor)" & vbCrLf
                End If

                ' Supplier works like the vendor filter but on the header's separate supplier
                ' column. Both filters can be active at once and combine with AND.
                If GN_Person_GN_Fix_PersonType_ID_Supplier_ <> -1 Then
                    Sql1 &= "AND (POH.GN_Person_GN_Fix_PersonType_ID_Supplier = @GN_Person_GN_Fix_PersonType_ID_Supplier)" & vbCrLf
                End If

                ' Category subtree filter: the chosen category's FullRowCode becomes a prefix, and
                ' the category itself plus all its descendants match.
                If CM_GoodCategory_ID_ <> -1 Then
                    Dim CategoryBOX As New CommodityManagement.CM_GoodCategory
                    Dim tblp As DataTable = CategoryBOX.Select_By_RowID(CM_GoodCategory_ID_)
                    Dim MotherVarCodeFilter As String = ""
                    ' An unknown category ID leaves the filter text empty.
                    If tblp.Rows.Count > 0 Then MotherVarCodeFilter = WelmeviaValidation.Validating.GetStringValue(tblp.Rows(0)("FullRowCode"), "")
                    ' The trailing '-' on both sides keeps a code such as "05-1" from matching
                    ' "05-12".
                    Sql1 &= "AND (GCT.FullRowCode + '-' LIKE @GoodCategoryCodeFilter + N'-%')" & vbCrLf
                    CM.Parameters.AddWithValue("@GoodCategoryCodeFilter", MotherVarCodeFilter.Trim)
                End If


                ' Everything up to here lives inside the derived table; nothing after this point
                ' can change which columns Where_ can see.
                Sql1 &= vbCrLf

                ' The isolation level is set at the start of the batch, so it governs the inner
                ' query and the count subqueries.
                SqlX &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SqlX &= Sql2 & vbCrLf

                SqlX &= "SELECT * FROM " & vbCrLf
                ' The alias Q is required because SQL Server needs a name on every derived table.
                SqlX &= "(" & Sql1 & ")Q" & vbCrLf
                SqlX &= "WHERE (1=1) " & vbCrLf
                ' Where_ must be empty or start with a connective such as AND, since it follows
                ' WHERE (1=1) directly.
                SqlX &= Where_ & vbCrLf

                SqlX &= vbCrLf
                SqlX &= vbCrLf

                ' The connection is opened just before running, after all the text has been built.
                ' A failure while building or looking up the category therefore never opens a
                ' connection.
                CN.Open()
                With CM
                    .Connection = CN
                    .CommandType = CommandType.Text
                    .CommandText = SqlX
                    .CommandTimeout = 2000
                    ' The current company's RowID feeds both the preamble and the inner WHERE.
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
                    .Parameters.AddWithValue("@CM_GoodTechnicalNoH_ID", CM_GoodTechnicalNoH_ID_)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                    .Parameters.AddWithValue("@CM_GoodCategory_ID", CM_GoodCategory_ID_)

                    ' The vendor and supplier parameters are bound even when -1; the text only
                    ' references them if their conditions were appended above.
                    .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Vendor", GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Supplier", GN_Person_GN_Fix_PersonType_ID_Supplier_)

                End With
                ' The adapter runs the batch and fills DS with the single SELECT result.
                DA.SelectCommand = CM
                DA.Fill(DS)


            Catch Ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = Ex.Message
                    .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "PR_PurchaseOrderD"
                End With
            Catch Ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "PR_PurchaseOrderD"
                End With
            Finally
                ' Command and adapter are disposed, and the connection is closed only if open,
                ' whatever happened above.
                CM.Dispose()
                DA.Dispose()
                If CN.State = ConnectionState.Open Then CN.Close()
            End Try
            ' The rows are those of the outer query after Where_ has been applied.
            Return DS.Tables(0)
        End Function

        ''' <summary>
        ''' Lists detail lines of PR_BeforeInvoiceD documents, with discount, tax, price and payable
        ''' amounts alongside the header's date, number, conditions and vendor and supplier details.
        ''' It takes the same arguments as PR_PurchaseOrderD and treats -1, SearchDocs_ and Where_
        ''' the same way.
        ''' </summary>
        Public Function PR_BeforeInvoiceD( _
                ByVal FDate_1_ As String, ByVal FDate_2_ As String, ByVal DocNo_1_ As Long, ByVal DocNo_2_ As Long, ByVal SearchDocs_ As Enums.SearchDocs _
                , ByVal CM_GoodCategory_ID_ As Long, ByVal CM_Good_ID_ As Long, ByVal CM_GoodTechnicalNoH_ID_ As Long, _
                   ByVal GN_Person_GN_Fix_PersonType_ID_Vendor_ As Long, ByVal GN_Person_GN_Fix_PersonType_ID_Supplier_ As Long _
                , ByVal Where_ As String) As DataTable

            Dim DS As New DataSet
            Dim DA As New SqlClient.SqlDataAdapter
            Dim CN As New SqlConnection(PublicVariables.CnString)
            Dim CM As New SqlCommand
            Try
                Dim Sql1 As String = "", Sql2 As String = "", SqlX As String = ""

                ' The coding-system preamble is identical in every function here. Any change to
                ' how the barcode system is chosen has to be repeated in each function.
                Sql2 &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
                Sql2 &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
                Sql2 &= "FROM CM_CodingSystems CS" & vbCrLf
                Sql2 &= "WHERE (CS.IsDefault = 1)" & vbCrLf
                Sql2 &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Sql2 &= vbCrLf

                ' The amount columns (DiscountPercent through PayableTot) are returned as stored
                ' on the line; nothing here recomputes them from quantity and price.
                Sql1 &= "SELECT A.RowID" & vbCrLf
                Sql1 &= ",A.Quantity" & vbCrLf
                Sql1 &= ",A.DiscountPercent" & vbCrLf
                Sql1 &= ",A.DiscountTot" & vbCrLf
                Sql1 &= ",A.TaxPercent" & vbCrLf
                Sql1 &= ",A.TaxTot" & vbCrLf
                Sql1 &= ",A.UnitPrice" & vbCrLf
                Sql1 &= ",A.TotalPrice" & vbCrLf
                Sql1 &= ",A.PayableTot" & vbCrLf
                Sql1 &= ",A.RowDesc" & vbCrLf
                Sql1 &= ",GC.Barcode" & vbCrLf
                Sql1 &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
                Sql1 &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
                Sql1 &= ",GTNH.TechnicalNo" & vbCrLf

                Sql1 &= ",GCT.FullRowCode AS CM_GoodCategory_ID_C" & vbCrLf
                Sql1 &= ",GCT.FullRowName AS CM_GoodCategory_ID_N" & vbCrLf


                ' The header's RowDesc is renamed BIH_RowDesc so the outer SELECT * has no
                ' duplicate column names.
                Sql1 &= ",BIH.FDate" & vbCrLf
                Sql1 &= ",BIH.DocNo" & vbCrLf
                Sql1 &= ",BIH.Conditions" & vbCrLf
                Sql1 &= ",BIH.RowDesc AS BIH_RowDesc " & vbCrLf

                Sql1 &= ",PFPT_V.RowCode AS GN_Person_GN_Fix_PersonType_ID_Vendor_C" & vbCrLf
                Sql1 &= ",P_V.RowName AS GN_Person_GN_Fix_PersonType_ID_Vendor_N" & vbCrLf

                Sql1 &= ",PFPT_S.RowCode AS GN_Person_GN_Fix_PersonType_ID_Supplier_C" & vbCrLf
                Sql1 &= ",P_S.RowName AS GN_Person_GN_Fix_PersonType_ID_Supplier_N" & vbCrLf

                ' The self-referencing count uses PR_BeforeInvoiceD_ID, the same column the WHERE
                ' below requires to be NULL for listed rows.
                Sql1 &= ",(SELECT COUNT(*) FROM PR_BeforeInvoiceD DD WHERE (DD.PR_BeforeInvoiceD_ID = A.RowID)) AS Count_DocD" & vbCrLf
                Sql1 &= "FROM PR_BeforeInvoiceD A " & vbCrLf
                ' The lookup joins match those of the other listings; only the header table and
                ' its alias BIH differ.
                Sql1 &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
                Sql1 &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
                Sql1 &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
                Sql1 &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf

                Sql1 &= "LEFT JOIN CM_GoodCategory GCT ON G.CM_GoodCategory_ID = GCT.RowID" & vbCrLf

                Sql1 &= "LEFT JOIN PR_BeforeInvoiceH BIH ON A.PR_BeforeInvoiceH_ID = BIH.RowID" & vbCrLf
                ' Vendor and supplier are resolved through separate link rows under distinct
                ' aliases, so each pair of code and name columns reflects its own header column.
                Sql1 &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_V ON BIH.GN_Person_GN_Fix_PersonType_ID_Vendor = PFPT_V.RowID" & vbCrLf
                Sql1 &= "LEFT JOIN GN_Person P_V ON PFPT_V.GN_Person_ID = P_V.RowID" & vbCrLf
                Sql1 &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_S ON BIH.GN_Person_GN_Fix_PersonType_ID_Supplier = PFPT_S.RowID" & vbCrLf
                Sql1 &= "LEFT JOIN GN_Person P_S ON PFPT_S.GN_Person_ID = P_S.RowID" & vbCrLf

                ' The company and parent-line conditions are fixed; the conditions appended after
                ' them all add restrictions with AND.
                Sql1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Sql1 &= "AND (A.PR_BeforeInvoiceD_ID IS NULL)" & vbCrLf

                'By Date or Doc No
                Select Case SearchDocs_
                    ' The date range applies to the BIH header's FDate, inclusive at both ends.
                    Case Enums.SearchDocs.ByFdate
                        Sql1 &= "AND (BIH.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
                    ' The document-number range applies to the header's DocNo, inclusive at both
                    ' ends.
                    Case Enums.SearchDocs.ByDocNo
                        Sql1 &= "AND (BIH.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf
                End Select

                ' The line-level good filter matches only when the line's CM_Good_ID equals the
                ' given ID exactly; category membership is handled separately.
                If CM_Good_ID_ <> -1 Then
                    Sql1 &= "AND (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
                End If

                If CM_GoodTechnicalNoH_ID_ <> -1 Then
                    Sql1 &= "AND (A.CM_GoodTechnicalNoH_ID = @CM_GoodTechnicalNoH_ID)" & vbCrLf
                End If

                ' The vendor filter compares the header's link-row ID with the argument.
                If GN_Person_GN_Fix_PersonType_ID_Vendor_ <> -1 Then
                    Sql1 &= "AND (BIH.GN_Person_GN_Fix_PersonType_ID_Vendor = @GN_Person_GN_Fix_PersonType_ID_Vendor)" & vbCrLf
                End If

                ' The supplier filter compares the header's supplier link-row ID with the
                ' argument.
                If GN_Person_GN_Fix_PersonType_ID_Supplier_ <> -1 Then
                    Sql1 &= "AND (BIH.GN_Person_GN_Fix_PersonType_ID_Supplier = @GN_Person_GN_Fix_PersonType_ID_Supplier)" & vbCrLf
                End If

                ' The category lookup runs before the main connection is opened and through a
                ' separate class, so a failure inside it is caught by the general Catch below.
                If CM_GoodCategory_ID_ <> -1 Then
                    Dim CategoryBOX As New CommodityManagement.CM_GoodCategory
                    Dim tblp As DataTable = CategoryBOX.Select_By_RowID(CM_GoodCategory_ID_)
                    Dim MotherVarCodeFilter As String = ""
                    If tblp.Rows.Count > 0 Then MotherVarCodeFilter = WelmeviaValidation.Validating.GetStringValue(tblp.Rows(0)("FullRowCode"), "")
                    ' With a filter of "A-1", codes "A-1" and "A-1-9" match and "A-11" does not.
                    Sql1 &= "AND (GCT.FullRowCode + '-' LIKE @GoodCategoryCodeFilter + N'-%')" & vbCrLf
                    CM.Parameters.AddWithValue("@GoodCategoryCodeFilter", MotherVarCodeFilter.Trim)
                End If


                Sql1 &= vbCrLf

                ' READ UNCOMMITTED lets this listing read without waiting for locks held by
                ' concurrent writers.
                SqlX &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SqlX &= Sql2 & vbCrLf

                SqlX &= "SELECT * FROM " & vbCrLf
                ' The inner query is embedded whole, so its aliases become Q's column names.
                SqlX &= "(" & Sql1 & ")Q" & vbCrLf
                SqlX &= "WHERE (1=1) " & vbCrLf
                ' Where_ is appended after WHERE (1=1), so an empty string leaves just that
                ' always-true condition.
                SqlX &= Where_ & vbCrLf

                SqlX &= vbCrLf
                SqlX &= vbCrLf

                ' The connection is opened late, after the SQL text and the category lookup are
                ' complete.
                CN.Open()
                With CM
                    .Connection = CN
                    .CommandType = CommandType.Text
                    .CommandText = SqlX
                    ' The 2000-second timeout allows very long runs before the client abandons the
                    ' command.
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
                    .Parameters.AddWithValue("@CM_GoodTechnicalNoH_ID", CM_GoodTechnicalNoH_ID_)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                    .Parameters.AddWithValue("@CM_GoodCategory_ID", CM_GoodCategory_ID_)

                    ' The vendor and supplier values are bound unconditionally; the filters above
                    ' decide whether the text uses them.
                    .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Vendor", GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Supplier", GN_Person_GN_Fix_PersonType_ID_Supplier_)

                End With
                DA.SelectCommand = CM
                ' DS.Tables(0) receives the outer SELECT, the only row-returning statement in the
                ' batch.
                DA.Fill(DS)


            Catch Ex As SqlException
                ' The SqlException path records Message and a combined error number, and the
                ' failure is not propagated to the caller.
                With PublicVariables.Err_
                    .ErrDesc = Ex.Message
                    .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "PR_BeforeInvoiceD"
                End With
            Catch Ex As Exception
                ' The general path uses the VB Err object, which a Catch sets from the caught
                ' exception.
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "PR_BeforeInvoiceD"
                End With
            Finally
                ' Cleanup is the same on every path and closes the connection only if it was
                ' opened.
                CM.Dispose()
                DA.Dispose()
                If CN.State = ConnectionState.Open Then CN.Close()
            End Try
            ' The caller receives the filtered before-invoice lines.
            Return DS.Tables(0)
        End Function
        ''' <summary>
        ''' Lists PR_OrderToBuyD detail lines with quantity, price and the header's date, number,
        ''' conditions and vendor. Unlike the purchase order and invoice listings, it has a vendor
        ''' filter but no supplier argument, so no supplier columns or joins appear.
        ''' </summary>
        Public Function PR_OrderToBuyD(
                ByVal FDate_1_ As String, ByVal FDate_2_ As String, ByVal DocNo_1_ As Long, ByVal DocNo_2_ As Long, ByVal SearchDocs_ As Enums.SearchDocs _
                , ByVal CM_GoodCategory_ID_ As Long, ByVal CM_Good_ID_ As Long, ByVal CM_GoodTechnicalNoH_ID_ As Long, _
                   ByVal GN_Person_GN_Fix_PersonType_ID_Vendor_ As Long _
                , ByVal Where_ As String) As DataTable

            Dim DS As New DataSet
            Dim DA As New SqlClient.SqlDataAdapter
            Dim CN As New SqlConnection(PublicVariables.CnString)
            Dim CM As New SqlCommand
            Try
                Dim Sql1 As String = "", Sql2 As String = "", SqlX As String = ""

                ' The coding-system variable is declared and assigned in the preamble before the
                ' inner query that joins on it.
                Sql2 &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
                Sql2 &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
                Sql2 &= "FROM CM_CodingSystems CS" & vbCrLf
                Sql2 &= "WHERE (CS.IsDefault = 1)" & vbCrLf
                Sql2 &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Sql2 &= vbCrLf

                ' The line carries quantity, unit price and total, with no discount or tax columns
                ' in this listing.
                Sql1 &= "SELECT A.RowID" & vbCrLf
                Sql1 &= ",A.Quantity" & vbCrLf
                Sql1 &= ",A.UnitPrice" & vbCrLf
                Sql1 &= ",A.TotalPrice" & vbCrLf
                Sql1 &= ",A.RowDesc" & vbCrLf
                Sql1 &= ",GC.Barcode" & vbCrLf
                Sql1 &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
                Sql1 &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
                Sql1 &= ",GTNH.TechnicalNo" & vbCrLf

                Sql1 &= ",GCT.FullRowCode AS CM_GoodCategory_ID_C" & vbCrLf
                Sql1 &= ",GCT.FullRowName AS CM_GoodCategory_ID_N" & vbCrLf

                Sql1 &= ",OTBH.FDate" & vbCrLf
                Sql1 &= ",OTBH.DocNo" & vbCrLf
                Sql1 &= ",OTBH.Conditions" & vbCrLf
                ' OTBH_RowDesc keeps the header's notes separate from the line's RowDesc.
                Sql1 &= ",OTBH.RowDesc AS OTBH_RowDesc" & vbCrLf

                ' Only the vendor code and name are produced; this listing has no supplier pair.
                Sql1 &= ",PFPT_V.RowCode AS GN_Person_GN_Fix_PersonType_ID_Vendor_C" & vbCrLf
                Sql1 &= ",P_V.RowName AS GN_Person_GN_Fix_PersonType_ID_Vendor_N" & vbCrLf

                ' Counts the lines whose PR_OrderToBuyD_ID refers to the current line.
                Sql1 &= ",(SELECT COUNT(*) FROM PR_OrderToBuyD DD WHERE (DD.PR_OrderToBuyD_ID = A.RowID)) AS Count_DocD" & vbCrLf
                Sql1 &= "FROM PR_OrderToBuyD A " & vbCrLf
                Sql1 &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
                Sql1 &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
                Sql1 &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
                Sql1 &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf

                ' A line whose good has no category gets NULL category columns but stays in the
                ' list unless a category filter is set.
                Sql1 &= "LEFT JOIN CM_GoodCategory GCT ON G.CM_GoodCategory_ID = GCT.RowID" & vbCrLf

                ' The header join links each line to OTBH, which drives the range and vendor
                ' filters.
                Sql1 &= "LEFT JOIN PR_OrderToBuyH OTBH ON A.PR_OrderToBuyH_ID = OTBH.RowID" & vbCrLf
                ' Vendor resolution goes from the header's link row to the person row for the
                ' display name.
                Sql1 &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_V ON OTBH.GN_Person_GN_Fix_PersonType_ID_Vendor = PFPT_V.RowID" & vbCrLf
                Sql1 &= "LEFT JOIN GN_Person P_V ON PFPT_V.GN_Person_ID = P_V.RowID" & vbCrLf

                Sql1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' Child lines, those with a non-NULL PR_OrderToBuyD_ID, are never listed directly.
                Sql1 &= "AND (A.PR_OrderToBuyD_ID IS NULL)" & vbCrLf

                'By Date or Doc No
                Select Case SearchDocs_
                    ' The header date range is inclusive.
                    Case Enums.SearchDocs.ByFdate
                        Sql1 &= "AND (OTBH.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
                    ' The header number range is inclusive; any other SearchDocs_ value skips the
                    ' range filter.
                    Case Enums.SearchDocs.ByDocNo
                        Sql1 &= "AND (OTBH.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf
                End Select

                ' -1 for the good leaves lines of every good.
                If CM_Good_ID_ <> -1 Then
                    Sql1 &= "AND (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
                End If

                ' -1 for the technical number leaves lines with any technical number, including
                ' lines with none.
                If CM_GoodTechnicalNoH_ID_ <> -1 Then
                    Sql1 &= "AND (A.CM_GoodTechnicalNoH_ID = @CM_GoodTechnicalNoH_ID)" & vbCrLf
                End If

                ' The vendor is the only party filter in this listing.
                If GN_Person_GN_Fix_PersonType_ID_Vendor_ <> -1 Then
                    Sql1 &= "AND (OTBH.GN_Person_GN_Fix_PersonType_ID_Vendor = @GN_Person_GN_Fix_PersonType_ID_Vendor)" & vbCrLf
                End If

                ' The category filter matches the chosen category's whole subtree through its
                ' FullRowCode prefix.
                If CM_GoodCategory_ID_ <> -1 Then
                    Dim CategoryBOX As New CommodityManagement.CM_GoodCategory
                    Dim tblp As DataTable = CategoryBOX.Select_By_RowID(CM_GoodCategory_ID_)
                    Dim MotherVarCodeFilter As String = ""
                    If tblp.Rows.Count > 0 Then MotherVarCodeFilter = WelmeviaValidation.Validating.GetStringValue(tblp.Rows(0)("FullRowCode"), "")
                    ' The pattern is the category code followed by '-%', matched against each
                    ' row's code with '-' appended.
                    Sql1 &= "AND (GCT.FullRowCode + '-' LIKE @GoodCategoryCodeFilter + N'-%')" & vbCrLf
                    CM.Parameters.AddWithValue("@GoodCategoryCodeFilter", MotherVarCodeFilter.Trim)
                End If


                Sql1 &= vbCrLf

                ' The isolation setting and the preamble lead the batch so they apply before the
                ' listing runs.
                SqlX &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SqlX &= Sql2 & vbCrLf

                SqlX &= "SELECT * FROM " & vbCrLf
                ' The derived table Q exposes the aliased columns to Where_.
                SqlX &= "(" & Sql1 & ")Q" & vbCrLf
                SqlX &= "WHERE (1=1) " & vbCrLf
                ' Caller conditions must follow the WHERE (1=1) convention and start with AND when
                ' present.
                SqlX &= Where_ & vbCrLf

                SqlX &= vbCrLf
                SqlX &= vbCrLf

                CN.Open()
                With CM
                    .Connection = CN
                    .CommandType = CommandType.Text
                    .CommandText = SqlX
                    ' The timeout is given in seconds.
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
                    .Parameters.AddWithValue("@CM_GoodTechnicalNoH_ID", CM_GoodTechnicalNoH_ID_)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                    .Parameters.AddWithValue("@CM_GoodCategory_ID", CM_GoodCategory_ID_)

                    ' Only the vendor party parameter is bound here, matching the single party
                    ' filter above.
                    .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Vendor", GN_Person_GN_Fix_PersonType_ID_Vendor_)

                End With
                DA.SelectCommand = CM
                ' Fill runs the whole batch and stores its single SELECT result.
                DA.Fill(DS)


            Catch Ex As SqlException
                ' Errors are recorded in Err_ with the routine name PR_OrderToBuyD.
                With PublicVariables.Err_
                    .ErrDesc = Ex.Message
                    .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "PR_OrderToBuyD"
                End With
            Catch Ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "PR_OrderToBuyD"
                End With
            Finally
                ' The connection closes only if it is still open.
                CM.Dispose()
                DA.Dispose()
                If CN.State = ConnectionState.Open Then CN.Close()
            End Try
            ' The filtered order-to-buy lines are returned as the first table.
            Return DS.Tables(0)
        End Function

        ''' <summary>
        ''' Lists PR_InvoiceD detail lines with discount, tax, price and payable amounts, header
        ''' details, and vendor and supplier code and name. Its arguments and filter conventions
        ''' match PR_BeforeInvoiceD; only the detail and header tables differ.
        ''' </summary>
        Public Function PR_InvoiceD( _
                ByVal FDate_1_ As String, ByVal FDate_2_ As String, ByVal DocNo_1_ As Long, ByVal DocNo_2_ As Long, ByVal SearchDocs_ As Enums.SearchDocs _
                , ByVal CM_GoodCategory_ID_ As Long, ByVal CM_Good_ID_ As Long, ByVal CM_GoodTechnicalNoH_ID_ As Long, _
                   ByVal GN_Person_GN_Fix_PersonType_ID_Vendor_ As Long, ByVal GN_Person_GN_Fix_PersonType_ID_Supplier_ As Long _
                , ByVal Where_ As String) As DataTable

            Dim DS As New DataSet
            Dim DA As New SqlClient.SqlDataAdapter
            Dim CN As New SqlConnection(PublicVariables.CnString)
            Dim CM As New SqlCommand
            Try
                Dim Sql1 As String = "", Sql2 As String = "", SqlX As String = ""

                ' As elsewhere, the default coding system chosen here decides which barcode
                ' appears on each invoice line.
                Sql2 &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
                Sql2 &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
                Sql2 &= "FROM CM_CodingSystems CS" & vbCrLf
                Sql2 &= "WHERE (CS.IsDefault = 1)" & vbCrLf
                Sql2 &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Sql2 &= vbCrLf

                ' The selected amounts are read straight from the line, and only the column order
                ' differs from the PR_BeforeInvoiceD listing.
                Sql1 &= "SELECT A.RowID" & vbCrLf
                Sql1 &= ",A.DiscountPercent" & vbCrLf
                Sql1 &= ",A.DiscountTot" & vbCrLf
                Sql1 &= ",A.TaxPercent" & vbCrLf
                Sql1 &= ",A.TaxTot" & vbCrLf
                Sql1 &= ",A.Quantity" & vbCrLf
                Sql1 &= ",A.UnitPrice" & vbCrLf
                Sql1 &= ",A.TotalPrice" & vbCrLf

                Sql1 &= ",A.PayableTot" & vbCrLf
                Sql1 &= ",A.RowDesc" & vbCrLf
                Sql1 &= ",GC.Barcode" & vbCrLf
                Sql1 &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
                Sql1 &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
                Sql1 &= ",GTNH.TechnicalNo" & vbCrLf

                Sql1 &= ",GCT.FullRowCode AS CM_GoodCategory_ID_C" & vbCrLf
                Sql1 &= ",GCT.FullRowName AS CM_GoodCategory_ID_N" & vbCrLf


                ' Header fields come from PR_InvoiceH under the alias IH, and its RowDesc is
                ' exposed as IH_RowDesc.
                Sql1 &= ",IH.FDate" & vbCrLf
                Sql1 &= ",IH.DocNo" & vbCrLf
                Sql1 &= ",IH.Conditions" & vbCrLf
                Sql1 &= ",IH.RowDesc AS IH_RowDesc" & vbCrLf

                Sql1 &= ",PFPT_V.RowCode AS GN_Person_GN_Fix_PersonType_ID_Vendor_C" & vbCrLf
                Sql1 &= ",P_V.RowName AS GN_Person_GN_Fix_PersonType_ID_Vendor_N" & vbCrLf

                Sql1 &= ",PFPT_S.RowCode AS GN_Person_GN_Fix_PersonType_ID_Supplier_C" & vbCrLf
                Sql1 &= ",P_S.RowName AS GN_Person_GN_Fix_PersonType_ID_Supplier_N" & vbCrLf

                ' The count of invoice lines that point back at this line through PR_InvoiceD_ID.
                Sql1 &= ",(SELECT COUNT(*) FROM PR_InvoiceD DD WHERE (DD.PR_InvoiceD_ID = A.RowID)) AS Count_DocD" & vbCrLf
                Sql1 &= "FROM PR_InvoiceD A " & vbCrLf
                Sql1 &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
                Sql1 &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
                Sql1 &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
                Sql1 &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf

                Sql1 &= "LEFT JOIN CM_GoodCategory GCT ON G.CM_GoodCategory_ID = GCT.RowID" & vbCrLf

                ' The header join supplies the fields used by the date, number, vendor and
                ' supplier filters.
                Sql1 &= "LEFT JOIN PR_InvoiceH IH ON A.PR_InvoiceH_ID = IH.RowID" & vbCrLf
                Sql1 &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_V ON IH.GN_Person_GN_Fix_PersonType_ID_Vendor = PFPT_V.RowID" & vbCrLf
                Sql1 &= "LEFT JOIN GN_Person P_V ON PFPT_V.GN_Person_ID = P_V.RowID" & vbCrLf
                ' The supplier is resolved by a second, independent pair of link and person joins.
                Sql1 &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_S ON IH.GN_Person_GN_Fix_PersonType_ID_Supplier = PFPT_S.RowID" & vbCrLf
                Sql1 &= "LEFT JOIN GN_Person P_S ON PFPT_S.GN_Person_ID = P_S.RowID" & vbCrLf

                Sql1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' Only top-level invoice lines are listed.
                Sql1 &= "AND (A.PR_InvoiceD_ID IS NULL)" & vbCrLf

                'By Date or Doc No
                Select Case SearchDocs_
                    ' The inclusive date range is checked on IH.FDate.
                    Case Enums.SearchDocs.ByFdate
                        Sql1 &= "AND (IH.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
                    ' The inclusive number range is checked on IH.DocNo.
                    Case Enums.SearchDocs.ByDocNo
                        Sql1 &= "AND (IH.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf
                End Select

                If CM_Good_ID_ <> -1 Then
                    Sql1 &= "AND (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
                End If

                If CM_GoodTechnicalNoH_ID_ <> -1 Then
                    Sql1 &= "AND (A.CM_GoodTechnicalNoH_ID = @CM_GoodTechnicalNoH_ID)" & vbCrLf
                End If

                ' The vendor filter applies to the invoice header's vendor link-row ID.
                If GN_Person_GN_Fix_PersonType_ID_Vendor_ <> -1 Then
                    Sql1 &= "AND (IH.GN_Person_GN_Fix_PersonType_ID_Vendor = @GN_Person_GN_Fix_PersonType_ID_Vendor)" & vbCrLf
                End If

                ' The supplier filter applies to the invoice header's supplier link-row ID.
                If GN_Person_GN_Fix_PersonType_ID_Supplier_ <> -1 Then
                    Sql1 &= "AND (IH.GN_Person_GN_Fix_PersonType_ID_Supplier = @GN_Person_GN_Fix_PersonType_ID_Supplier)" & vbCrLf
                End If

                ' Category filtering follows the same prefix pattern and also covers
                ' subcategories.
                If CM_GoodCategory_ID_ <> -1 Then
                    Dim CategoryBOX As New CommodityManagement.CM_GoodCategory
                    Dim tblp As DataTable = CategoryBOX.Select_By_RowID(CM_GoodCategory_ID_)
                    Dim MotherVarCodeFilter As String = ""
                    ' No matching category row leaves an empty filter and the pattern '-%'.
                    If tblp.Rows.Count > 0 Then MotherVarCodeFilter = WelmeviaValidation.Validating.GetStringValue(tblp.Rows(0)("FullRowCode"), "")
                    Sql1 &= "AND (GCT.FullRowCode + '-' LIKE @GoodCategoryCodeFilter + N'-%')" & vbCrLf
                    CM.Parameters.AddWithValue("@GoodCategoryCodeFilter", MotherVarCodeFilter.Trim)
                End If


                Sql1 &= vbCrLf

                ' The batch starts with the isolation level and then the coding-system preamble.
                SqlX &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SqlX &= Sql2 & vbCrLf

                SqlX &= "SELECT * FROM " & vbCrLf
                ' The inner invoice query becomes derived table Q.
                SqlX &= "(" & Sql1 & ")Q" & vbCrLf
                SqlX &= "WHERE (1=1) " & vbCrLf
                ' Where_ is applied to Q's aliased columns.
                SqlX &= Where_ & vbCrLf

                SqlX &= vbCrLf
                SqlX &= vbCrLf

                ' The connection is opened only after all text and parameters dependent on lookups
                ' are in place.
                CN.Open()
                With CM
                    .Connection = CN
                    .CommandType = CommandType.Text
                    .CommandText = SqlX
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
                    .Parameters.AddWithValue("@CM_GoodTechnicalNoH_ID", CM_GoodTechnicalNoH_ID_)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                    .Parameters.AddWithValue("@CM_GoodCategory_ID", CM_GoodCategory_ID_)

                    ' The party parameters are bound for every call, whether or not their filters
                    ' were used.
                    .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Vendor", GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Supplier", GN_Person_GN_Fix_PersonType_ID_Supplier_)

                End With
                DA.SelectCommand = CM
                ' The result set is stored as DS.Tables(0).
                DA.Fill(DS)


            Catch Ex As SqlException
                ' SQL failures are recorded with the routine name PR_InvoiceD.
                With PublicVariables.Err_
                    .ErrDesc = Ex.Message
                    .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "PR_InvoiceD"
                End With
            Catch Ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "PR_InvoiceD"
                End With
            Finally
                ' Cleanup closes the connection if it was opened.
                CM.Dispose()
                DA.Dispose()
                If CN.State = ConnectionState.Open Then CN.Close()
            End Try
            ' Returns the filtered invoice lines.
            Return DS.Tables(0)
        End Function

        ''' <summary>
        ''' Lists PR_InvoiceReturnD detail lines in the same shape as the PR_InvoiceD listing, with
        ''' PR_InvoiceReturnH under the alias IRH as the header. The filters, -1 convention,
        ''' SearchDocs_ handling and Where_ rules are the same.
        ''' </summary>
        Public Function PR_InvoiceReturnD( _
                ByVal FDate_1_ As String, ByVal FDate_2_ As String, ByVal DocNo_1_ As Long, ByVal DocNo_2_ As Long, ByVal SearchDocs_ As Enums.SearchDocs _
                , ByVal CM_GoodCategory_ID_ As Long, ByVal CM_Good_ID_ As Long, ByVal CM_GoodTechnicalNoH_ID_ As Long, _
                   ByVal GN_Person_GN_Fix_PersonType_ID_Vendor_ As Long, ByVal GN_Person_GN_Fix_PersonType_ID_Supplier_ As Long _
                , ByVal Where_ As String) As DataTable

            Dim DS As New DataSet
            Dim DA As New SqlClient.SqlDataAdapter
            Dim CN As New SqlConnection(PublicVariables.CnString)
            Dim CM As New SqlCommand
            Try
                Dim Sql1 As String = "", Sql2 As String = "", SqlX As String = ""

                ' The preamble picks the default coding system for the current company, and that
                ' choice drives the Barcode column.
                Sql2 &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
                Sql2 &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
                Sql2 &= "FROM CM_CodingSystems CS" & vbCrLf
                Sql2 &= "WHERE (CS.IsDefault = 1)" & vbCrLf
                Sql2 &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Sql2 &= vbCrLf

                ' The return line's discount, tax and payable amounts are returned as stored.
                Sql1 &= "SELECT A.RowID" & vbCrLf
                Sql1 &= ",A.DiscountPercent" & vbCrLf
                Sql1 &= ",A.DiscountTot" & vbCrLf
                Sql1 &= ",A.TaxPercent" & vbCrLf
                Sql1 &= ",A.TaxTot" & vbCrLf
                Sql1 &= ",A.Quantity" & vbCrLf
                Sql1 &= ",A.UnitPrice" & vbCrLf
                Sql1 &= ",A.TotalPrice" & vbCrLf

                Sql1 &= ",A.PayableTot" & vbCrLf
                Sql1 &= ",A.RowDesc" & vbCrLf
                Sql1 &= ",GC.Barcode" & vbCrLf
                Sql1 &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
                Sql1 &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
                Sql1 &= ",GTNH.TechnicalNo" & vbCrLf

                Sql1 &= ",GCT.FullRowCode AS CM_GoodCategory_ID_C" & vbCrLf
                Sql1 &= ",GCT.FullRowName AS CM_GoodCategory_ID_N" & vbCrLf


                ' Header date, number, conditions and notes come from IRH, with notes aliased
                ' IRH_RowDesc.
                Sql1 &= ",IRH.FDate" & vbCrLf
                Sql1 &= ",IRH.DocNo" & vbCrLf
                Sql1 &= ",IRH.Conditions" & vbCrLf
                Sql1 &= ",IRH.RowDesc AS IRH_RowDesc" & vbCrLf

                Sql1 &= ",PFPT_V.RowCode AS GN_Person_GN_Fix_PersonType_ID_Vendor_C" & vbCrLf
                Sql1 &= ",P_V.RowName AS GN_Person_GN_Fix_PersonType_ID_Vendor_N" & vbCrLf

                Sql1 &= ",PFPT_S.RowCode AS GN_Person_GN_Fix_PersonType_ID_Supplier_C" & vbCrLf
                Sql1 &= ",P_S.RowName AS GN_Person_GN_Fix_PersonType_ID_Supplier_N" & vbCrLf

                ' Counts the return lines whose PR_InvoiceReturnD_ID refers to this line.
                Sql1 &= ",(SELECT COUNT(*) FROM PR_InvoiceReturnD DD WHERE (DD.PR_InvoiceReturnD_ID = A.RowID)) AS Count_DocD" & vbCrLf
                Sql1 &= "FROM PR_InvoiceReturnD A " & vbCrLf
                Sql1 &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
                Sql1 &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
                Sql1 &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
                Sql1 &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf

                Sql1 &= "LEFT JOIN CM_GoodCategory GCT ON G.CM_GoodCategory_ID = GCT.RowID" & vbCrLf

                ' IRH links each return line to its header, which holds the date, number and party
                ' columns.
                Sql1 &= "LEFT JOIN PR_InvoiceReturnH IRH ON A.PR_InvoiceReturnH_ID = IRH.RowID" & vbCrLf
                Sql1 &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_V ON IRH.GN_Person_GN_Fix_PersonType_ID_Vendor = PFPT_V.RowID" & vbCrLf
                Sql1 &= "LEFT JOIN GN_Person P_V ON PFPT_V.GN_Person_ID = P_V.RowID" & vbCrLf
                ' The supplier's link row and person are joined under the _S aliases, separately
                ' from the vendor's.
                Sql1 &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_S ON IRH.GN_Person_GN_Fix_PersonType_ID_Supplier = PFPT_S.RowID" & vbCrLf
                Sql1 &= "LEFT JOIN GN_Person P_S ON PFPT_S.GN_Person_ID = P_S.RowID" & vbCrLf

                Sql1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' Return lines with a parent line are excluded from the listing.
                Sql1 &= "AND (A.PR_InvoiceReturnD_ID IS NULL)" & vbCrLf

                'By Date or Doc No
                Select Case SearchDocs_
                    ' The date range is checked on the return header and is inclusive.
                    Case Enums.SearchDocs.ByFdate
                        Sql1 &= "AND (IRH.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
                    ' The document-number range is checked on the return header and is inclusive.
                    Case Enums.SearchDocs.ByDocNo
                        Sql1 &= "AND (IRH.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf
                End Select

                If CM_Good_ID_ <> -1 Then
                    Sql1 &= "AND (A.CM_Good_ID = @CM_Good_ID)" & vbCrLf
                End If

                If CM_GoodTechnicalNoH_ID_ <> -1 Then
                    Sql1 &= "AND (A.CM_GoodTechnicalNoH_ID = @CM_GoodTechnicalNoH_ID)" & vbCrLf
                End If

                ' The vendor filter is active only when the argument is not -1.
                If GN_Person_GN_Fix_PersonType_ID_Vendor_ <> -1 Then
                    Sql1 &= "AND (IRH.GN_Person_GN_Fix_PersonType_ID_Vendor = @GN_Person_GN_Fix_PersonType_ID_Vendor)" & vbCrLf
                End If

                ' The supplier filter is active only when the argument is not -1.
                If GN_Person_GN_Fix_PersonType_ID_Supplier_ <> -1 Then
                    Sql1 &= "AND (IRH.GN_Person_GN_Fix_PersonType_ID_Supplier = @GN_Person_GN_Fix_PersonType_ID_Supplier)" & vbCrLf
                End If

                ' The category subtree filter uses the chosen category's FullRowCode as a prefix.
                If CM_GoodCategory_ID_ <> -1 Then
                    Dim CategoryBOX As New CommodityManagement.CM_GoodCategory
                    Dim tblp As DataTable = CategoryBOX.Select_By_RowID(CM_GoodCategory_ID_)
                    Dim MotherVarCodeFilter As String = ""
                    If tblp.Rows.Count > 0 Then MotherVarCodeFilter = WelmeviaValidation.Validating.GetStringValue(tblp.Rows(0)("FullRowCode"), "")
                    ' With a filter of "7", codes "7" and "7-2" match and "70" does not.
                    Sql1 &= "AND (GCT.FullRowCode + '-' LIKE @GoodCategoryCodeFilter + N'-%')" & vbCrLf
                    CM.Parameters.AddWithValue("@GoodCategoryCodeFilter", MotherVarCodeFilter.Trim)
                End If


                Sql1 &= vbCrLf

                ' The isolation level is set for this batch before any reads.
                SqlX &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SqlX &= Sql2 & vbCrLf

                SqlX &= "SELECT * FROM " & vbCrLf
                ' The inner return-line query is wrapped as Q so Where_ can use its aliases.
                SqlX &= "(" & Sql1 & ")Q" & vbCrLf
                SqlX &= "WHERE (1=1) " & vbCrLf
                ' Where_ must be empty or start with AND or OR.
                SqlX &= Where_ & vbCrLf

                SqlX &= vbCrLf
                SqlX &= vbCrLf

                ' The connection opens only after the SQL text and the category lookup are
                ' complete.
                CN.Open()
                With CM
                    .Connection = CN
                    .CommandType = CommandType.Text
                    .CommandText = SqlX
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
                    .Parameters.AddWithValue("@CM_GoodTechnicalNoH_ID", CM_GoodTechnicalNoH_ID_)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                    .Parameters.AddWithValue("@CM_GoodCategory_ID", CM_GoodCategory_ID_)

                    ' Vendor and supplier parameters are bound for every call.
                    .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Vendor", GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Supplier", GN_Person_GN_Fix_PersonType_ID_Supplier_)

                End With
                DA.SelectCommand = CM
                ' Fill stores the one result set in DS.
                DA.Fill(DS)


            Catch Ex As SqlException
                ' SQL failures are recorded with the routine name PR_InvoiceReturnD.
                With PublicVariables.Err_
                    .ErrDesc = Ex.Message
                    .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "PR_InvoiceReturnD"
                End With
            Catch Ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "PR_InvoiceReturnD"
                End With
            Finally
                ' Cleanup runs on every path, and the connection is closed only if it was opened.
                CM.Dispose()
                DA.Dispose()
                If CN.State = ConnectionState.Open Then CN.Close()
            End Try
            ' Returns the filtered invoice-return lines.
            Return DS.Tables(0)
        End Function

    End Class
End Namespace
