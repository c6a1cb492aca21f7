' Maintains the line rows of SL_BeforeInvoiceD that belong to a header row in SL_BeforeInvoiceH.
' When a line's good has type 2, it also writes component child rows that point back to that line
' through SL_BeforeInvoiceD_ID. Every single-row insert, update and delete runs on the caller's
' Connection and Transaction and then calls Update_SummurizeInHeader, which recomputes the
' header's sums, percentage-based amounts and payable total. The read and lookup methods open
' their own connection from ERP_Common.PublicVariables.CnString, and the text-built queries set
' READ UNCOMMITTED so they see rows the caller's open transaction has written. Failures are
' recorded in ERP_Common.PublicVariables.Err_; write and lookup methods then return False or -1,
' while the Select_ methods rethrow.
Imports WelmeviaLibrary.WelmeviaValidation

Namespace Sale
Public Class SL_BeforeInvoiceD

    ''' <summary>
    ''' Prefix joined with a method name to fill Err_.ErrRutine, so a recorded error names the
    ''' routine that caught it.
    ''' </summary>
    Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.SL_BeforeInvoiceD."
    ''' <summary>
    ''' Table and column names used both to build commands through SQL_Builder and to read fields
    ''' out of returned DataRows, so a renamed database column must be changed here.
    ''' </summary>
    Public Const TableName_ As String = "SL_BeforeInvoiceD"
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const SL_BeforeInvoiceH_ID As String = "SL_BeforeInvoiceH_ID"
    ''' <summary>
    ''' Self-reference column: NULL marks a top-level line, and a component row holds the RowID of
    ''' the line it was expanded from. The header summary and Select_All count only rows where it is
    ''' NULL.
    ''' </summary>
    Public Const SL_BeforeInvoiceD_ID As String = "SL_BeforeInvoiceD_ID"
    Public Const CM_Good_ID As String = "CM_Good_ID"
    Public Const CM_GoodTechnicalNoH_ID As String = "CM_GoodTechnicalNoH_ID"
    Public Const CM_MeasureUnit_ID As String = "CM_MeasureUnit_ID"
    Public Const SL_Fix_PercentOrPrice_ID_Discount As String = "SL_Fix_PercentOrPrice_ID_Discount"
    Public Const SL_Fix_PercentOrPrice_ID_Tax As String = "SL_Fix_PercentOrPrice_ID_Tax"
    Public Const DiscountPercent As String = "DiscountPercent"
    Public Const DiscountTot As String = "DiscountTot"
    Public Const TaxPercent As String = "TaxPercent"
    Public Const TaxTot As String = "TaxTot"
    Public Const Quantity As String = "Quantity"
    Public Const UnitPrice As String = "UnitPrice"
    Public Const TotalPrice As String = "TotalPrice"
    Public Const PayableTot As String = "PayableTot"
    Public Const RowDesc As String = "RowDesc"
    ''' <summary>
    ''' Written on every insert so that Insert_ can find the RowID of the row it has just created.
    ''' </summary>
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

    ''' <summary>
    ''' Shared by every write command in this class; the read methods ignore both fields and use a
    ''' connection of their own.
    ''' </summary>
    Private Transaction_ As SqlClient.SqlTransaction
    Private Connection_ As SqlClient.SqlConnection

    Public Property Transaction As SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(value As SqlClient.SqlTransaction)
            Transaction_ = value
        End Set
    End Property

    Public Property Connection As SqlClient.SqlConnection
        Get
            Return Connection_
        End Get
        Set(value As SqlClient.SqlConnection)
            Connection_ = value
        End Set
    End Property

    '------------------------------------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------
    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        ' Use this constructor for writing: Insert_, Update_, Delete_ and Delete_4 execute their
        ' commands on exactly this connection and transaction.
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    ''' <summary>
    ''' Leaves Connection and Transaction as Nothing. The read methods still work, but a write
    ''' reaches ExecuteNonQuery with no connection, throws, and returns False unless both properties
    ''' are set first.
    ''' </summary>
    Public Sub New()
    End Sub

    '------------------------------------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------
    Public Function Insert_(ByVal SL_BeforeInvoiceH_ID_ As Long _
                            , ByVal CM_Good_ID_ As Long _
                            , ByVal CM_GoodTechnicalNoH_ID_ As Object _
                            , ByVal CM_MeasureUnit_ID_ As Long _
                            , ByVal SL_BeforeInvoiceD_ID_ As Object _
                            , ByVal SL_Fix_PercentOrPrice_ID_Discount_ As Integer _
                            , ByVal SL_Fix_PercentOrPrice_ID_Tax_ As Integer _
                            , ByVal DiscountPercent_ As Decimal _
                            , ByVal DiscountTot_ As Decimal _
                            , ByVal TaxPercent_ As Decimal _
                            , ByVal TaxTot_ As Decimal _
                            , ByVal Quantity_ As Decimal _
                            , ByVal UnitPrice_ As Decimal _
                            , ByVal RowDesc_ As String _
                            , ByVal UniqueIdentifierValue_ As String _
                            ) As Boolean

        ' Stays False unless every step finishes; each "Exit Try" below leaves it False and
        ' returns at once.
        Dim Result As Boolean = False

        Try

            ' Writes the main line first. Insert_2 also refreshes the header totals, so the header
            ' reflects the line before any components are added.
            If Not Insert_2(SL_BeforeInvoiceH_ID_ _
                            , CM_Good_ID_ _
                            , CM_GoodTechnicalNoH_ID_ _
                            , CM_MeasureUnit_ID_ _
                            , SL_BeforeInvoiceD_ID_ _
                            , SL_Fix_PercentOrPrice_ID_Discount_ _
                            , SL_Fix_PercentOrPrice_ID_Tax_ _
                            , DiscountPercent_ _
                            , DiscountTot_ _
                            , TaxPercent_ _
                            , TaxTot_ _
                            , Quantity_ _
                            , UnitPrice_ _
                            , RowDesc_ _
                            , UniqueIdentifierValue_ _
                            ) Then Exit Try

            ' The new row's RowID is needed as the parent of its components, and it is found again
            ' through the unique identifier value written with it. The caller must therefore pass
            ' a value that no other row in the table holds.
            Dim SL_BeforeInvoiceD_ID As Long = General.Functions.Get_RowID_By_UniqueIdentifier(TableName_, UniqueIdentifierValue_)

            Dim GoodFunctions As New ERP_DatabaseLayer.CommodityManagement.CM_Good
            ' The good's type decides whether the line expands into component rows; any value
            ' other than 2 skips the block.
            Dim GoodType1 As Long = GoodFunctions.Get_CM_Fix_GoodType1_ID(CM_Good_ID_)

            If GoodType1 = 2 Then '2 اگر كالای مركب باشد
                Dim GoodComponentsFunctions As New ERP_DatabaseLayer.CommodityManagement.CM_GoodComponents
                ' Component list of the good, read through CM_GoodComponents.Select_All with an
                ' empty extra filter. An empty table simply adds no child rows.
                Dim GoodComponents As DataTable = GoodComponentsFunctions.Select_All(CM_Good_ID_, "")
                For I As Integer = 0 To GoodComponents.Rows.Count - 1

                    ' Each component row supplies its own good, unit and per-unit quantity, with
                    ' -1 given as the fallback when a field is missing.
                    Dim CM_Good_ID As Long = Validating.GetNumericValue(GoodComponents.Rows(I)("CM_Good_ID_Component"), -1)
                    Dim CM_MeasureUnit_ID As Long = Validating.GetNumericValue(GoodComponents.Rows(I)(SL_BeforeInvoiceD.CM_MeasureUnit_ID), -1)
                    Dim ComponentQuantity As Decimal = Validating.GetNumericValue(GoodComponents.Rows(I)("ComponentQuantity"), -1)
                    ' Every child row gets a fresh identifier because Insert_2 writes one per row.
                    Dim UniqueIdentifierValue As String = General.Functions.Get_UniqueIdentifier.ToString

                    ' Component quantity scales with the line: 4 units of the composite good with
                    ' ComponentQuantity 2.5 give a child Quantity of 10.
                    Dim Quantity As Decimal = Quantity_ * ComponentQuantity

                    ' Child row: -1 becomes NULL technical number, the new line is its parent,
                    ' both fix types are 2, and discount, tax and unit price are 0. Its TotalPrice
                    ' and PayableTot therefore come out 0, and the header summary skips it because
                    ' its parent column is set.
                    If Not Insert_2(SL_BeforeInvoiceH_ID_ _
                                    , CM_Good_ID _
                                    , -1 _
                                    , CM_MeasureUnit_ID _
                                    , SL_BeforeInvoiceD_ID _
                                    , 2 _
                                    , 2 _
                                    , 0 _
                                    , 0 _
                                    , 0 _
                                    , 0 _
                                    , Quantity _
                                    , 0 _
                                    , "" _
                                    , UniqueIdentifierValue _
                                    ) Then Exit Try
                Next
            End If

            ' Reached only when the main row and every component row were written.
            Result = True

        Catch ex As SqlClient.SqlException
            ' SQL errors record ErrNumber as "Err.Number/ErrorCode". Nothing is rolled back here,
            ' so rows already written stay in the caller's transaction for the caller to commit or
            ' roll back.
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Insert_"
        Catch ex As Exception
            ' Any other exception is recorded through the VB Err object and also yields False.
            ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Insert_"
        Finally
        End Try

        Return Result

    End Function 'END INSERT

    '------------------------------------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------
    Private Function Insert_2(ByVal SL_BeforeInvoiceH_ID_ As Long _
                              , ByVal CM_Good_ID_ As Long _
                              , ByVal CM_GoodTechnicalNoH_ID_ As Object _
                              , ByVal CM_MeasureUnit_ID_ As Long _
                              , ByVal SL_BeforeInvoiceD_ID_ As Object _
                              , ByVal SL_Fix_PercentOrPrice_ID_Discount_ As Integer _
                              , ByVal SL_Fix_PercentOrPrice_ID_Tax_ As Integer _
                              , ByVal DiscountPercent_ As Decimal _
                              , ByVal DiscountTot_ As Decimal _
                              , ByVal TaxPercent_ As Decimal _
                              , ByVal TaxTot_ As Decimal _
                              , ByVal Quantity_ As Decimal _
                              , ByVal UnitPrice_ As Decimal _
                              , ByVal RowDesc_ As String _
                              , ByVal UniqueIdentifierValue_ As String _
                              ) As Boolean

        ' Single-row insert shared by Insert_ and Update_ for both main lines and component rows.
        ' It derives TotalPrice and PayableTot itself, so callers never pass them.
        Dim Result As Boolean = False

        ' Declared before Try so that the Finally block can dispose whatever command ends up in
        ' it.
        Dim Command As New SqlClient.SqlCommand
        Try

            ' -1 is the caller's "no technical number" value and is stored as NULL. The comparison
            ' is made late-bound because the parameter is typed Object.
            If CM_GoodTechnicalNoH_ID_ = -1 Then
                CM_GoodTechnicalNoH_ID_ = DBNull.Value
            End If

            ' -1 means a top-level line and is stored as NULL in the parent column. Any other
            ' value makes the row a component of that line.
            If SL_BeforeInvoiceD_ID_ = -1 Then
                SL_BeforeInvoiceD_ID_ = DBNull.Value
            End If

            ' Line amount before adjustments: Quantity 3 at UnitPrice 1000 gives TotalPrice 3000.
            Dim TotalPrice_ As Decimal = Quantity_ * UnitPrice_
            ' With TaxTot 90 and DiscountTot 200, PayableTot = (3000 + 90) - 200 = 2890. Line
            ' discount and tax are taken as given amounts; the percent fields are only stored.
            Dim PayableTot_ As Decimal = (TotalPrice_ + TaxTot_) - DiscountTot_

            ' Company comes from the current company in ERP_Common.PublicVariables, not from a
            ' parameter.
            Dim GN_Company_ID_ As Integer = ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID

            ' Columns and Values are matched by position, so any column added or removed must be
            ' changed in both arrays at the same index.
            Dim Columns As Object() = {GN_Company_ID _
                                       , SL_BeforeInvoiceH_ID _
                                       , SL_BeforeInvoiceD_ID _
                                       , CM_Good_ID _
                                       , CM_GoodTechnicalNoH_ID _
                                       , CM_MeasureUnit_ID _
                                       , SL_Fix_PercentOrPrice_ID_Discount _
                                       , SL_Fix_PercentOrPrice_ID_Tax _
                                       , DiscountPercent _
                                       , DiscountTot _
                                       , TaxPercent _
                                       , TaxTot _
                                       , Quantity _
                                       , UnitPrice _
                                       , TotalPrice _
                                       , PayableTot _
                                       , RowDesc _
                                       , UniqueIdentifierValue _
                                      }

            Dim Values As Object() = {GN_Company_ID_ _
                                      , SL_BeforeInvoiceH_ID_ _
                                      , SL_BeforeInvoiceD_ID_ _
                                      , CM_Good_ID_ _
                                      , CM_GoodTechnicalNoH_ID_ _
                                      , CM_MeasureUnit_ID_ _
                                      , SL_Fix_PercentOrPrice_ID_Discount_ _
                                      , SL_Fix_PercentOrPrice_ID_Tax_ _
                                      , DiscountPercent_ _
                                      , DiscountTot_ _
                                      , TaxPercent_ _
                                      , TaxTot_ _
                                      , Quantity_ _
                                      , UnitPrice_ _
                                      , TotalPrice_ _
                                      , PayableTot_ _
                                      , RowDesc_ _
                                      , UniqueIdentifierValue_ _
                                     }

            ' SQL_Builder.Build_Insert_Command builds the INSERT for TableName_ from the paired
            ' arrays, replacing the empty command created above.
            Command = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Columns, Values)
            With Command
                ' Runs inside the caller's transaction, so the insert commits or rolls back with
                ' the rest of the caller's work.
                .Connection = Me.Connection
                .Transaction = Me.Transaction
                ' Write commands allow 300 seconds; the read methods use 2000.
                .CommandTimeout = 300
            End With
            ' After the row is written the header totals are recomputed. If that recompute fails,
            ' Insert_2 returns False even though the row already exists in the transaction.
            Command.ExecuteNonQuery()

            '--------------------------اضافه كردن خلاصه اطلاعات جزء در سرفاكتور
            If Not Update_SummurizeInHeader(SL_BeforeInvoiceH_ID_) Then Exit Try

            Result = True

        Catch ex As SqlClient.SqlException
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Insert_"
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Insert_"
        Finally
            ' Disposes the command on success and on failure alike.
            Command.Dispose()
        End Try

        Return Result

    End Function 'END INSERT_2

    '------------------------------------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------
    Public Function Update_(ByVal RowID_ As Long _
                            , ByVal CM_Good_ID_ As Long _
                            , ByVal CM_GoodTechnicalNoH_ID_ As Object _
                            , ByVal CM_MeasureUnit_ID_ As Long _
                            , ByVal Quantity_ As Decimal _
                            , ByVal SL_Fix_PercentOrPrice_ID_Discount_ As Integer _
                            , ByVal SL_Fix_PercentOrPrice_ID_Tax_ As Integer _
                            , ByVal DiscountPercent_ As Decimal _
                            , ByVal DiscountTot_ As Decimal _
                            , ByVal TaxPercent_ As Decimal _
                            , ByVal TaxTot_ As Decimal _
                            , ByVal UnitPrice_ As Decimal _
                            , ByVal RowDesc_ As String _
                            ) As Boolean

        ' Rewrites an existing line and rebuilds its component rows. The header and parent columns
        ' are left untouched.
        Dim Result As Boolean = False

        Try

            ' Existing component rows are always removed first, whatever the new good is. If the
            ' line changes from a composite good to a plain one, no stale components remain; they
            ' are recreated below only if the good still has type 2.
            If Not Delete_2(RowID_) Then Exit Try
            ' Updates the line's own columns and refreshes the header totals for it.
            If Not Update_2(RowID_ _
                            , CM_Good_ID_ _
                            , CM_GoodTechnicalNoH_ID_ _
                            , CM_MeasureUnit_ID_ _
                            , Quantity_ _
                            , SL_Fix_PercentOrPrice_ID_Discount_ _
                            , SL_Fix_PercentOrPrice_ID_Tax_ _
                            , DiscountPercent_ _
                            , DiscountTot_ _
                            , TaxPercent_ _
                            , TaxTot_ _
                            , UnitPrice_ _
                            , RowDesc_ _
                            ) Then Exit Try

            Dim GoodFunctions As New ERP_DatabaseLayer.CommodityManagement.CM_Good
            ' The good's type is checked after the update, so expansion follows the new
            ' CM_Good_ID_, not the old one.
            Dim GoodType1 As Long = GoodFunctions.Get_CM_Fix_GoodType1_ID(CM_Good_ID_)


            If GoodType1 = 2 Then '2 اگر كالای مركب باشد
                ' The edited line itself becomes the parent of the regenerated components.
                Dim SL_BeforeInvoiceD_ID As Long = RowID_
                Dim SL_BeforeInvoiceH_ID As Long = -1
                ' The header ID is not a parameter, so it is read back from the line over a
                ' separate READ UNCOMMITTED connection; -1 comes back if the row is not found.
                SL_BeforeInvoiceH_ID = Get_SL_BeforeInvoiceH_ID(RowID_)

                Dim GoodComponentsFunctions As New ERP_DatabaseLayer.CommodityManagement.CM_GoodComponents
                Dim GoodComponents As DataTable = GoodComponentsFunctions.Select_All(CM_Good_ID_, "")
                For I As Integer = 0 To GoodComponents.Rows.Count - 1

                    Dim CM_Good_ID As Long = Validating.GetNumericValue(GoodComponents.Rows(I)("CM_Good_ID_Component"), -1)
                    Dim CM_MeasureUnit_ID As Long = Validating.GetNumericValue(GoodComponents.Rows(I)(SL_BeforeInvoiceD.CM_MeasureUnit_ID), -1)
                    Dim ComponentQuantity As Decimal = Validating.GetNumericValue(GoodComponents.Rows(I)("ComponentQuantity"), -1)
                    Dim UniqueIdentifierValue As String = General.Functions.Get_UniqueIdentifier.ToString

                    ' Same scaling as in Insert_: the new line quantity times the component's
                    ' per-unit quantity.
                    Dim Quantity As Decimal = Quantity_ * ComponentQuantity

                    ' Component rows are written exactly as Insert_ writes them, so a line looks
                    ' the same whether it was created or edited.
                    If Not Insert_2(SL_BeforeInvoiceH_ID _
                                    , CM_Good_ID _
                                    , -1 _
                                    , CM_MeasureUnit_ID _
                                    , SL_BeforeInvoiceD_ID _
                                    , 2 _
                                    , 2 _
                                    , 0 _
                                    , 0 _
                                    , 0 _
                                    , 0 _
                                    , Quantity _
                                    , 0 _
                                    , "" _
                                    , UniqueIdentifierValue _
                                    ) Then Exit Try
                Next
            End If


            ' Reached only after the delete, the update and every component insert succeed.
            Result = True

        Catch ex As SqlClient.SqlException
            ' As elsewhere, a failure leaves earlier steps in the caller's transaction; after a
            ' failed Update_2, for instance, the components are already deleted.
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_"
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_"
        Finally
        End Try

        Return Result

    End Function 'END UPDATE

    '------------------------------------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------
    Private Function Update_2(ByVal RowID_ As Long _
                              , ByVal CM_Good_ID_ As Long _
                              , ByVal CM_GoodTechnicalNoH_ID_ As Object _
                              , ByVal CM_MeasureUnit_ID_ As Long _
                              , ByVal Quantity_ As Decimal _
                              , ByVal SL_Fix_PercentOrPrice_ID_Discount_ As Integer _
                              , ByVal SL_Fix_PercentOrPrice_ID_Tax_ As Integer _
                              , ByVal DiscountPercent_ As Decimal _
                              , ByVal DiscountTot_ As Decimal _
                              , ByVal TaxPercent_ As Decimal _
                              , ByVal TaxTot_ As Decimal _
                              , ByVal UnitPrice_ As Decimal _
                              , ByVal RowDesc_ As String _
                              ) As Boolean

        ' Updates one row by RowID with freshly derived totals, then re-summarizes its header.
        Dim Result As Boolean = False

        Dim Command As New SqlClient.SqlCommand
        Try

            ' Same -1-to-NULL rule for the technical number as in Insert_2.
            If CM_GoodTechnicalNoH_ID_ = -1 Then
                CM_GoodTechnicalNoH_ID_ = DBNull.Value
            End If

            ' TotalPrice and PayableTot are recomputed from the new values with the formulas used
            ' on insert, so both stay consistent with Quantity, UnitPrice, TaxTot and DiscountTot.
            Dim TotalPrice_ As Decimal = Quantity_ * UnitPrice_
            Dim PayableTot_ As Decimal = (TotalPrice_ + TaxTot_) - DiscountTot_

            ' Company, header, parent link and unique identifier are not in this list, so an
            ' update can never move a row to another header or change its parent.
            Dim Columns As Object() = {CM_Good_ID _
                                       , CM_GoodTechnicalNoH_ID _
                                       , CM_MeasureUnit_ID _
                                       , SL_Fix_PercentOrPrice_ID_Discount _
                                       , SL_Fix_PercentOrPrice_ID_Tax _
                                       , DiscountPercent _
                                       , DiscountTot _
                                       , TaxPercent _
                                       , TaxTot _
                                       , Quantity _
                                       , UnitPrice _
                                       , TotalPrice _
                                       , PayableTot _
                                       , RowDesc _
                                      }

            Dim Values As Object() = {CM_Good_ID_ _
                                      , CM_GoodTechnicalNoH_ID_ _
                                      , CM_MeasureUnit_ID_ _
                                      , SL_Fix_PercentOrPrice_ID_Discount_ _
                                      , SL_Fix_PercentOrPrice_ID_Tax_ _
                                      , DiscountPercent_ _
                                      , DiscountTot_ _
                                      , TaxPercent_ _
                                      , TaxTot_ _
                                      , Quantity_ _
                                      , UnitPrice_ _
                                      , TotalPrice_ _
                                      , PayableTot_ _
                                      , RowDesc_ _
                                     }
            ' SQL_Builder.Build_Update_Command receives the WHERE text; the @RowID it refers to is
            ' added as a parameter just below.
            Command = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Columns, Values, "(RowID = @RowID)")
            With Command
                .Connection = Me.Connection
                .Transaction = Me.Transaction
                .CommandTimeout = 300
                ' The row key is bound as a parameter rather than written into the SQL text.
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ' The update runs before the header lookup. The row still exists afterwards, so
            ' Get_SL_BeforeInvoiceH_ID can find its header.
            Command.ExecuteNonQuery()

            '--------------------------اضافه كردن خلاصه اطلاعات جزء در سرفاكتور
            Dim SL_BeforeInvoiceH_ID_ As Long = Get_SL_BeforeInvoiceH_ID(RowID_)
            If Not Update_SummurizeInHeader(SL_BeforeInvoiceH_ID_) Then Exit Try

            ' Update_2 returns True only if both the update and the header recompute succeed.
            Result = True

        Catch ex As SqlClient.SqlException
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_"
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_"
        Finally
            Command.Dispose()
        End Try

        Return Result

    End Function 'END UPDATE_2

    '------------------------------------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------
    Public Function Update_SummurizeInHeader(ByVal SL_BeforeInvoiceH_ID_ As Long) As Boolean
        ' Recomputes every derived total of one header in a single SQL batch. Steps depend on
        ' earlier ones: percentage amounts use the item sum, and the payable total uses the stored
        ' header discount and tax.
        Dim Result As Boolean = False

        Dim Command As New SqlClient.SqlCommand
        Try

            ' One batch sent as a single command text, so all of it runs on the caller's
            ' connection inside the caller's transaction.
            Dim strSQL As String = ""
            ' All accumulators start at 0 so that a header with no lines gets zero sums rather
            ' than NULL.
            strSQL &= "DECLARE @CountDetail AS INT = 0" & vbCrLf
            strSQL &= "DECLARE @SumItemTot AS MONEY = 0" & vbCrLf
            strSQL &= "DECLARE @SumDiscountItemTot AS MONEY = 0" & vbCrLf
            strSQL &= "DECLARE @SumTaxItemTot AS MONEY = 0" & vbCrLf
            strSQL &= "DECLARE @SumInvoiceIncreaseTot AS MONEY = 0" & vbCrLf
            strSQL &= "DECLARE @SumInvoiceDecreaseTot AS MONEY = 0" & vbCrLf
            strSQL &= "DECLARE @PayableTot AS MONEY = 0" & vbCrLf
            strSQL &= "DECLARE @DiscountTot AS MONEY = 0" & vbCrLf
            strSQL &= "DECLARE @TaxTot AS MONEY = 0" & vbCrLf

            strSQL &= "DECLARE @SL_Fix_PercentOrPrice_ID_Discount_H AS TINYINT" & vbCrLf
            strSQL &= "DECLARE @SL_Fix_PercentOrPrice_ID_Tax_H AS TINYINT" & vbCrLf
            strSQL &= "DECLARE @DiscountPercent_H AS FLOAT" & vbCrLf
            strSQL &= "DECLARE @TaxPercent_H AS FLOAT" & vbCrLf
            strSQL &= "" & vbCrLf

            ' Sums TotalPrice, DiscountTot and TaxTot over top-level lines only (parent IS NULL),
            ' so component rows never count. ISNULL turns the empty-sum NULL into 0, and COUNT
            ' gives the CountDetail written later.
            strSQL &= "SELECT @SumItemTot = ISNULL(SUM(A.TotalPrice),0)" & vbCrLf
            strSQL &= ",@SumDiscountItemTot = ISNULL(SUM(A.DiscountTot),0)" & vbCrLf
            strSQL &= ",@SumTaxItemTot = ISNULL(SUM(A.TaxTot),0)" & vbCrLf
            strSQL &= ",@CountDetail = COUNT(*)" & vbCrLf
            strSQL &= "FROM dbo.SL_BeforeInvoiceD A" & vbCrLf
            strSQL &= "WHERE (A.SL_BeforeInvoiceH_ID = @SL_BeforeInvoiceH_ID)" & vbCrLf
            strSQL &= "AND (A.SL_BeforeInvoiceD_ID IS NULL)" & vbCrLf
            strSQL &= "" & vbCrLf

            ' Reads the header's discount and tax settings: type defaults to 2 and percent to 0
            ' when NULL. If no header row has this RowID the variables stay NULL, and neither IF
            ' below runs.
            strSQL &= "SELECT @SL_Fix_PercentOrPrice_ID_Discount_H = ISNULL(A.SL_Fix_PercentOrPrice_ID_Discount,2)" & vbCrLf
            strSQL &= ",@SL_Fix_PercentOrPrice_ID_Tax_H = ISNULL(A.SL_Fix_PercentOrPrice_ID_Tax,2)" & vbCrLf
            strSQL &= ",@DiscountPercent_H = ISNULL(A.DiscountPercent,0)" & vbCrLf
            strSQL &= ",@TaxPercent_H = ISNULL(A.TaxPercent,0)" & vbCrLf
            strSQL &= "FROM SL_BeforeInvoiceH A" & vbCrLf
            strSQL &= "WHERE (A.RowID = @SL_BeforeInvoiceH_ID)" & vbCrLf
            strSQL &= "" & vbCrLf

            ' Type 1 means the header discount is a percentage of the item sum and is recomputed
            ' now. Any other type keeps the DiscountTot already stored on the header. Example: 10
            ' percent of SumItemTot 10000 gives 1000.
            strSQL &= "IF @SL_Fix_PercentOrPrice_ID_Discount_H = 1" & vbCrLf
            strSQL &= "BEGIN" & vbCrLf
            ' With no positive item sum the percentage discount is set to 0 instead of being
            ' computed.
            strSQL &= vbTab & "IF @SumItemTot > 0" & vbCrLf
            strSQL &= vbTab & "BEGIN" & vbCrLf
            strSQL &= vbTab & vbTab & "UPDATE SL_BeforeInvoiceH" & vbCrLf
            strSQL &= vbTab & vbTab & "SET DiscountTot = ((@DiscountPercent_H * @SumItemTot) / 100)" & vbCrLf
            strSQL &= vbTab & vbTab & "WHERE (RowID = @SL_BeforeInvoiceH_ID)" & vbCrLf
            strSQL &= vbTab & "END" & vbCrLf
            strSQL &= vbTab & "ELSE" & vbCrLf
            strSQL &= vbTab & "BEGIN" & vbCrLf
            strSQL &= vbTab & vbTab & "UPDATE SL_BeforeInvoiceH" & vbCrLf
            strSQL &= vbTab & vbTab & "SET DiscountTot = 0" & vbCrLf
            strSQL &= vbTab & vbTab & "WHERE (RowID = @SL_BeforeInvoiceH_ID)" & vbCrLf
            strSQL &= vbTab & "END" & vbCrLf
            strSQL &= "END" & vbCrLf
            strSQL &= "" & vbCrLf

            ' Same rule for the header tax: recomputed as TaxPercent of SumItemTot when the type
            ' is 1, otherwise the stored TaxTot is kept.
            strSQL &= "IF @SL_Fix_PercentOrPrice_ID_Tax_H = 1" & vbCrLf
            strSQL &= "BEGIN" & vbCrLf
            strSQL &= vbTab & "IF @SumItemTot > 0" & vbCrLf
            strSQL &= vbTab & "BEGIN" & vbCrLf
            strSQL &= vbTab & vbTab & "UPDATE SL_BeforeInvoiceH" & vbCrLf
            strSQL &= vbTab & vbTab & "SET TaxTot = ((@TaxPercent_H * @SumItemTot) / 100)" & vbCrLf
            strSQL &= vbTab & vbTab & "WHERE (RowID = @SL_BeforeInvoiceH_ID)" & vbCrLf
            strSQL &= vbTab & "END" & vbCrLf
            strSQL &= vbTab & "ELSE" & vbCrLf
            strSQL &= vbTab & "BEGIN" & vbCrLf
            strSQL &= vbTab & vbTab & "UPDATE SL_BeforeInvoiceH" & vbCrLf
            strSQL &= vbTab & vbTab & "SET TaxTot = 0" & vbCrLf
            strSQL &= vbTab & vbTab & "WHERE (RowID = @SL_BeforeInvoiceH_ID)" & vbCrLf
            strSQL &= vbTab & "END" & vbCrLf
            strSQL &= "END" & vbCrLf
            strSQL &= "" & vbCrLf

            ' Reads the header discount and tax back after the possible recompute, so fixed
            ' amounts and freshly computed percentages both feed the payable total.
            strSQL &= "SELECT @DiscountTot = A.DiscountTot" & vbCrLf
            strSQL &= ",@TaxTot = A.TaxTot" & vbCrLf
            strSQL &= "FROM SL_BeforeInvoiceH A" & vbCrLf
            strSQL &= "WHERE (RowID = @SL_BeforeInvoiceH_ID)" & vbCrLf
            strSQL &= "" & vbCrLf

            ' Increase rows of type 1 are percentages of the item sum and are recomputed; rows of
            ' other types keep their stored IncreaseTot. For example, 2 percent of 10000 gives
            ' 200.
            strSQL &= "UPDATE SL_BeforeInvoiceIncrease" & vbCrLf
            strSQL &= "SET IncreaseTot = ((IncreasePercent * @SumItemTot) / 100)" & vbCrLf
            strSQL &= "WHERE (SL_BeforeInvoiceH_ID = @SL_BeforeInvoiceH_ID)" & vbCrLf
            strSQL &= "AND (SL_Fix_PercentOrPrice_ID = 1)" & vbCrLf
            strSQL &= "" & vbCrLf

            ' Decrease rows follow the same rule as increase rows.
            strSQL &= "UPDATE SL_BeforeInvoiceDecrease" & vbCrLf
            strSQL &= "SET DecreaseTot = ((DecreasePercent * @SumItemTot) / 100)" & vbCrLf
            strSQL &= "WHERE (SL_BeforeInvoiceH_ID = @SL_BeforeInvoiceH_ID)" & vbCrLf
            strSQL &= "AND (SL_Fix_PercentOrPrice_ID = 1)" & vbCrLf
            strSQL &= "" & vbCrLf

            ' Totals all increase rows of the header, both recomputed percentages and fixed
            ' amounts.
            strSQL &= "SELECT @SumInvoiceIncreaseTot = ISNULL(SUM(A.IncreaseTot),0)" & vbCrLf
            strSQL &= "FROM SL_BeforeInvoiceIncrease A" & vbCrLf
            strSQL &= "WHERE (A.SL_BeforeInvoiceH_ID = @SL_BeforeInvoiceH_ID)" & vbCrLf
            strSQL &= "" & vbCrLf

            strSQL &= "SELECT @SumInvoiceDecreaseTot = ISNULL(SUM(A.DecreaseTot),0)" & vbCrLf
            strSQL &= "FROM SL_BeforeInvoiceDecrease A" & vbCrLf
            strSQL &= "WHERE (A.SL_BeforeInvoiceH_ID = @SL_BeforeInvoiceH_ID)" & vbCrLf
            strSQL &= "" & vbCrLf

            ' Worked example: items 10000, item tax 900, increases 200, header tax 0, item
            ' discounts 500, decreases 300, header discount 1000. PayableTot = (10000 + 900 + 200
            ' + 0) - (500 + 300 + 1000) = 9300.
            strSQL &= "SET @PayableTot = ((@SumItemTot + @SumTaxItemTot + @SumInvoiceIncreaseTot + @TaxTot) - (@SumDiscountItemTot + @SumInvoiceDecreaseTot + @DiscountTot) )" & vbCrLf
            strSQL &= "" & vbCrLf

            ' Writes every sum, the payable total and CountDetail (top-level lines only) back to
            ' the header in one statement.
            strSQL &= "UPDATE dbo.SL_BeforeInvoiceH" & vbCrLf
            strSQL &= "SET SumItemTot = @SumItemTot" & vbCrLf
            strSQL &= ",SumDiscountItemTot = @SumDiscountItemTot" & vbCrLf
            strSQL &= ",SumTaxItemTot = @SumTaxItemTot" & vbCrLf
            strSQL &= ",SumInvoiceIncreaseTot = @SumInvoiceIncreaseTot" & vbCrLf
            strSQL &= ",SumInvoiceDecreaseTot = @SumInvoiceDecreaseTot" & vbCrLf
            strSQL &= ",PayableTot = @PayableTot" & vbCrLf
            strSQL &= ",CountDetail = @CountDetail" & vbCrLf
            strSQL &= "WHERE (RowID = @SL_BeforeInvoiceH_ID)" & vbCrLf


            With Command
                .Connection = Me.Connection
                .Transaction = Me.Transaction
                .CommandTimeout = 300
                .CommandText = strSQL
                ' The only parameter; every statement in the batch filters on this header ID.
                .Parameters.AddWithValue("@SL_BeforeInvoiceH_ID", SL_BeforeInvoiceH_ID_)
            End With
            ' Any SQL error in the batch surfaces here, is recorded in Err_, and makes the method
            ' return False.
            Command.ExecuteNonQuery()
            Result = True

        Catch ex As SqlClient.SqlException
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_SummurizeInHeader"
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_SummurizeInHeader"
        Finally
        End Try

        Return Result
    End Function 'END Update_SummurizeInHeader

    '------------------------------------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------
    Public Function Delete_(ByVal RowID_ As Long) As Boolean

        ' Component rows are deleted before the line itself. Each deletion re-summarizes the
        ' header, so the header is current after every step.
        Dim Result As Boolean = False

        Try

            If Not Delete_2(RowID_) Then Exit Try
            If Not Delete_3(RowID_) Then Exit Try
            Result = True

        Catch ex As SqlClient.SqlException
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Delete_"
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Delete_"
        Finally
        End Try

        Return Result

    End Function 'END DELETE

    '------------------------------------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------
    Private Function Delete_2(ByVal SL_BeforeInvoiceD_ID_ As Long) As Boolean

        ' Deletes only the component rows whose parent is the given line, not the line itself.
        ' Update_ uses it on its own, and Delete_ follows it with Delete_3.
        Dim Result As Boolean = False

        Try

            ' Select_All_2 runs on its own connection with READ UNCOMMITTED, so it also finds
            ' components inserted earlier in the same uncommitted transaction. An empty result
            ' deletes nothing and returns True.
            Dim DTB As DataTable = Select_All_2(SL_BeforeInvoiceD_ID_, "")
            For i As Integer = 0 To DTB.Rows.Count - 1
                Dim SL_BeforeInvoiceD_ID As Long = Validating.GetNumericValue(DTB.Rows(i)(RowID), -1)
                ' Stops at the first failure; components already removed stay deleted within the
                ' caller's transaction.
                If Not Delete_3(SL_BeforeInvoiceD_ID) Then Exit Try
            Next

            Result = True

        Catch ex As SqlClient.SqlException
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Delete_2"
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Delete_2"
        Finally
        End Try

        Return Result

    End Function 'END DELETE_2

    '------------------------------------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------
    Private Function Delete_3(ByVal RowID_ As Long) As Boolean

        ' Deletes one row by RowID and refreshes its header. Both main lines and component rows
        ' are deleted this way.
        Dim Result As Boolean = False

        Dim Command As New SqlClient.SqlCommand
        Try

            ' The delete is keyed on RowID alone.
            Dim Columns As Object() = {RowID}
            Dim Values As Object() = {RowID_}
            Command = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, Columns, Values)
            With Command
                .Connection = Me.Connection
                .Transaction = Me.Transaction
                .CommandTimeout = 300
            End With

            ' The header ID must be read before the delete: afterwards the row is gone, the lookup
            ' would return -1, and the wrong header or none would be re-summarized.
            Dim SL_BeforeInvoiceH_ID_ As Long = Get_SL_BeforeInvoiceH_ID(RowID_)

            ' Runs in the caller's transaction.
            Command.ExecuteNonQuery()

            '--------------------------اضافه كردن خلاصه اطلاعات جزء در سرفاكتور
            If Not Update_SummurizeInHeader(SL_BeforeInvoiceH_ID_) Then Exit Try

            Result = True

        Catch ex As SqlClient.SqlException
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Delete_3"
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Delete_3"
        Finally
            ' Disposes the command whether or not the delete succeeded.
            Command.Dispose()
        End Try

        Return Result

    End Function 'END DELETE_3

    '------------------------------------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------
    Public Function Delete_4(ByVal SL_BeforeInvoiceH_ID_ As Long) As Boolean

        ' Deletes every top-level line of one header, together with each line's component rows.
        Dim Result As Boolean = False

        Try

            ' Select_All returns only top-level lines (parent IS NULL); components are reached
            ' through Delete_, which calls Delete_2 for each line.
            Dim DTB As DataTable = Select_All(SL_BeforeInvoiceH_ID_, "")
            For i As Integer = 0 To DTB.Rows.Count - 1
                Dim SL_BeforeInvoiceD_ID As Long = Validating.GetNumericValue(DTB.Rows(i)(RowID), -1)
                ' Stops at the first failing line; lines already deleted remain deleted within the
                ' caller's transaction.
                If Not Delete_(SL_BeforeInvoiceD_ID) Then Exit Try
            Next


            Result = True

        Catch ex As SqlClient.SqlException
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Delete_4"
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Delete_4"
        Finally
        End Try

        Return Result

    End Function 'END DELETE_4

    '------------------------------------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable

        ' Reads one row on a new connection outside the caller's transaction, so rows the caller
        ' has not committed are visible only if the isolation level allows it.
        Dim DTS As New DataSet
        Dim SDA As New SqlClient.SqlDataAdapter
        Dim CN As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Command As New SqlClient.SqlCommand
        Try
            CN.Open()
            ' SQL_Builder.Build_SelectAll_Command builds the SELECT for the table with this
            ' filter; the parameter is added below.
            Command = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With Command
                .Connection = CN
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            SDA.SelectCommand = Command
            SDA.Fill(DTS)

        Catch ex As SqlClient.SqlException
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            ' Unlike the write methods, the read methods record the error and then rethrow, so the
            ' caller sees the exception and never gets a partial table.
            Throw
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            Throw
        Finally
            Command.Dispose()
            SDA.Dispose()
            ' Closes the private connection on both success and failure.
            If CN.State = ConnectionState.Open Then CN.Close()
        End Try
        ' First result table; it is empty when no row has this RowID.
        Return DTS.Tables(0)

    End Function 'END SELECT BY RowID

    '------------------------------------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------
    Public Function Select_All(ByVal SL_BeforeInvoiceH_ID_ As Long _
                               , ByVal Where_ As String) As DataTable

        ' Returns the top-level lines of one header with good name, unit name, technical number,
        ' barcode and a count of component rows. Where_ can narrow the result further.
        Dim DTS As New DataSet
        Dim SDA As New SqlClient.SqlDataAdapter
        Dim CN As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Command As New SqlClient.SqlCommand
        Try

            '------------------------------------CodingSystem
            Dim strSQL_CodingSystem As String = ""
            ' Finds the current company's default coding system for the barcode join. If none
            ' exists the variable stays NULL, the join matches nothing, and Barcode is NULL on
            ' every row.
            strSQL_CodingSystem &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
            strSQL_CodingSystem &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
            strSQL_CodingSystem &= "FROM CM_CodingSystems CS" & vbCrLf
            strSQL_CodingSystem &= "WHERE (CS.IsDefault = 1)" & vbCrLf
            strSQL_CodingSystem &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            strSQL_CodingSystem &= "" & vbCrLf

            '------------------------------------Body
            Dim strSQL_Body As String = ""
            strSQL_Body &= "SELECT A.*" & vbCrLf
            strSQL_Body &= ",GC.Barcode" & vbCrLf
            strSQL_Body &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
            strSQL_Body &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            strSQL_Body &= ",GTNH.TechnicalNo" & vbCrLf
            ' Count_DocD is the number of component rows whose parent is this line; it is 0 for a
            ' plain good.
            strSQL_Body &= ",(SELECT COUNT(*) FROM SL_BeforeInvoiceD DD WHERE (DD.SL_BeforeInvoiceD_ID = A.RowID)) AS Count_DocD" & vbCrLf

            strSQL_Body &= "FROM SL_BeforeInvoiceD A " & vbCrLf
            strSQL_Body &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
            ' A good with more than one code in the default coding system produces one output row
            ' per code.
            strSQL_Body &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
            strSQL_Body &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
            strSQL_Body &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf
            strSQL_Body &= "WHERE (A.SL_BeforeInvoiceH_ID = @SL_BeforeInvoiceH_ID)" & vbCrLf
            ' Component rows are excluded here; Select_All_2 returns them.
            strSQL_Body &= "AND (A.SL_BeforeInvoiceD_ID IS NULL)" & vbCrLf
            strSQL_Body &= "" & vbCrLf

            Dim strSQL As String = ""
            ' Dirty reads for this session, so lines written by an open, uncommitted transaction
            ' on another connection are returned.
            strSQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSQL &= strSQL_CodingSystem & vbCrLf
            ' The body is wrapped as derived table Q so that Where_ can filter on its aliased
            ' columns, such as CM_Good_ID_N or Count_DocD.
            strSQL &= "SELECT * FROM " & vbCrLf
            strSQL &= "(" & strSQL_Body & ")Q" & vbCrLf
            strSQL &= "WHERE (1=1) " & vbCrLf
            ' Where_ is appended verbatim after "WHERE (1=1)", so it must start with AND or OR. An
            ' empty string adds no filter.
            strSQL &= Where_ & vbCrLf
            strSQL &= "" & vbCrLf
            CN.Open()
            With Command
                .Connection = CN
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.AddWithValue("@SL_BeforeInvoiceH_ID", SL_BeforeInvoiceH_ID_)
                ' The company parameter is used only by the coding-system lookup above.
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
            End With
            SDA.SelectCommand = Command
            SDA.Fill(DTS)

        Catch ex As SqlClient.SqlException
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_All"
            Throw
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_All"
            Throw
        Finally
            Command.Dispose()
            SDA.Dispose()
            If CN.State = ConnectionState.Open Then CN.Close()
        End Try
        ' First table of the DataSet; it is empty for a header with no lines.
        Return DTS.Tables(0)

    End Function 'END SELECT ALL

    '------------------------------------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------
    Public Function Select_All_2(ByVal SL_BeforeInvoiceD_ID_ As Long _
                                 , ByVal Where_ As String) As DataTable

        ' Same columns and joins as Select_All, but it returns the component rows of one line,
        ' selected through their parent column.
        Dim DTS As New DataSet
        Dim SDA As New SqlClient.SqlDataAdapter
        Dim CN As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Command As New SqlClient.SqlCommand
        Try

            '------------------------------------CodingSystem
            Dim strSQL_CodingSystem As String = ""
            strSQL_CodingSystem &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
            strSQL_CodingSystem &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
            strSQL_CodingSystem &= "FROM CM_CodingSystems CS" & vbCrLf
            strSQL_CodingSystem &= "WHERE (CS.IsDefault = 1)" & vbCrLf
            strSQL_CodingSystem &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            strSQL_CodingSystem &= "" & vbCrLf

            '------------------------------------
            Dim strSQL_Body As String = ""
            strSQL_Body &= "SELECT A.*" & vbCrLf
            strSQL_Body &= ",GC.Barcode" & vbCrLf
            strSQL_Body &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
            strSQL_Body &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            strSQL_Body &= ",GTNH.TechnicalNo" & vbCrLf
            strSQL_Body &= ",(SELECT COUNT(*) FROM SL_BeforeInvoiceD DD WHERE (DD.SL_BeforeInvoiceD_ID = A.RowID)) AS Count_DocD" & vbCrLf
            strSQL_Body &= "FROM SL_BeforeInvoiceD A " & vbCrLf
            strSQL_Body &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
            strSQL_Body &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
            strSQL_Body &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
            strSQL_Body &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf
            ' Filters on the parent link, so only component rows can match; top-level rows have
            ' NULL there.
            strSQL_Body &= "WHERE (A.SL_BeforeInvoiceD_ID = @SL_BeforeInvoiceD_ID)" & vbCrLf
            strSQL_Body &= "" & vbCrLf

            Dim strSQL As String = ""
            strSQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSQL &= strSQL_CodingSystem & vbCrLf
            strSQL &= "SELECT * FROM " & vbCrLf
            strSQL &= "(" & strSQL_Body & ")Q" & vbCrLf
            strSQL &= "WHERE (1=1) " & vbCrLf
            strSQL &= Where_ & vbCrLf
            strSQL &= "" & vbCrLf
            CN.Open()
            With Command
                .Connection = CN
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.AddWithValue("@SL_BeforeInvoiceD_ID", SL_BeforeInvoiceD_ID_)
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
            End With
            SDA.SelectCommand = Command
            SDA.Fill(DTS)

        Catch ex As SqlClient.SqlException
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_All_2"
            Throw
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_All_2"
            Throw
        Finally
            Command.Dispose()
            SDA.Dispose()
            If CN.State = ConnectionState.Open Then CN.Close()
        End Try
        Return DTS.Tables(0)

    End Function 'END SELECT ALL_2

    '------------------------------------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------
    Public Function Get_SL_BeforeInvoiceH_ID(ByVal RowID_ As Long) As Long
        ' Returns the header ID of a line, or -1 when no row matches or any error occurs. Errors
        ' are recorded but not rethrown.
        Dim Result As Long = -1

        Dim CN As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Command As New SqlClient.SqlCommand

        Try

            Dim Strsql As String = ""
            ' Read on a separate connection with dirty reads, which lets the write methods use it
            ' on rows that exist only in their open transaction.
            Strsql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Strsql &= "SELECT SL_BeforeInvoiceH_ID " & vbCrLf
            Strsql &= "FROM SL_BeforeInvoiceD A" & vbCrLf
            Strsql &= "WHERE (A.RowID = @RowID)" & vbCrLf
            Strsql &= "" & vbCrLf

            CN.Open()

            With Command
                .Connection = CN
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Strsql
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            ' ExecuteScalar yields no value when the row is absent, and the -1 fallback turns that
            ' into the not-found result.
            Result = Validating.GetNumericValue(Command.ExecuteScalar, -1)

        Catch ex As SqlClient.SqlException
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_SL_BeforeInvoiceH_ID"
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_SL_BeforeInvoiceH_ID"
        Finally
            ' The command reference is only cleared here; the connection is closed whenever it was
            ' opened.
            Command = Nothing
            If CN.State = ConnectionState.Open Then CN.Close()
        End Try
        Return Result
    End Function 'END SELECT

    '------------------------------------------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------
    Public Function Get_CM_Good_ID(ByVal RowID_ As Long) As Long
        ' Returns the good of a line, with the same -1 rules as Get_SL_BeforeInvoiceH_ID.
        Dim Result As Long = -1

        Dim CN As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Command As New SqlClient.SqlCommand

        Try

            Dim Strsql As String = ""
            Strsql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Strsql &= "SELECT CM_Good_ID " & vbCrLf
            Strsql &= "FROM SL_BeforeInvoiceD A" & vbCrLf
            Strsql &= "WHERE (A.RowID = @RowID)" & vbCrLf
            Strsql &= "" & vbCrLf

            CN.Open()

            With Command
                .Connection = CN
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Strsql
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Result = Validating.GetNumericValue(Command.ExecuteScalar, -1)

        Catch ex As SqlClient.SqlException
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_CM_Good_ID"
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_CM_Good_ID"
        Finally
            Command = Nothing
            If CN.State = ConnectionState.Open Then CN.Close()
        End Try
        Return Result
    End Function 'END SELECT

    '------------------------------------------------------
    Public Function Get_Count_RowID(ByVal SL_BeforeInvoiceH_ID_ As Long) As Long
        ' Counts every row of the header, component rows included. This can differ from the
        ' header's CountDetail, which counts top-level lines only.
        Dim Result As Long = -1

        Dim CN As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Command As New SqlClient.SqlCommand

        Try

            Dim Strsql As String = ""
            Strsql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Strsql &= "SELECT COUNT(A.RowID) " & vbCrLf
            Strsql &= "FROM SL_BeforeInvoiceD A" & vbCrLf
            Strsql &= "WHERE (A.SL_BeforeInvoiceH_ID = @SL_BeforeInvoiceH_ID)" & vbCrLf
            Strsql &= "" & vbCrLf

            CN.Open()

            ' No CommandTimeout is set here, so the SqlCommand default applies rather than the
            ' 2000 seconds used by the other reads.
            With Command
                .Connection = CN
                .CommandType = CommandType.Text
                .CommandText = Strsql
                .Parameters.AddWithValue("@SL_BeforeInvoiceH_ID", SL_BeforeInvoiceH_ID_)
            End With

            ' A header with no rows gives 0; -1 means the query itself failed.
            Result = Validating.GetNumericValue(Command.ExecuteScalar, -1)

        Catch ex As SqlClient.SqlException
            ERP_Common.PublicVariables.Err_.ErrDesc = ex.Message
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_Count_RowID"
        Catch ex As Exception
            ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
            ERP_Common.PublicVariables.Err_.ErrNumber = Err.Number
            ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_Count_RowID"
        Finally
            Command = Nothing
            If CN.State = ConnectionState.Open Then CN.Close()
        End Try
        Return Result
    End Function 'END SELECT

End Class
End Namespace
