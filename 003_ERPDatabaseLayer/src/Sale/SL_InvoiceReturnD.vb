' Stores and maintains the detail lines of a sales invoice return in SL_InvoiceReturnD, and keeps
' the parent SL_InvoiceReturnH totals in step after every write. Public Insert_, Update_ and
' Delete_ hand the single-row SQL to private Insert_2, Update_2 and Delete_3. Each of these runs
' on the caller's Connection and Transaction and then calls Update_SummurizeInHeader to recompute
' the header sums. When Get_CM_Fix_GoodType1_ID returns 2 for a line's good, the line gets
' component child rows that point back to it through the SL_InvoiceReturnD_ID column. These child
' rows are rebuilt on update and removed before their parent on delete. Read methods open their
' own short-lived connections from PublicVariables.CnString, and write methods report failure by
' returning False and leaving the details in Err_.
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_DatabaseLayer.General

Namespace Sale
    ''' <summary>
    ''' Data-access class for one table, with no cached row state. The only instance state is the
    ''' Connection and Transaction pair that all write commands share.
    ''' </summary>
    Public Class SL_InvoiceReturnD

#Region "Constracture"

        ''' <summary>
        ''' Prefix written into Err_.ErrRutine so that a recorded error carries the routine name,
        ''' for example this value followed by "Insert_".
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.SL_InvoiceReturnD."
        ''' <summary>
        ''' Table name passed to SQL_Builder for the insert, update, delete and select-by-RowID
        ''' commands, and to Get_RowID_By_UniqueIdentifier when Insert_ looks up a new row.
        ''' </summary>
        Public Const TableName_ As String = "SL_InvoiceReturnD"

#End Region

#Region "Define Fields"

        ''' <summary>
        ''' Column-name constants. They serve as Fields_ entries for the SQL builders and as column
        ''' keys when reading DataTable rows, so each must match the database column exactly.
        ''' </summary>
        Public Const RowID As String = "RowID"

        Public Const GN_Company_ID As String = "GN_Company_ID"

        ''' <summary>
        ''' Foreign key to the return header. Every insert path sets it, and
        ''' Update_SummurizeInHeader, Select_All and Get_Count_RowID filter on it.
        ''' </summary>
        Public Const SL_InvoiceReturnH_ID As String = "SL_InvoiceReturnH_ID"

        ''' <summary>
        ''' Self-reference column. Insert_2 stores NULL here for a top-level line (caller passes
        ''' -1), and for a component child row it stores the RowID of the parent line. Select_All,
        ''' Select_All_2, Delete_2 and the header sums all depend on this split.
        ''' </summary>
        Public Const SL_InvoiceReturnD_ID As String = "SL_InvoiceReturnD_ID"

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
        ''' Caller-supplied identifier written with each insert. Insert_ later uses it to look up
        ''' the RowID of the row it has just inserted, so each insert needs a fresh value.
        ''' </summary>
        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

#End Region
        ''' <summary>
        ''' Caller-owned connection and transaction shared by every write. Nothing in this class
        ''' commits, rolls back or closes them, so the caller decides whether the whole chain of
        ''' line, component, warehouse and header updates is kept.
        ''' </summary>
        Public Property Transaction As SqlTransaction
        Public Property Connection As SqlConnection

        ''' <summary>
        ''' Use this constructor before any write. The commands built in Insert_2, Update_2,
        ''' Delete_3 and Update_SummurizeInHeader take their Connection and Transaction from these
        ''' properties.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            Transaction = _Transaction
            Connection = _Connection
        End Sub

        ''' <summary>
        ''' Leaves Connection and Transaction as Nothing. That is enough for the Select_ and Get_
        ''' methods, which open their own connections, but not for the write methods.
        ''' </summary>
        Public Sub New()


        End Sub

#Region "SQL Command"

        ''' <summary>
        ''' Adds one return line and the rows that depend on it. The steps run in order: the line
        ''' itself through Insert_2; then a warehouse input line if the return header already has a
        ''' warehouse input document; then, for a good with type code 2, one zero-priced child row
        ''' per component. Returns True only when every step succeeds. A failure part-way leaves
        ''' earlier writes inside the caller's transaction for the caller to roll back.
        ''' </summary>
        Public Function Insert_(ByVal SL_InvoiceReturnH_ID_ As Long _
                                , ByVal CM_Good_ID_ As Long _
                                , ByVal CM_GoodTechnicalNoH_ID_ As Object _
                                , ByVal CM_MeasureUnit_ID_ As Long _
                                , ByVal SL_InvoiceReturnD_ID_ As Object _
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


            ' Result stays False unless the end of the Try block is reached. Every "Exit Try"
            ' below therefore returns False.
            Dim Result As Boolean = False


            Try

                ' Pass -1 for CM_GoodTechnicalNoH_ID_ or SL_InvoiceReturnD_ID_ to store NULL. A
                ' top-level line passes -1 as its parent so that it counts toward the header sums.
                If Insert_2(SL_InvoiceReturnH_ID_ _
                            , CM_Good_ID_ _
                            , CM_GoodTechnicalNoH_ID_ _
                            , CM_MeasureUnit_ID_ _
                            , SL_InvoiceReturnD_ID_ _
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
                            ) = False Then Exit Try

                '------------------
                Dim SL_InvoiceReturnD_ID As Long = General.Functions.Get_RowID_By_UniqueIdentifier(TableName_, UniqueIdentifierValue_)


                '-----------------
                Dim WH_InputDocH As New Warehouse.WH_InputDocH(Transaction, Connection)
                ' Looks up the warehouse input header tied to this return header, passing 10 and
                ' True as the lookup's fixed arguments. A result of -1 means no such document
                ' exists.
                Dim WH_InputDocH_ID As Long = WH_InputDocH.Get_RowID(10, SL_InvoiceReturnH_ID_, True)

                ' With no warehouse document, the line is saved without a warehouse counterpart
                ' and processing continues with the components.
                If WH_InputDocH_ID <> -1 Then

                    ' The warehouse line gets its own fresh identifier, separate from the one used
                    ' for the return line.
                    Dim UniqueIdentifierValue_WH_InputDoc As String = Functions.Get_UniqueIdentifier.ToString

                    Dim WH_InputDocD As New Warehouse.WH_InputDocD(Transaction, Connection)
                    ' Mirrors the return line into the warehouse document with the same good,
                    ' technical number, unit, quantity and unit price. It passes -1 as the fifth
                    ' argument, an empty description, and the new return line's RowID as the link
                    ' back to it.
                    If WH_InputDocD.Insert_(WH_InputDocH_ID _
                                            , CM_Good_ID_ _
                                            , CM_GoodTechnicalNoH_ID_ _
                                            , CM_MeasureUnit_ID_ _
                                            , -1 _
                                            , Quantity_ _
                                            , UnitPrice_ _
                                            , SL_InvoiceReturnD_ID _
                                            , "" _
                                            , UniqueIdentifierValue_WH_InputDoc _
                                            ) = False Then Exit Try

                End If

                '-----------------
                Dim CM_Good As New CommodityManagement.CM_Good
                ' Only goods with type code 2 are expanded into components. Any other code skips
                ' the loop, and the line is stored alone.
                If CM_Good.Get_CM_Fix_GoodType1_ID(CM_Good_ID_) = 2 Then

                    Dim CM_GoodComponents As New CommodityManagement.CM_GoodComponents

                    ' Reads the component list of the good. An empty table simply skips the loop.
                    Dim DT_Components As DataTable = CM_GoodComponents.Select_All(CM_Good_ID_, "")
                    For I = 0 To DT_Components.Rows.Count - 1

                        ' GetNumericValue falls back to -1 when a column value is missing, so a
                        ' component row with a NULL good or unit is still inserted, using -1.
                        Dim CM_Good_ID_Component As Long = Validating.GetNumericValue(DT_Components.Rows(I)("CM_Good_ID_Component"), Decimal.MinusOne)
                        Dim CM_MeasureUnit_ID_Component As Long = Validating.GetNumericValue(DT_Components.Rows(I)(CM_MeasureUnit_ID), Decimal.MinusOne)

                        ' Per-unit quantity of this component within the parent good.
                        Dim ComponentQuantity As Decimal = Validating.GetNumericValue(DT_Components.Rows(I)("ComponentQuantity"), Decimal.MinusOne)
                        Dim UniqueIdentifierValue_Component As String = Functions.Get_UniqueIdentifier.ToString

                        ' Component quantity scales with the returned quantity. For example, 3
                        ' units returned of a good that holds 2.5 of a component gives a child row
                        ' of 7.5.
                        Dim Quantity_Component As Decimal = (Quantity_ * ComponentQuantity)
                        ' Child rows carry the parent line's RowID, a NULL technical number, flags
                        ' 2 and 2, and zero percents, totals and unit price. Their TotalPrice and
                        ' PayableTot are therefore 0, and the parent link keeps them out of the
                        ' header sums.
                        If Insert_2(SL_InvoiceReturnH_ID_ _
                                    , CM_Good_ID_Component _
                                    , -1 _
                                    , CM_MeasureUnit_ID_Component _
                                    , SL_InvoiceReturnD_ID _
                                    , 2 _
                                    , 2 _
                                    , 0 _
                                    , 0 _
                                    , 0 _
                                    , 0 _
                                    , Quantity_Component _
                                    , 0 _
                                    , "" _
                                    , UniqueIdentifierValue_Component _
                                    ) = False Then Exit Try

                    Next

                End If


                '------------------
                Result = True
            Catch ex As SqlException

                ' A SqlException is recorded with the VB Err.Number joined to the ADO.NET
                ' ErrorCode by "/". The exception is not rethrown, so the caller sees only the
                ' False result.
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Insert_"

            Catch ex As Exception

                ' Any other exception is recorded from the VB Err object and also swallowed.
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Insert_"

            Finally

            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Inserts one row and then recomputes the header totals. Insert_ calls it for the line
        ''' itself and for each component row, so one Insert_ call can trigger several header
        ''' recalculations.
        ''' </summary>
        Private Function Insert_2(ByVal SL_InvoiceReturnH_ID_ As Long _
                                  , ByVal CM_Good_ID_ As Long _
                                  , ByVal CM_GoodTechnicalNoH_ID_ As Object _
                                  , ByVal CM_MeasureUnit_ID_ As Long _
                                  , ByVal SL_InvoiceReturnD_ID_ As Object _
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

            ' Returns False on any failure, with the details left in Err_.
            Dim Result As Boolean = False
            ' Created before the Try block so that Finally can always dispose it. It is replaced
            ' by the builder's command below, and Finally disposes whichever object it holds by
            ' then.
            Dim SQL_Command As New SqlCommand

            Try
                ' -1 is the sentinel for "no technical number" and is written as SQL NULL. The
                ' parameter is an Object so that it can hold DBNull.Value.
                If CM_GoodTechnicalNoH_ID_ = -1 Then
                    CM_GoodTechnicalNoH_ID_ = DBNull.Value
                End If

                ' -1 marks a top-level line. NULL in this column is what Select_All and
                ' Update_SummurizeInHeader filter on.
                If SL_InvoiceReturnD_ID_ = -1 Then
                    SL_InvoiceReturnD_ID_ = DBNull.Value
                End If

                ' Row totals are derived here rather than passed in. For example, 4 units at 250
                ' give a TotalPrice of 1000.
                Dim TotalPrice_ As Decimal = (Quantity_ * UnitPrice_)
                ' Continuing the example, a tax of 90 and a discount of 50 give a PayableTot of
                ' 1000 + 90 - 50 = 1040.
                Dim PayableTot_ As Decimal = (TotalPrice_ + TaxTot_) - DiscountTot_
                ' Every row is stamped with the company currently selected in PublicVariables, not
                ' one chosen by the caller.
                Dim GN_Company_ID_ As Integer = PublicVariables.CurrentCompanyInfo_.RowID

                ' Fields_ and Values_ are parallel arrays: the Nth column name receives the Nth
                ' value. Adding or reordering a column means changing both arrays together.
                Dim Fields_() As Object = { _
                                                        GN_Company_ID _
                                                        , SL_InvoiceReturnH_ID _
                                                        , SL_InvoiceReturnD_ID _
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

                Dim Values_() As Object = { _
                                                        GN_Company_ID_ _
                                                        , SL_InvoiceReturnH_ID_ _
                                                        , SL_InvoiceReturnD_ID_ _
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
                                                        , UniqueIdentifierValue_}

                ' SQL_Builder turns the column and value arrays into the INSERT command for this
                ' table.
                SQL_Command = SQL_Builder.Build_Insert_Command(TableName_, Fields_, Values_)

                With SQL_Command

                    ' Binding to the shared connection and transaction places the insert in the
                    ' caller's unit of work. The command fails to execute if these are Nothing.
                    .Connection = Connection
                    .Transaction = Transaction
                    ' Timeout in seconds.
                    .CommandTimeout = 300

                End With

                ' The header recalculation below runs after this statement, so the new row is
                ' already included in the sums.
                SQL_Command.ExecuteNonQuery()
                '--------------------

                If Update_SummurizeInHeader(SL_InvoiceReturnH_ID_) = False Then Exit Try

                ' Reached only when both the insert and the header recalculation succeed.
                Result = True

            Catch ex As SqlException

                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Insert_"

            Catch ex As Exception

                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Insert_"

            Finally
                SQL_Command.Dispose()

            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Replaces a line's values and rebuilds its components. Existing component child rows are
        ''' deleted first, the line is updated in place, and fresh components are then inserted from
        ''' the good's current component list using the new quantity. The warehouse input line
        ''' created by Insert_ is not touched here.
        ''' </summary>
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

            Dim Result As Boolean = False

            ' Clearing the old components first means the rebuilt set always matches the new good
            ' and quantity, even if the good changed from one with components to one without.
            Try

                '---------------------
                If Delete_2(RowID_) = False Then Exit Try

                ' The update keeps the line's RowID, so existing references to this line stay
                ' valid.
                If Update_2(RowID_ _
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
                            ) = False Then Exit Try

                '-----------------
                Dim CM_Good As New CommodityManagement.CM_Good
                ' The component check uses the new CM_Good_ID_, so the rebuilt components follow
                ' the good the line now holds.
                If CM_Good.Get_CM_Fix_GoodType1_ID(CM_Good_ID_) = 2 Then

                    ' The updated line's own RowID becomes the parent link of each new component
                    ' row.
                    Dim SL_InvoiceReturnD_ID As Long = RowID_
                    ' Header ID is read back from the stored row, since Update_ does not receive
                    ' it as a parameter.
                    Dim SL_InvoiceReturnH_ID As Long = Get_SL_InvoiceReturnH_ID(RowID_)

                    Dim CM_GoodComponents As New CommodityManagement.CM_GoodComponents

                    ' Same expansion as in Insert_. Component quantity is Quantity_ times the
                    ' per-unit ComponentQuantity.
                    Dim DT_Components As DataTable = CM_GoodComponents.Select_All(CM_Good_ID_, "")
                    For I = 0 To DT_Components.Rows.Count - 1

                        Dim CM_Good_ID_Component As Long = Validating.GetNumericValue(DT_Components.Rows(I)("CM_Good_ID_Component"), Decimal.MinusOne)
                        Dim CM_MeasureUnit_ID_Component As Long = Validating.GetNumericValue(DT_Components.Rows(I)(CM_MeasureUnit_ID), Decimal.MinusOne)

                        Dim ComponentQuantity As Decimal = Validating.GetNumericValue(DT_Components.Rows(I)("ComponentQuantity"), Decimal.MinusOne)
                        Dim UniqueIdentifierValue_Component As String = Functions.Get_UniqueIdentifier.ToString

                        Dim Quantity_Component As Decimal = (Quantity_ * ComponentQuantity)
                        ' Each component insert also recalculates the header, through Insert_2.
                        If Insert_2(SL_InvoiceReturnH_ID _
                                    , CM_Good_ID_Component _
                                    , -1 _
                                    , CM_MeasureUnit_ID_Component _
                                    , SL_InvoiceReturnD_ID _
                                    , 2 _
                                    , 2 _
                                    , 0 _
                                    , 0 _
                                    , 0 _
                                    , 0 _
                                    , Quantity_Component _
                                    , 0 _
                                    , "" _
                                    , UniqueIdentifierValue_Component _
                                    ) = False Then Exit Try


                    Next

                End If


                '------------------
                Result = True
            Catch ex As SqlException

                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Update_"

            Catch ex As Exception

                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Update_"

            Finally

            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Updates one row's good, unit, pricing and description by RowID, recomputes its totals,
        ''' and then refreshes the header sums. Company, header, parent link and unique identifier
        ''' are left unchanged.
        ''' </summary>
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

            Dim Result As Boolean = False
            Dim SQL_Command As New SqlCommand

            Try

                ' Same -1-to-NULL rule as in Insert_2. The parent link is not in the update list,
                ' so it needs no conversion here.
                If CM_GoodTechnicalNoH_ID_ = -1 Then
                    CM_GoodTechnicalNoH_ID_ = DBNull.Value
                End If

                ' Totals are recomputed from the new values, using the same formulas as Insert_2.
                ' For example, quantity 2 at 100, tax 18 and discount 10 give TotalPrice 200 and
                ' PayableTot 208.
                Dim TotalPrice_ As Decimal = (Quantity_ * UnitPrice_)
                Dim PayableTot_ As Decimal = (TotalPrice_ + TaxTot_) - DiscountTot_

                ' Parallel arrays again. Only these columns change, and the matching value must
                ' sit at the same index in Values_.
                Dim Fields_() As Object = { _
                                                        CM_Good_ID _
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

                Dim Values_() As Object = { _
                                                        CM_Good_ID_ _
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

                ' The builder is given a WHERE clause that references @RowID, and the parameter is
                ' supplied below. The update therefore affects only the row with that RowID, and
                ' none if the RowID does not exist.
                SQL_Command = SQL_Builder.Build_Update_Command(TableName_, Fields_, Values_, "(RowID = @RowID)")

                With SQL_Command

                    .Connection = Connection
                    .Transaction = Transaction
                    .CommandTimeout = 300

                    .Parameters.AddWithValue("@RowID", RowID_)

                End With

                SQL_Command.ExecuteNonQuery()

                '-------------------
                Dim SL_InvoiceReturnH_ID As Long = Get_SL_InvoiceReturnH_ID(RowID_)
                ' Exit Function here leaves Result False. The Finally block still disposes the
                ' command.
                If Update_SummurizeInHeader(SL_InvoiceReturnH_ID) = False Then Exit Function

                Result = True

            Catch ex As SqlException

                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Update_"

            Catch ex As Exception

                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Update_"

            Finally
                SQL_Command.Dispose()

            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Recomputes every stored total of one return header from its lines and its increase and
        ''' decrease rows, in a single SQL batch on the shared transaction. Each insert, update and
        ''' delete in this class calls it after changing a row, so the header always reflects the
        ''' current lines within the caller's transaction.
        ''' </summary>
        Public Function Update_SummurizeInHeader(ByVal SL_InvoiceReturnH_ID_ As Long) As Boolean

            Dim Result As Boolean = False

            Dim SQL_Command As New SqlCommand

            Try

                Dim SQL_Text As String = ""
                ' Money accumulators start at 0. The four header mode and percent variables have
                ' no initial value and stay NULL if the header row is missing.
                SQL_Text += "DECLARE @CountDetail AS INT = 0" + vbCrLf
                SQL_Text += "DECLARE @SumItemTot AS MONEY = 0" + vbCrLf
                SQL_Text += "DECLARE @SumDiscountItemTot AS MONEY = 0" + vbCrLf
                SQL_Text += "DECLARE @SumTaxItemTot AS MONEY = 0" + vbCrLf
                SQL_Text += "DECLARE @SumInvoiceIncreaseTot AS MONEY = 0" + vbCrLf
                SQL_Text += "DECLARE @SumInvoiceDecreaseTot AS MONEY = 0" + vbCrLf
                SQL_Text += "DECLARE @PayableTot AS MONEY = 0" + vbCrLf
                SQL_Text += "DECLARE @DiscountTot AS MONEY = 0" + vbCrLf
                SQL_Text += "DECLARE @TaxTot AS MONEY = 0" + vbCrLf
                SQL_Text += "DECLARE @SL_Fix_PercentOrPrice_ID_Discount_H AS TINYINT" + vbCrLf
                SQL_Text += "DECLARE @SL_Fix_PercentOrPrice_ID_Tax_H AS TINYINT" + vbCrLf
                SQL_Text += "DECLARE @DiscountPercent_H AS FLOAT" + vbCrLf
                SQL_Text += "DECLARE @TaxPercent_H AS FLOAT" + vbCrLf
                SQL_Text += vbCrLf
                ' Sums the line amounts and counts lines. ISNULL turns the NULL SUM of an empty
                ' set into 0, so a return with no lines gets zero totals and a CountDetail of 0.
                SQL_Text += "SELECT @SumItemTot = ISNULL(SUM(A.TotalPrice),0)" + vbCrLf
                SQL_Text += ",@SumDiscountItemTot = ISNULL(SUM(A.DiscountTot),0)" + vbCrLf
                SQL_Text += ",@SumTaxItemTot = ISNULL(SUM(A.TaxTot),0)" + vbCrLf
                SQL_Text += ",@CountDetail = COUNT(*)" + vbCrLf
                SQL_Text += "FROM dbo.SL_InvoiceReturnD A" + vbCrLf
                SQL_Text += "WHERE (A.SL_InvoiceReturnH_ID = @SL_InvoiceReturnH_ID)" + vbCrLf
                ' Only top-level lines count. Component child rows are excluded from both the sums
                ' and CountDetail.
                SQL_Text += "AND (A.SL_InvoiceReturnD_ID IS NULL)" + vbCrLf
                SQL_Text += vbCrLf
                ' A header with NULL discount or tax modes is treated as mode 2, and NULL percents
                ' as 0.
                SQL_Text += "SELECT @SL_Fix_PercentOrPrice_ID_Discount_H = ISNULL(A.SL_Fix_PercentOrPrice_ID_Discount,2)" + vbCrLf
                SQL_Text += ",@SL_Fix_PercentOrPrice_ID_Tax_H = ISNULL(A.SL_Fix_PercentOrPrice_ID_Tax,2)" + vbCrLf
                SQL_Text += ",@DiscountPercent_H = ISNULL(A.DiscountPercent,0)" + vbCrLf
                SQL_Text += ",@TaxPercent_H = ISNULL(A.TaxPercent,0)" + vbCrLf
                SQL_Text += "FROM SL_InvoiceReturnH A" + vbCrLf
                SQL_Text += "WHERE (A.RowID = @SL_InvoiceReturnH_ID)" + vbCrLf
                SQL_Text += vbCrLf
                ' Header-level discount is recomputed from its percent only when the discount mode
                ' is 1. Any other mode keeps the DiscountTot amount already stored on the header.
                SQL_Text += "IF @SL_Fix_PercentOrPrice_ID_Discount_H = 1" + vbCrLf
                SQL_Text += "BEGIN" + vbCrLf
                ' A non-positive item total forces the percent-based discount to 0.
                SQL_Text += vbTab + "IF @SumItemTot > 0" + vbCrLf
                SQL_Text += vbTab + "BEGIN" + vbCrLf
                SQL_Text += vbTab + vbTab + "UPDATE SL_InvoiceReturnH" + vbCrLf
                ' For example, with 10 percent and a SumItemTot of 1000, DiscountTot becomes 100.
                SQL_Text += vbTab + vbTab + "SET DiscountTot = ((@DiscountPercent_H * @SumItemTot) / 100)" + vbCrLf
                SQL_Text += vbTab + vbTab + "WHERE (RowID = @SL_InvoiceReturnH_ID)" + vbCrLf
                SQL_Text += vbTab + "END" + vbCrLf
                SQL_Text += vbTab + "ELSE" + vbCrLf
                SQL_Text += vbTab + "BEGIN" + vbCrLf
                SQL_Text += vbTab + vbTab + "UPDATE SL_InvoiceReturnH" + vbCrLf
                SQL_Text += vbTab + vbTab + "SET DiscountTot = 0" + vbCrLf
                SQL_Text += vbTab + vbTab + "WHERE (RowID = @SL_InvoiceReturnH_ID)" + vbCrLf
                SQL_Text += vbTab + "END" + vbCrLf
                SQL_Text += "END" + vbCrLf
                SQL_Text += vbCrLf
                ' The same rule applies to the header tax: it is recomputed only in mode 1,
                ' otherwise the stored TaxTot is kept.
                SQL_Text += "IF @SL_Fix_PercentOrPrice_ID_Tax_H = 1" + vbCrLf
                SQL_Text += "BEGIN" + vbCrLf
                SQL_Text += vbTab + "IF @SumItemTot > 0" + vbCrLf
                SQL_Text += vbTab + "BEGIN" + vbCrLf
                SQL_Text += vbTab + vbTab + "UPDATE SL_InvoiceReturnH" + vbCrLf
                SQL_Text += vbTab + vbTab + "SET TaxTot = ((@TaxPercent_H * @SumItemTot) / 100)" + vbCrLf
                SQL_Text += vbTab + vbTab + "WHERE (RowID = @SL_InvoiceReturnH_ID)" + vbCrLf
                SQL_Text += vbTab + "END" + vbCrLf
                SQL_Text += vbTab + "ELSE" + vbCrLf
                SQL_Text += vbTab + "BEGIN" + vbCrLf
                SQL_Text += vbTab + vbTab + "UPDATE SL_InvoiceReturnH" + vbCrLf
                SQL_Text += vbTab + vbTab + "SET TaxTot = 0" + vbCrLf
                SQL_Text += vbTab + vbTab + "WHERE (RowID = @SL_InvoiceReturnH_ID)" + vbCrLf
                SQL_Text += vbTab + "END" + vbCrLf
                SQL_Text += "END" + vbCrLf
                SQL_Text += vbCrLf
                ' The header discount and tax are read back after the updates above, so they hold
                ' either the recomputed or the kept value.
                SQL_Text += "SELECT @DiscountTot = A.DiscountTot" + vbCrLf
                SQL_Text += ",@TaxTot = A.TaxTot" + vbCrLf
                SQL_Text += "FROM SL_InvoiceReturnH A" + vbCrLf
                SQL_Text += "WHERE (RowID = @SL_InvoiceReturnH_ID)" + vbCrLf
                SQL_Text += vbCrLf
                ' Increase rows in mode 1 are re-derived from their own percent of the current
                ' SumItemTot. Rows in other modes keep their stored amount.
                SQL_Text += "UPDATE SL_InvoiceReturnIncrease" + vbCrLf
                SQL_Text += "SET IncreaseTot = ((IncreasePercent * @SumItemTot) / 100)" + vbCrLf
                SQL_Text += "WHERE (SL_InvoiceReturnH_ID = @SL_InvoiceReturnH_ID)" + vbCrLf
                SQL_Text += "AND (SL_Fix_PercentOrPrice_ID = 1)" + vbCrLf
                SQL_Text += vbCrLf
                ' Decrease rows follow the same rule as increase rows.
                SQL_Text += "UPDATE SL_InvoiceReturnDecrease" + vbCrLf
                SQL_Text += "SET DecreaseTot = ((DecreasePercent * @SumItemTot) / 100)" + vbCrLf
                SQL_Text += "WHERE (SL_InvoiceReturnH_ID = @SL_InvoiceReturnH_ID)" + vbCrLf
                SQL_Text += "AND (SL_Fix_PercentOrPrice_ID = 1)" + vbCrLf
                SQL_Text += vbCrLf
                ' Summing happens after the re-derivation above, so the header gets current
                ' values. With no rows, ISNULL gives 0.
                SQL_Text += "SELECT @SumInvoiceIncreaseTot = ISNULL(SUM(A.IncreaseTot),0)" + vbCrLf
                SQL_Text += "FROM SL_InvoiceReturnIncrease A" + vbCrLf
                SQL_Text += "WHERE (A.SL_InvoiceReturnH_ID = @SL_InvoiceReturnH_ID)" + vbCrLf
                SQL_Text += vbCrLf
                SQL_Text += "SELECT @SumInvoiceDecreaseTot = ISNULL(SUM(A.DecreaseTot),0)" + vbCrLf
                SQL_Text += "FROM SL_InvoiceReturnDecrease A" + vbCrLf
                SQL_Text += "WHERE (A.SL_InvoiceReturnH_ID = @SL_InvoiceReturnH_ID)" + vbCrLf
                SQL_Text += vbCrLf
                ' Worked example: SumItemTot 1000, item tax 90, item discount 50, increases 20, no
                ' decreases, header tax 0 and header discount 100. PayableTot = (1000 + 90 + 20 +
                ' 0) - (50 + 0 + 100) = 960.
                SQL_Text += "SET @PayableTot = ((@SumItemTot + @SumTaxItemTot + @SumInvoiceIncreaseTot + @TaxTot) - (@SumDiscountItemTot + @SumInvoiceDecreaseTot + @DiscountTot) )" + vbCrLf
                SQL_Text += vbCrLf
                ' Writes all computed totals back to the header in one update. SumItemTot and the
                ' other sums replace earlier values rather than adding to them.
                SQL_Text += "UPDATE dbo.SL_InvoiceReturnH" + vbCrLf
                SQL_Text += "SET SumItemTot = @SumItemTot" + vbCrLf
                SQL_Text += ",SumDiscountItemTot = @SumDiscountItemTot" + vbCrLf
                SQL_Text += ",SumTaxItemTot = @SumTaxItemTot" + vbCrLf
                SQL_Text += ",SumInvoiceIncreaseTot = @SumInvoiceIncreaseTot" + vbCrLf
                SQL_Text += ",SumInvoiceDecreaseTot = @SumInvoiceDecreaseTot" + vbCrLf
                SQL_Text += ",PayableTot = @PayableTot" + vbCrLf
                SQL_Text += ",CountDetail = @CountDetail" + vbCrLf
                SQL_Text += "WHERE (RowID = @SL_InvoiceReturnH_ID)" + vbCrLf

                With SQL_Command

                    .Connection = Connection
                    .Transaction = Transaction
                    .CommandTimeout = 300

                    .CommandText = SQL_Text

                    ' The header ID is the only parameter. The batch text is otherwise fixed.
                    .Parameters.AddWithValue("@SL_InvoiceReturnH_ID", SL_InvoiceReturnH_ID_)

                End With

                ' Runs as one batch on the shared transaction, so these header writes are kept or
                ' rolled back together with the line change that triggered them.
                SQL_Command.ExecuteNonQuery()

                '------------
                Result = True

            Catch ex As SqlException

                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Update_SummurizeInHeader"

            Catch ex As Exception

                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Update_SummurizeInHeader"

            Finally


            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Deletes a line together with its component child rows, removing the children first. Each
        ''' removal recalculates the header through Delete_3.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Long) As Boolean

            Dim Result As Boolean = False

            Try

                ' Removes the component rows whose parent link equals RowID_. A line with no
                ' components passes straight through.
                If Delete_2(RowID_) = False Then Exit Try

                ' Removes the line itself.
                If Delete_3(RowID_) = False Then Exit Try

                Result = True

            Catch ex As SqlException

                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Delete_"

            Catch ex As Exception

                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Delete_"

            Finally

            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Deletes every component row whose parent link is the given line ID, one at a time
        ''' through Delete_3. Returns True when there are none.
        ''' </summary>
        Private Function Delete_2(ByVal SL_InvoiceReturnD_ID_ As Long) As Boolean

            Dim Result As Boolean = False

            Try

                '---------------
                Dim DT As DataTable = Select_All_2(SL_InvoiceReturnD_ID_, "")
                ' Select_All_2 lists the rows through its own connection with READ UNCOMMITTED, so
                ' it also sees children inserted earlier in the caller's still-open transaction.
                For I = 0 To DT.Rows.Count - 1

                    ' A missing RowID falls back to -1, which matches no row in the delete.
                    Dim RowID_ As Long = Validating.GetNumericValue(DT.Rows(I)(RowID), Decimal.MinusOne)
                    If Delete_3(RowID_) = False Then Exit Try

                Next

                Result = True

            Catch ex As SqlException

                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Delete_2"

            Catch ex As Exception

                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Delete_2"

            Finally

            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Deletes one row by RowID and then refreshes its header. The header ID is read before the
        ''' DELETE runs, because afterwards the lookup would find no row and return -1.
        ''' </summary>
        Private Function Delete_3(ByVal RowID_ As Long) As Boolean

            Dim Result As Boolean = False
            Dim SQL_Command As New SqlCommand

            Try

                ' Key for the delete: the row is matched on RowID only, so component children are
                ' not removed by this statement.
                Dim Fields_() As Object = {RowID}
                Dim Values_() As Object = {RowID_}

                ' The builder produces the DELETE command for this table from the key arrays.
                SQL_Command = SQL_Builder.Build_Delete_Command(TableName_, Fields_, Values_)

                ' The delete runs on the shared connection and transaction, like every other write
                ' here.
                With SQL_Command

                    .Connection = Connection
                    .Transaction = Transaction
                    .CommandTimeout = 300

                End With


                '---------------
                Dim SL_InvoiceReturnH_ID As Long = Get_SL_InvoiceReturnH_ID(RowID_)

                '---------------
                SQL_Command.ExecuteNonQuery()

                '---------------
                If Update_SummurizeInHeader(SL_InvoiceReturnH_ID) = False Then Exit Try

                '--------------
                Result = True

            Catch ex As SqlException

                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Delete_3"

            Catch ex As Exception

                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Delete_3"

            Finally
                SQL_Command.Dispose()

            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Deletes all top-level lines of a return header through Delete_, so each line's
        ''' components go with it. The header row itself is not deleted here.
        ''' </summary>
        Public Function Delete_4(ByVal SL_InvoiceReturnH_ID_ As Long) As Boolean

            Dim Result As Boolean = False

            Try

                '----------------
                Dim DT As DataTable = Select_All(SL_InvoiceReturnH_ID_, "")
                ' Select_All returns only top-level lines. Component rows are reached through
                ' Delete_ rather than deleted directly.
                For I = 0 To DT.Rows.Count - 1

                    Dim RowID_ As Long = Validating.GetNumericValue(DT.Rows(I)(RowID), Decimal.MinusOne)
                    ' Stops at the first failed line and returns False. Lines deleted before it
                    ' stay deleted within the caller's transaction.
                    If Delete_(RowID_) = False Then Exit Try

                Next

                Result = True

            Catch ex As SqlException

                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Delete_4"

            Catch ex As Exception

                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Delete_4"

            Finally

            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Returns the raw SL_InvoiceReturnD row with the given RowID as a DataTable, with no extra
        ''' columns. An unknown RowID gives an empty table rather than an error.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable

            Dim Adapter As New SqlDataAdapter
            Dim DS As New DataSet

            ' Uses its own connection, not the shared transaction, so the read does not join the
            ' caller's unit of work.
            Dim Cn As New SqlConnection(PublicVariables.CnString)
            Dim SQL_Command As New SqlCommand

            Try

                Cn.Open()

                ' SQL_Builder produces the SELECT command with the RowID filter, and the parameter
                ' is supplied below.
                SQL_Command = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")

                With SQL_Command

                    .Connection = Cn
                    .CommandTimeout = 2000

                    .Parameters.AddWithValue("@RowID", RowID_)

                End With

                Adapter.SelectCommand = SQL_Command

                Adapter.Fill(DS)

            Catch ex As SqlException

                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
                ' Unlike the write methods, the read methods record the error and then rethrow it
                ' to the caller.
                Throw

            Catch ex As Exception

                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
                Throw

            Finally
                SQL_Command.Dispose()
                Adapter.Dispose()

                If Cn.State = ConnectionState.Open Then Cn.Close()

            End Try

            ' Fill on a single SELECT creates exactly one table, so Tables(0) holds the result.
            Return DS.Tables(0)

        End Function

        ''' <summary>
        ''' Lists the top-level lines of one return header for display, adding the barcode from the
        ''' company's default coding system, the good and unit names, the technical number, and a
        ''' count of each line's component rows.
        ''' </summary>
        Public Function Select_All(ByVal SL_InvoiceReturnH_ID_ As Long _
                                   , ByVal Where_ As String _
                                   ) As DataTable

            Dim Adapter As New SqlDataAdapter
            Dim DS As New DataSet

            Dim Cn As New SqlConnection(PublicVariables.CnString)
            Dim SQL_Command As New SqlCommand

            Try

                Dim SQL_Select As String = ""
                ' Picks the current company's default coding system first, so that the barcode
                ' join below returns codes from that system only.
                SQL_Select += "DECLARE @CM_CodingSystems_ID AS INT" + vbCrLf
                SQL_Select += "SELECT @CM_CodingSystems_ID = CS.RowID" + vbCrLf
                SQL_Select += "FROM CM_CodingSystems CS" + vbCrLf
                SQL_Select += "WHERE (CS.IsDefault = 1)" + vbCrLf
                SQL_Select += "AND (CS.GN_Company_ID = @GN_Company_ID)" + vbCrLf
                SQL_Select += vbCrLf

                Dim SelectExp_ As String = ""
                SelectExp_ += "SELECT A.*" + vbCrLf
                SelectExp_ += ",GC.Barcode" + vbCrLf
                SelectExp_ += ",G.RowName AS CM_Good_ID_N" + vbCrLf
                SelectExp_ += ",MU.RowName AS CM_MeasureUnit_ID_N" + vbCrLf
                SelectExp_ += ",GTNH.TechnicalNo" + vbCrLf
                ' Count_DocD is the number of component child rows that point at this line. It is
                ' 0 for a line without components.
                SelectExp_ += ",(SELECT COUNT(*) FROM SL_InvoiceReturnD DD WHERE (DD.SL_InvoiceReturnD_ID = A.RowID)) AS Count_DocD" + vbCrLf
                SelectExp_ += "FROM SL_InvoiceReturnD A " + vbCrLf
                SelectExp_ += "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" + vbCrLf
                ' LEFT JOINs keep a line visible even when its good, barcode, unit or technical
                ' number is missing. The joined columns then come back NULL.
                SelectExp_ += "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" + vbCrLf
                SelectExp_ += "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" + vbCrLf
                SelectExp_ += "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" + vbCrLf
                SelectExp_ += "WHERE (A.SL_InvoiceReturnH_ID = @SL_InvoiceReturnH_ID)" + vbCrLf
                ' Excludes component child rows. Select_All_2 is the method that returns them.
                SelectExp_ += "AND (A.SL_InvoiceReturnD_ID IS NULL)" + vbCrLf
                SelectExp_ += vbCrLf

                Dim SQL_Text As String = ""
                ' Dirty reads let this listing see rows written in another connection's
                ' uncommitted transaction, such as lines just saved through the shared
                ' transaction.
                SQL_Text += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " + vbCrLf
                SQL_Text += SQL_Select + vbCrLf
                SQL_Text += "SELECT * FROM " + vbCrLf
                ' Wrapping the query as the derived table Q lets Where_ filter on the computed
                ' columns, such as CM_Good_ID_N, Barcode or Count_DocD.
                SQL_Text += "(" & SelectExp_ & ")Q" + vbCrLf
                ' WHERE (1=1) lets Where_ be appended unchanged. It must be empty or a complete
                ' SQL condition that starts with AND, because it is inserted into the statement as
                ' raw text.
                SQL_Text += "WHERE (1=1) " + vbCrLf
                SQL_Text += Where_ + vbCrLf
                SQL_Text += vbCrLf


                Cn.Open()

                With SQL_Command

                    .Connection = Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SQL_Text


                    ' Two parameters: the header whose lines are listed, and the current company
                    ' for the coding-system lookup.
                    .Parameters.AddWithValue("@SL_InvoiceReturnH_ID", SL_InvoiceReturnH_ID_)
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)

                End With

                Adapter.SelectCommand = SQL_Command

                Adapter.Fill(DS)

            Catch ex As SqlException

                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Select_All"
                Throw

            Catch ex As Exception

                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Select_All"
                Throw

            Finally
                SQL_Command.Dispose()
                Adapter.Dispose()

                If Cn.State = ConnectionState.Open Then Cn.Close()

            End Try

            Return DS.Tables(0)

        End Function

        ''' <summary>
        ''' Same listing and extra columns as Select_All, but it returns the component child rows of
        ''' one line instead of the top-level lines of a header. Delete_2 uses it to find the
        ''' children to remove.
        ''' </summary>
        Public Function Select_All_2(ByVal SL_InvoiceReturnD_ID_ As Long _
                                     , ByVal Where_ As String _
                                     ) As DataTable

            Dim Adapter As New SqlDataAdapter
            Dim DS As New DataSet

            Dim Cn As New SqlConnection(PublicVariables.CnString)
            Dim SQL_Command As New SqlCommand

            Try

                Dim SQL_Select As String = ""
                SQL_Select += "DECLARE @CM_CodingSystems_ID AS INT" + vbCrLf
                SQL_Select += "SELECT @CM_CodingSystems_ID = CS.RowID" + vbCrLf
                SQL_Select += "FROM CM_CodingSystems CS" + vbCrLf
                SQL_Select += "WHERE (CS.IsDefault = 1)" + vbCrLf
                SQL_Select += "AND (CS.GN_Company_ID = @GN_Company_ID)" + vbCrLf
                SQL_Select += vbCrLf

                Dim SelectExp_ As String = ""
                SelectExp_ += "SELECT A.*" + vbCrLf
                SelectExp_ += ",GC.Barcode" + vbCrLf
                SelectExp_ += ",G.RowName AS CM_Good_ID_N" + vbCrLf
                SelectExp_ += ",MU.RowName AS CM_MeasureUnit_ID_N" + vbCrLf
                SelectExp_ += ",GTNH.TechnicalNo" + vbCrLf
                SelectExp_ += ",(SELECT COUNT(*) FROM SL_InvoiceReturnD DD WHERE (DD.SL_InvoiceReturnD_ID = A.RowID)) AS Count_DocD" + vbCrLf
                SelectExp_ += "FROM SL_InvoiceReturnD A " + vbCrLf
                SelectExp_ += "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" + vbCrLf
                SelectExp_ += "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" + vbCrLf
                SelectExp_ += "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" + vbCrLf
                SelectExp_ += "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" + vbCrLf
                ' Filters on the parent link, so only rows created as components of the given line
                ' are returned.
                SelectExp_ += "WHERE (A.SL_InvoiceReturnD_ID = @SL_InvoiceReturnD_ID)" + vbCrLf
                SelectExp_ += vbCrLf

                Dim SQL_Text As String = ""
                SQL_Text += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " + vbCrLf
                SQL_Text += SQL_Select + vbCrLf
                SQL_Text += "SELECT * FROM " + vbCrLf
                SQL_Text += "(" & SelectExp_ & ")Q" + vbCrLf
                SQL_Text += "WHERE (1=1) " + vbCrLf
                SQL_Text += Where_ + vbCrLf
                SQL_Text += vbCrLf


                Cn.Open()

                With SQL_Command

                    .Connection = Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SQL_Text


                    .Parameters.AddWithValue("@SL_InvoiceReturnD_ID", SL_InvoiceReturnD_ID_)
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)

                End With

                Adapter.SelectCommand = SQL_Command

                Adapter.Fill(DS)

            Catch ex As SqlException

                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Select_All_2"
                Throw

            Catch ex As Exception

                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Select_All_2"
                Throw

            Finally
                SQL_Command.Dispose()
                Adapter.Dispose()

                If Cn.State = ConnectionState.Open Then Cn.Close()

            End Try

            Return DS.Tables(0)

        End Function

        ''' <summary>
        ''' Returns the header ID stored on the given line, or -1 when the row does not exist or the
        ''' query fails. Failures are recorded in Err_ but not rethrown.
        ''' </summary>
        Public Function Get_SL_InvoiceReturnH_ID(ByVal RowID_ As Long) As Long

            Dim Result As Long = -1
            Dim Cn As New SqlConnection(PublicVariables.CnString)
            Dim SQL_Command As New SqlCommand

            Try

                Dim SQL_Text As String = ""

                ' Reads through a separate connection with dirty reads, so it can see a line
                ' inserted or updated in the caller's open transaction. Update_, Update_2 and
                ' Delete_3 depend on this.
                SQL_Text += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " + vbCrLf
                SQL_Text += "SELECT SL_InvoiceReturnH_ID " + vbCrLf
                SQL_Text += "FROM SL_InvoiceReturnD A" + vbCrLf
                SQL_Text += "WHERE (A.RowID = @RowID)" + vbCrLf
                SQL_Text += vbCrLf

                Cn.Open()

                With SQL_Command

                    .Connection = Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SQL_Text


                    .Parameters.AddWithValue("@RowID", RowID_)

                End With

                ' ExecuteScalar returns Nothing when no row matches, and GetNumericValue then
                ' yields -1.
                Result = Validating.GetNumericValue(SQL_Command.ExecuteScalar, -1)

            Catch ex As SqlException

                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Get_SL_InvoiceReturnH_ID"

            Catch ex As Exception

                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Get_SL_InvoiceReturnH_ID"

            Finally
                ' The connection is closed below, but the command is only released, not disposed.
                SQL_Command = Nothing

                If Cn.State = ConnectionState.Open Then Cn.Close()

            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Returns the good ID stored on the given line, or -1 when the row is missing or the query
        ''' fails, using the same dirty-read single-value lookup as Get_SL_InvoiceReturnH_ID.
        ''' </summary>
        Public Function Get_CM_Good_ID(ByVal RowID_ As Long) As Long

            Dim Result As Long = -1
            Dim Cn As New SqlConnection(PublicVariables.CnString)
            Dim SQL_Command As New SqlCommand

            Try

                Dim SQL_Text As String = ""

                SQL_Text += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " + vbCrLf
                SQL_Text += "SELECT CM_Good_ID " + vbCrLf
                SQL_Text += "FROM SL_InvoiceReturnD A" + vbCrLf
                SQL_Text += "WHERE (A.RowID = @RowID)" + vbCrLf
                SQL_Text += vbCrLf

                Cn.Open()

                With SQL_Command

                    .Connection = Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SQL_Text


                    .Parameters.AddWithValue("@RowID", RowID_)

                End With

                Result = Validating.GetNumericValue(SQL_Command.ExecuteScalar, -1)

            Catch ex As SqlException

                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Get_CM_Good_ID"

            Catch ex As Exception

                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Get_CM_Good_ID"

            Finally
                SQL_Command = Nothing

                If Cn.State = ConnectionState.Open Then Cn.Close()

            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Counts every detail row of a header, component child rows included. It can therefore
        ''' exceed the CountDetail value stored by Update_SummurizeInHeader, which counts top-level
        ''' lines only. Returns -1 on error.
        ''' </summary>
        Public Function Get_Count_RowID(ByVal SL_InvoiceReturnH_ID_ As Long) As Long

            Dim Result As Long = -1
            Dim Cn As New SqlConnection(PublicVariables.CnString)
            Dim SQL_Command As New SqlCommand

            Try

                Dim SQL_Text As String = ""

                SQL_Text += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " + vbCrLf
                SQL_Text += "SELECT COUNT(A.RowID) " + vbCrLf
                SQL_Text += "FROM SL_InvoiceReturnD A" + vbCrLf
                ' No filter on the parent link, so a line with three components counts as four
                ' rows.
                SQL_Text += "WHERE (A.SL_InvoiceReturnH_ID = @SL_InvoiceReturnH_ID)" + vbCrLf
                SQL_Text += vbCrLf

                Cn.Open()

                With SQL_Command

                    ' No CommandTimeout is set, so ADO.NET's default of 30 seconds applies.
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = SQL_Text

                    .Parameters.AddWithValue("@SL_InvoiceReturnH_ID", SL_InvoiceReturnH_ID_)

                End With

                Result = Validating.GetNumericValue(SQL_Command.ExecuteScalar, -1)

            Catch ex As SqlException

                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Get_Count_RowID"

            Catch ex As Exception

                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Get_Count_RowID"

            Finally
                SQL_Command = Nothing

                If Cn.State = ConnectionState.Open Then Cn.Close()

            End Try

            Return Result

        End Function

#End Region

    End Class

End Namespace
