' Records the lines of a purchase-return invoice and keeps the invoice header's totals in step
' with them. Public Insert_, Update_ and Delete_ work on a main line and its component lines. The
' single-row workers Insert_2, Update_2 and Delete_3 each end by calling Update_SummurizeInHeader,
' which recomputes the header in one SQL batch. All writes share the Transaction_ and Connection_
' given to the constructor or set through the properties, so the caller opens, commits or rolls
' back that transaction. The select and lookup methods open their own connection from
' PublicVariables.CnString, and most read uncommitted data so they can see rows the open
' transaction has written.
Imports ERP_DatabaseLayer.CommodityManagement
Imports WelmeviaLibrary.WelmeviaSQL
Imports System.Data.SqlClient
Imports ERP_DatabaseLayer.General
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_DatabaseLayer.Warehouse
Imports ERP_Common

Namespace Purchase
    ''' <summary>
    ''' Data access for purchase-return invoice lines. A row with a NULL PR_InvoiceReturnD_ID is a
    ''' main line; a row with a value is a component line belonging to that main line. Methods
    ''' return False, or -1 for ids, and record the failure in Err_ instead of throwing.
    ''' </summary>
    Public Class PR_InvoiceReturnD
        ''' <summary>
        ''' Prefixed to the method name in Err_.ErrRutine, so a recorded error names both the class
        ''' and the routine that failed.
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.PR_InvoiceReturnD."
        ''' <summary>
        ''' Public so queries can write PR_InvoiceReturnD.TableName_, and passed to the
        ''' Build_*_Command helpers as the target table. Renaming the table means changing only this
        ''' value, apart from the header and increase/decrease tables, whose names are written out
        ''' in the SQL below.
        ''' </summary>
        Public Const TableName_ As String = "PR_InvoiceReturnD"
        'Primary Key
        Public Const RowID As String = "RowID"
        'Fields
        Public Const GN_Company_ID As String = "GN_Company_ID"
        ''' <summary>
        ''' Each field constant is used both as a column name and, with "@" in front, as a SQL
        ''' parameter name. Renaming a constant therefore changes the column and the parameter
        ''' together, and the two must still match the database.
        ''' </summary>
        Public Const PR_InvoiceReturnH_ID As String = "PR_InvoiceReturnH_ID"
        ''' <summary>
        ''' Self-reference to another row of the same table. Insert_2 maps -1 to NULL for this
        ''' column, and Update_2 leaves it out, so an update cannot move a line under a different
        ''' parent.
        ''' </summary>
        Public Const PR_InvoiceReturnD_ID As String = "PR_InvoiceReturnD_ID"
        Public Const CM_Good_ID As String = "CM_Good_ID"
        Public Const CM_GoodTechnicalNoH_ID As String = "CM_GoodTechnicalNoH_ID"
        Public Const CM_MeasureUnit_ID As String = "CM_MeasureUnit_ID"
        ''' <summary>
        ''' Stored per line exactly as passed. Component lines are always written with 2 for both
        ''' kinds. Only the header's kind columns, read in Update_SummurizeInHeader, decide whether
        ''' an amount is recalculated from a percent.
        ''' </summary>
        Public Const PR_Fix_PercentOrPrice_ID_Discount As String = "PR_Fix_PercentOrPrice_ID_Discount"
        Public Const PR_Fix_PercentOrPrice_ID_Tax As String = "PR_Fix_PercentOrPrice_ID_Tax"
        ''' <summary>
        ''' The line's percent and amount columns are stored independently. This class never derives
        ''' DiscountTot or TaxTot from DiscountPercent or TaxPercent for a line, so the caller must
        ''' pass amounts that agree with the percents.
        ''' </summary>
        Public Const DiscountPercent As String = "DiscountPercent"
        Public Const DiscountTot As String = "DiscountTot"
        Public Const TaxPercent As String = "TaxPercent"
        Public Const TaxTot As String = "TaxTot"
        Public Const Quantity As String = "Quantity"
        Public Const UnitPrice As String = "UnitPrice"
        ''' <summary>
        ''' TotalPrice and PayableTot are never parameters. Insert_2 and Update_2 compute them from
        ''' quantity, unit price, tax and discount, so every write path produces them the same way.
        ''' </summary>
        Public Const TotalPrice As String = "TotalPrice"
        Public Const PayableTot As String = "PayableTot"
        Public Const RowDesc As String = "RowDesc"
        ''' <summary>
        ''' Insert_ uses this value to find the RowID of the row it just inserted. Each row needs
        ''' its own value, which is why component and warehouse lines generate fresh ones instead of
        ''' reusing the caller's.
        ''' </summary>
        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"
        'Private Variables
        Private Transaction_ As SqlTransaction
        ''' <summary>
        ''' Shared by every write in the class. Both must be set before Insert_, Update_ or any
        ''' Delete method runs, because each SqlCommand takes this connection and transaction.
        ''' </summary>
        Private Connection_ As SqlConnection
        'Property
        Public Property Transaction() As SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal value As SqlTransaction)
                Transaction_ = value
            End Set
        End Property
        ''' <summary>
        ''' Both properties read and write the same fields the constructor fills. Setting them
        ''' between calls makes later writes join a different transaction; rows already written stay
        ''' in the earlier one.
        ''' </summary>
        Public Property Connection() As SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal value As SqlConnection)
                Connection_ = value
            End Set
        End Property
        'New
        Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            ' ADO.NET requires that a command on a connection with an open local transaction
            ' carries that transaction. The transaction passed here must therefore belong to the
            ' connection passed with it.
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub
        ''' <summary>
        ''' Enough for the Select_* and Get_* methods, which build their own connections. Write
        ''' methods need Transaction and Connection set first, because their commands use those
        ''' fields directly.
        ''' </summary>
        Public Sub New()

        End Sub
        'Functions
        Public Function Insert_( _
                ByVal PR_InvoiceReturnH_ID_ As Long _
                , ByVal CM_Good_ID_ As Long _
                , ByVal CM_GoodTechnicalNoH_ID_ As Object _
                , ByVal CM_MeasureUnit_ID_ As Long _
                , ByVal PR_InvoiceReturnD_ID_ As Object _
                , ByVal PR_Fix_PercentOrPrice_ID_Discount_ As Integer _
                , ByVal PR_Fix_PercentOrPrice_ID_Tax_ As Integer _
                , ByVal DiscountPercent_ As Decimal _
                , ByVal DiscountTot_ As Decimal _
                , ByVal TaxPercent_ As Decimal _
                , ByVal TaxTot_ As Decimal _
                , ByVal Quantity_ As Decimal _
                , ByVal UnitPrice_ As Decimal _
                , ByVal RowDesc_ As String _
                , ByVal UniqueIdentifierValue_ As String _
                ) As Boolean

            ' The main line is written first because the warehouse line and the component lines
            ' both need its RowID. The component lines also need it as their parent id.
            Insert_ = False
            Try
                'Insert Table PR_InvoiceReturnD 
                If Insert_2( _
                    PR_InvoiceReturnH_ID_ _
                    , CM_Good_ID_ _
                    , CM_GoodTechnicalNoH_ID_ _
                    , CM_MeasureUnit_ID_ _
                    , PR_InvoiceReturnD_ID_ _
                    , PR_Fix_PercentOrPrice_ID_Discount_ _
                    , PR_Fix_PercentOrPrice_ID_Tax_ _
                    , DiscountPercent_ _
                    , DiscountTot_ _
                    , TaxPercent_ _
                    , TaxTot_ _
                    , Quantity_ _
                    , UnitPrice_ _
                    , RowDesc_ _
                    , UniqueIdentifierValue_ _
                    ) = False Then Exit Try

                '1-Set PR_InvoiceReturnD_ID_Decrease
                Dim PR_InvoiceReturnD_ID_Decrease As Long = Get_RowID_By_UniqueIdentifier(TableName_, UniqueIdentifierValue_)
                '2-WH_OutputDocH_ID_
                Dim m_WH_OutputDocH As New WH_OutputDocH(Transaction_, Connection_)
                ' -1 means there is no matching warehouse output document. The warehouse line is
                ' then skipped and the return line stands alone.
                Dim WH_OutputDocH_ID_ As Long = m_WH_OutputDocH.Get_RowID(2, PR_InvoiceReturnH_ID_, True)
                If WH_OutputDocH_ID_ <> -1 _
                Then
                    ' The warehouse line needs its own unique value, apart from the one the return
                    ' line used.
                    Dim UniqueIdentifierValue__Decrease As String = Get_UniqueIdentifier().ToString
                    ' The warehouse line receives the same good, technical number, unit, quantity
                    ' and unit price as the return line, plus the new return line's RowID found
                    ' above. The main line's discount and tax amounts are not passed on.
                    Dim m_WH_OutputDocD As New WH_OutputDocD(Transaction_, Connection_)
                    If m_WH_OutputDocD.Insert_( _
                            WH_OutputDocH_ID_ _
                            , CM_Good_ID_ _
                            , CM_GoodTechnicalNoH_ID_ _
                            , CM_MeasureUnit_ID_ _
                            , -1 _
                            , -1 _
                            , Quantity_ _
                            , UnitPrice_ _
                            , PR_InvoiceReturnD_ID_Decrease _
                            , "" _
                            , UniqueIdentifierValue__Decrease _
                            ) = False _
                    Then Exit Try
                End If

                ' The good's type is checked only after the main line, and any warehouse line,
                ' already exist in Transaction_. A failure in the component loop therefore leaves
                ' them written until the caller rolls back.
                Dim m_CM_Good As New CM_Good
                ' Goods whose type id is 2 are split: each component gets its own line under this
                ' one.
                If m_CM_Good.Get_CM_Fix_GoodType1_ID(CM_Good_ID_) = 2 Then
                    Dim m_CM_GoodComponents As New CM_GoodComponents
                    ' An empty filter lists every component of the good. A type-2 good with no
                    ' component rows adds no lines, and Insert_ still returns True.
                    Dim dtComponents As DataTable = m_CM_GoodComponents.Select_All(CM_Good_ID_, "")

                    For i As Integer = 0 To dtComponents.Rows.Count - 1
                        ' Missing component columns fall back to -1 through GetNumericValue. The
                        ' good and unit ids are then passed on as -1 and stored as given, because
                        ' Insert_2 maps -1 to NULL only for the technical number and the parent
                        ' id.
                        Dim CM_Good_ID__Component As Long = Validating.GetNumericValue(dtComponents.Rows(i).Item("CM_Good_ID_Component"), -1)
                        Dim CM_MeasureUnit_ID__Component As Long = Validating.GetNumericValue(dtComponents.Rows(i).Item(CM_MeasureUnit_ID), -1)
                        Dim ComponentQuantity As Decimal = Validating.GetNumericValue(dtComponents.Rows(i).Item("ComponentQuantity"), -1)
                        ' A fresh value per component keeps the unique-value column distinct
                        ' across the main line, its warehouse line and every component line
                        ' written in this call.
                        Dim UniqueIdentifierValue__Component As String = Get_UniqueIdentifier().ToString
                        ' The component quantity scales with the returned quantity. Returning 3
                        ' units of a good made of 4 of a component gives a line of 12.
                        Dim cmp_Quantity As Decimal = Quantity_ * ComponentQuantity
                        ' Component lines point at their parent line, and carry kind 2, zero
                        ' price, zero discount and zero tax. Each Insert_2 recalculates the header
                        ' again, so a good with n components triggers n + 1 recalculations.
                        If Insert_2( _
                                PR_InvoiceReturnH_ID_ _
                                , CM_Good_ID__Component _
                                , -1 _
                                , CM_MeasureUnit_ID__Component _
                                , PR_InvoiceReturnD_ID_Decrease _
                                , 2 _
                                , 2 _
                                , 0 _
                                , 0 _
                                , 0 _
                                , 0 _
                                , cmp_Quantity _
                                , 0 _
                                , "" _
                                , UniqueIdentifierValue__Component _
                                ) = False _
                        Then Exit Try
                    Next

                End If

                ' Any Exit Try above leaves False. Writes already made are not undone here; they
                ' sit in Transaction_, which the caller commits or rolls back.
                Insert_ = True

            Catch ex As SqlClient.SqlException
                ' ErrNumber combines the VB Err.Number with the SqlException's ErrorCode as
                ' "number/code". Err_ then holds a text value here and a plain number in the
                ' general branch below.
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Insert_"
            Catch ex As Exception
                ' The general branch reads the legacy VB Err object instead of ex, which still
                ' holds this exception's details inside the Catch.
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Insert_"
            Finally

            End Try
        End Function
        ''' <summary>
        ''' Writes exactly one row and recalculates its header. Unlike Insert_, it never looks up
        ''' warehouse documents or expands components, which is why both Insert_ and Update_ use it
        ''' for component lines.
        ''' </summary>
        Private Function Insert_2( _
                ByVal PR_InvoiceReturnH_ID_ As Long _
                , ByVal CM_Good_ID_ As Long _
                , ByVal CM_GoodTechnicalNoH_ID_ As Object _
                , ByVal CM_MeasureUnit_ID_ As Long _
                , ByVal PR_InvoiceReturnD_ID_ As Object _
                , ByVal PR_Fix_PercentOrPrice_ID_Discount_ As Integer _
                , ByVal PR_Fix_PercentOrPrice_ID_Tax_ As Integer _
                , ByVal DiscountPercent_ As Decimal _
                , ByVal DiscountTot_ As Decimal _
                , ByVal TaxPercent_ As Decimal _
                , ByVal TaxTot_ As Decimal _
                , ByVal Quantity_ As Decimal _
                , ByVal UnitPrice_ As Decimal _
                , ByVal RowDesc_ As String _
                , ByVal UniqueIdentifierValue_ As String _
                ) As Boolean

            Insert_2 = False
            ' Declared before Try so that Finally can dispose it on every path.
            ' Build_Insert_Command then replaces it with the command that actually runs.
            Dim SqlCmd As New SqlCommand
            Try
                'INSERT
                If CM_GoodTechnicalNoH_ID_ = -1 _
                Then CM_GoodTechnicalNoH_ID_ = DBNull.Value
                ' A NULL parent id marks a main line. Header sums, CountDetail and Select_All all
                ' select on this.
                If PR_InvoiceReturnD_ID_ = -1 _
                Then PR_InvoiceReturnD_ID_ = DBNull.Value

                ' Line totals are derived here, not passed in. For example, 5 x 20 = 100; with tax
                ' 9 and discount 10, PayableTot = 99.
                Dim TotalPrice_ As Decimal = Quantity_ * UnitPrice_
                ' Tax is added and discount is subtracted exactly as passed; neither is recomputed
                ' from the percent columns here. Component lines pass zero price, tax and
                ' discount, so their TotalPrice and PayableTot are 0.
                Dim PayableTot_ As Decimal = TotalPrice_ + TaxTot_ - DiscountTot_

                ' The company comes from the current session, not from a parameter.
                Dim GN_Company_ID_ As Integer = PublicVariables.CurrentCompanyInfo_.RowID

                ' Names and values are paired by position, so both arrays must keep the same
                ' order.
                Dim FieldNames_() As Object = { _
                    GN_Company_ID _
                    , PR_InvoiceReturnH_ID _
                    , PR_InvoiceReturnD_ID _
                    , CM_Good_ID _
                    , CM_GoodTechnicalNoH_ID _
                    , CM_MeasureUnit_ID _
                    , PR_Fix_PercentOrPrice_ID_Discount _
                    , PR_Fix_PercentOrPrice_ID_Tax _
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
                ' Values go in the same slot order as FieldNames_. The DBNull substitutions above
                ' for the technical number and the parent id reach the insert here.
                Dim FieldValues_() As Object = { _
                    GN_Company_ID_ _
                    , PR_InvoiceReturnH_ID_ _
                    , PR_InvoiceReturnD_ID_ _
                    , CM_Good_ID_ _
                    , CM_GoodTechnicalNoH_ID_ _
                    , CM_MeasureUnit_ID_ _
                    , PR_Fix_PercentOrPrice_ID_Discount_ _
                    , PR_Fix_PercentOrPrice_ID_Tax_ _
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
                ' The built command has no connection yet, so the next lines attach the shared
                ' connection and transaction. ADO.NET would reject the command if the transaction
                ' were missing while Connection_ has one open.
                SqlCmd = Build_Insert_Command(TableName_, FieldNames_, FieldValues_)
                With SqlCmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' 300 seconds for the insert. This timeout also covers the command built here,
                    ' but not the separate command in Update_SummurizeInHeader, which sets its
                    ' own.
                    .CommandTimeout = 300
                End With
                ' Runs inside Transaction_, so the row is visible to the header recalculation that
                ' follows on the same connection.
                SqlCmd.ExecuteNonQuery()

                ' The header is recalculated in the same transaction after every line insert, so
                ' its totals always include this line.
                If Update_SummurizeInHeader(PR_InvoiceReturnH_ID_) = False _
                Then Exit Try

                Insert_2 = True

            Catch ex As SqlClient.SqlException
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                ' Errors in Insert_2 are recorded under the routine name Insert_, the same as the
                ' public method. The log alone cannot tell the two apart.
                Err_.ErrRutine = ClassFullName_ & "Insert_"
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Insert_"
            Finally
                ' Disposes the command built by Build_Insert_Command. The connection and
                ' transaction stay open for the caller.
                SqlCmd.Dispose()
            End Try
        End Function
        ''' <summary>
        ''' Rebuilds a line in three steps: remove its old component lines, rewrite the main line,
        ''' then add component lines for the good now on it. Changing a type-2 good to another type
        ''' therefore leaves the line without components. Changing quantity from 3 to 5 on a good
        ''' made of 4 of a component replaces a component line of 12 with one of 20. Unlike Insert_,
        ''' Update_ does not touch any warehouse output line.
        ''' </summary>
        Public Function Update_( _
                ByVal RowID_ As Long _
                , ByVal CM_Good_ID_ As Long _
                , ByVal CM_GoodTechnicalNoH_ID_ As Object _
                , ByVal CM_MeasureUnit_ID_ As Long _
                , ByVal Quantity_ As Decimal _
                , ByVal PR_Fix_PercentOrPrice_ID_Discount_ As Integer _
                , ByVal PR_Fix_PercentOrPrice_ID_Tax_ As Integer _
                , ByVal DiscountPercent_ As Decimal _
                , ByVal DiscountTot_ As Decimal _
                , ByVal TaxPercent_ As Decimal _
                , ByVal TaxTot_ As Decimal _
                , ByVal UnitPrice_ As Decimal _
                , ByVal RowDesc_ As String _
                ) As Boolean

            Update_ = False
            Try
                'Delete Components
                If Delete_2(RowID_) = False _
                Then Exit Try

                ' The main line is rewritten after its components are gone. Delete_2's header
                ' recalculations happen first, and Update_2 then recalculates once more with the
                ' new values.
                If Update_2( _
                        RowID_ _
                        , CM_Good_ID_ _
                        , CM_GoodTechnicalNoH_ID_ _
                        , CM_MeasureUnit_ID_ _
                        , Quantity_ _
                        , PR_Fix_PercentOrPrice_ID_Discount_ _
                        , PR_Fix_PercentOrPrice_ID_Tax_ _
                        , DiscountPercent_ _
                        , DiscountTot_ _
                        , TaxPercent_ _
                        , TaxTot_ _
                        , UnitPrice_ _
                        , RowDesc_ _
                        ) = False _
                Then Exit Try

                ' The type is read for the new good id passed in, not for the good stored before
                ' the update.
                Dim m_CM_Good As New CM_Good
                If m_CM_Good.Get_CM_Fix_GoodType1_ID(CM_Good_ID_) = 2 Then
                    ' The updated row becomes the parent of the rebuilt components. This is its
                    ' own RowID, so no lookup by unique value is needed here.
                    Dim PR_InvoiceReturnD_ID_ As Long = RowID_
                    Dim PR_InvoiceReturnH_ID_ As Long = -1
                    ' Update_ has no header parameter, so the header id comes from the stored row.
                    ' If the row is not found it stays -1.
                    Dim dtSelect As DataTable = Select_By_RowID(RowID_)
                    If dtSelect.Rows.Count > 0 Then
                        PR_InvoiceReturnH_ID_ = Validating.GetNumericValue(dtSelect.Rows(0).Item(PR_InvoiceReturnH_ID), -1)
                    End If

                    Dim m_CM_GoodComponents As New CM_GoodComponents
                    Dim dtComponents As DataTable = m_CM_GoodComponents.Select_All(CM_Good_ID_, "")

                    For i As Integer = 0 To dtComponents.Rows.Count - 1
                        Dim CM_Good_ID__Component As Long = Validating.GetNumericValue(dtComponents.Rows(i).Item("CM_Good_ID_Component"), -1)
                        Dim CM_MeasureUnit_ID__Component As Long = Validating.GetNumericValue(dtComponents.Rows(i).Item(CM_MeasureUnit_ID), -1)
                        Dim ComponentQuantity As Decimal = Validating.GetNumericValue(dtComponents.Rows(i).Item("ComponentQuantity"), -1)
                        Dim UniqueIdentifierValue__Component As String = Get_UniqueIdentifier().ToString
                        ' Uses the new Quantity_. For example, a new quantity of 2 with a
                        ' ComponentQuantity of 3 gives a component line of 6.
                        Dim cmp_Quantity As Decimal = Quantity_ * ComponentQuantity
                        If Insert_2(PR_InvoiceReturnH_ID_ _
                                        , CM_Good_ID__Component _
                                        , -1 _
                                        , CM_MeasureUnit_ID__Component _
                                        , PR_InvoiceReturnD_ID_ _
                                        , 2 _
                                        , 2 _
                                        , 0 _
                                        , 0 _
                                        , 0 _
                                        , 0 _
                                        , cmp_Quantity _
                                        , 0 _
                                        , "" _
                                        , UniqueIdentifierValue__Component _
                                        ) = False _
                        Then Exit Try
                    Next
                End If

                ' Reached only if the component delete, the row update and every component insert
                ' succeeded. Their writes remain in Transaction_ for the caller to commit.
                Update_ = True

            Catch ex As SqlClient.SqlException
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Update_"
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Update_"
            Finally

            End Try

        End Function
        ''' <summary>
        ''' Rewrites one row by RowID and recalculates the header it belongs to. It does not touch
        ''' component lines; Update_ handles those around this call.
        ''' </summary>
        Private Function Update_2( _
                ByVal RowID_ As Long _
                , ByVal CM_Good_ID_ As Long _
                , ByVal CM_GoodTechnicalNoH_ID_ As Object _
                , ByVal CM_MeasureUnit_ID_ As Long _
                , ByVal Quantity_ As Decimal _
                , ByVal PR_Fix_PercentOrPrice_ID_Discount_ As Integer _
                , ByVal PR_Fix_PercentOrPrice_ID_Tax_ As Integer _
                , ByVal DiscountPercent_ As Decimal _
                , ByVal DiscountTot_ As Decimal _
                , ByVal TaxPercent_ As Decimal _
                , ByVal TaxTot_ As Decimal _
                , ByVal UnitPrice_ As Decimal _
                , ByVal RowDesc_ As String _
                ) As Boolean

            Update_2 = False
            Dim SqlCmd As New SqlCommand
            Try
                ' Only the technical number is mapped from -1 to NULL. The header and parent
                ' columns are not among the updated fields, so the line keeps its header and
                ' parent.
                If CM_GoodTechnicalNoH_ID_ = -1 _
                Then CM_GoodTechnicalNoH_ID_ = DBNull.Value

                Dim TotalPrice_ As Decimal = Quantity_ * UnitPrice_
                Dim PayableTot_ As Decimal = TotalPrice_ + TaxTot_ - DiscountTot_
                ' Filled only after the update runs, from a lookup on the line's RowID.
                Dim PR_InvoiceReturnH_ID_ As Long

                'Update
                Dim FieldNames_() As Object = { _
                    CM_Good_ID _
                    , CM_GoodTechnicalNoH_ID _
                    , CM_MeasureUnit_ID _
                    , PR_Fix_PercentOrPrice_ID_Discount _
                    , PR_Fix_PercentOrPrice_ID_Tax _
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
                Dim FieldValues_() As Object = { _
                    CM_Good_ID_ _
                    , CM_GoodTechnicalNoH_ID_ _
                    , CM_MeasureUnit_ID_ _
                    , PR_Fix_PercentOrPrice_ID_Discount_ _
                    , PR_Fix_PercentOrPrice_ID_Tax_ _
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
                ' The filter names the @RowID parameter that is added a few lines below. Its name
                ' must stay "@" & RowID so the two match.
                SqlCmd = Build_Update_Command(TableName_, FieldNames_, FieldValues_, "(" & RowID & " = @RowID)")
                With SqlCmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With
                ' A RowID that matches no row updates nothing and raises no error. The header
                ' lookup that follows then returns -1, and the recalculation matches no header.
                SqlCmd.ExecuteNonQuery()
                ' The header id is looked up after the update because Update_2 is given only the
                ' line's RowID.
                PR_InvoiceReturnH_ID_ = Get_PR_InvoiceReturnH_ID(RowID_)
                ' Passing -1 is not an error. Update_SummurizeInHeader runs with it and simply
                ' finds no header to update.
                If Update_SummurizeInHeader(PR_InvoiceReturnH_ID_) = False _
                Then Exit Try

                Update_2 = True

            Catch ex As SqlClient.SqlException
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                ' Update_2 records its errors under the Update_ routine name, the same as the
                ' public method.
                Err_.ErrRutine = ClassFullName_ & "Update_"
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Update_"
            Finally
                SqlCmd.Dispose()
            End Try

        End Function
        ''' <summary>
        ''' Recomputes one header from its lines and its increase and decrease rows, as a single
        ''' batch inside Transaction_. It is public, so code that changes header percents or
        ''' increase and decrease rows can call it to refresh totals. A header id that matches
        ''' nothing leaves every UPDATE with no rows to change.
        ''' </summary>
        Public Function Update_SummurizeInHeader( _
                    ByVal PR_InvoiceReturnH_ID_ As Long _
                    ) As Boolean

            Update_SummurizeInHeader = False
            Dim SqlCmd As New SqlCommand
            Try
                Dim str_Sql As String = ""
                ' The sums are held as MONEY, which keeps four decimal places, so totals written
                ' back to the header are rounded to that scale.
                str_Sql &= "DECLARE @CountDetail AS INT = 0" & vbCrLf
                str_Sql &= "DECLARE @SumItemTot AS MONEY = 0" & vbCrLf
                str_Sql &= "DECLARE @SumDiscountItemTot AS MONEY = 0" & vbCrLf
                str_Sql &= "DECLARE @SumTaxItemTot AS MONEY = 0" & vbCrLf
                str_Sql &= "DECLARE @SumInvoiceIncreaseTot AS MONEY = 0" & vbCrLf
                str_Sql &= "DECLARE @SumInvoiceDecreaseTot AS MONEY = 0" & vbCrLf
                str_Sql &= "DECLARE @PayableTot AS MONEY = 0" & vbCrLf
                str_Sql &= "DECLARE @DiscountTot AS MONEY = 0" & vbCrLf
                str_Sql &= "DECLARE @TaxTot AS MONEY = 0" & vbCrLf
                ' The header kind and percent variables start as NULL. If the header row is
                ' missing, the SELECT below assigns nothing, and both IF tests compare NULL with
                ' 1, so neither branch runs.
                str_Sql &= "DECLARE @PR_Fix_PercentOrPrice_ID_Discount_H AS TINYINT" & vbCrLf
                str_Sql &= "DECLARE @PR_Fix_PercentOrPrice_ID_Tax_H AS TINYINT" & vbCrLf
                ' The percents are FLOAT and are multiplied by the MONEY SumItemTot in the percent
                ' formulas, which then divide by 100.
                str_Sql &= "DECLARE @DiscountPercent_H AS FLOAT" & vbCrLf
                str_Sql &= "DECLARE @TaxPercent_H AS FLOAT" & vbCrLf
                str_Sql &= vbCrLf
                str_Sql &= "SELECT @SumItemTot = ISNULL(SUM(A." & TotalPrice & "),0)" & vbCrLf
                str_Sql &= ",@SumDiscountItemTot = ISNULL(SUM(A." & DiscountTot & "),0)" & vbCrLf
                str_Sql &= ",@SumTaxItemTot = ISNULL(SUM(A." & TaxTot & "),0)" & vbCrLf
                ' CountDetail counts only main lines. A header with two main lines, one of them
                ' split into three components, gets a CountDetail of 2.
                str_Sql &= ",@CountDetail = COUNT(*)" & vbCrLf
                str_Sql &= "FROM dbo." & TableName_ & " A" & vbCrLf
                str_Sql &= "WHERE (A." & PR_InvoiceReturnH_ID & " = @" & PR_InvoiceReturnH_ID & ")" & vbCrLf
                ' Only main lines, those with a NULL PR_InvoiceReturnD_ID, are summed and counted.
                ' Component lines are kept out of SumItemTot and CountDetail; they also carry a
                ' zero price, so they never change the header totals.
                str_Sql &= "AND (A." & PR_InvoiceReturnD_ID & " IS NULL)" & vbCrLf
                str_Sql &= vbCrLf
                ' A NULL header kind counts as 2. Only kind 1 recalculates DiscountTot and TaxTot
                ' from the header percent; any other kind keeps the stored header amount as it was
                ' entered.
                str_Sql &= "SELECT @PR_Fix_PercentOrPrice_ID_Discount_H = ISNULL(A." & PR_Fix_PercentOrPrice_ID_Discount & ",2)" & vbCrLf
                ' When the header's tax kind is NULL it counts as 2, so a header saved without a
                ' kind keeps whatever TaxTot it holds.
                str_Sql &= ",@PR_Fix_PercentOrPrice_ID_Tax_H = ISNULL(A." & PR_Fix_PercentOrPrice_ID_Tax & ",2)" & vbCrLf
                str_Sql &= ",@DiscountPercent_H = ISNULL(A." & DiscountPercent & ",0)" & vbCrLf
                str_Sql &= ",@TaxPercent_H = ISNULL(A." & TaxPercent & ",0)" & vbCrLf
                ' The header table name is written out here and in the UPDATE statements below,
                ' not taken from a constant.
                str_Sql &= "FROM PR_InvoiceReturnH A" & vbCrLf
                str_Sql &= "WHERE (A.RowID = @" & PR_InvoiceReturnH_ID & ")" & vbCrLf
                str_Sql &= vbCrLf
                str_Sql &= "IF @PR_Fix_PercentOrPrice_ID_Discount_H = 1" & vbCrLf
                str_Sql &= "BEGIN" & vbCrLf
                ' For kind 1 the amount is percent times SumItemTot divided by 100. With 8 percent
                ' on 250 that gives 20. A SumItemTot of zero or less, which includes a header with
                ' no main lines, sets the amount to 0.
                str_Sql &= vbTab & "IF @SumItemTot > 0" & vbCrLf
                str_Sql &= vbTab & "BEGIN" & vbCrLf
                str_Sql &= vbTab & vbTab & "UPDATE PR_InvoiceReturnH" & vbCrLf
                str_Sql &= vbTab & vbTab & "SET DiscountTot = ((@DiscountPercent_H * @SumItemTot) / 100)" & vbCrLf
                str_Sql &= vbTab & vbTab & "WHERE (RowID = @" & PR_InvoiceReturnH_ID & ")" & vbCrLf
                str_Sql &= vbTab & "END" & vbCrLf
                str_Sql &= vbTab & "ELSE" & vbCrLf
                str_Sql &= vbTab & "BEGIN" & vbCrLf
                str_Sql &= vbTab & vbTab & "UPDATE PR_InvoiceReturnH" & vbCrLf
                str_Sql &= vbTab & vbTab & "SET DiscountTot = 0" & vbCrLf
                str_Sql &= vbTab & vbTab & "WHERE (RowID = @" & PR_InvoiceReturnH_ID & ")" & vbCrLf
                str_Sql &= vbTab & "END" & vbCrLf
                str_Sql &= "END" & vbCrLf
                str_Sql &= vbCrLf
                ' Tax mirrors the discount branch. At 9 percent on a SumItemTot of 250, TaxTot
                ' becomes 22.5; a SumItemTot of 0 sets TaxTot to 0.
                str_Sql &= "IF @PR_Fix_PercentOrPrice_ID_Tax_H = 1" & vbCrLf
                str_Sql &= "BEGIN" & vbCrLf
                str_Sql &= vbTab & "IF @SumItemTot > 0" & vbCrLf
                str_Sql &= vbTab & "BEGIN" & vbCrLf
                str_Sql &= vbTab & vbTab & "UPDATE PR_InvoiceReturnH" & vbCrLf
                str_Sql &= vbTab & vbTab & "SET TaxTot = ((@TaxPercent_H * @SumItemTot) / 100)" & vbCrLf
                str_Sql &= vbTab & vbTab & "WHERE (RowID = @" & PR_InvoiceReturnH_ID & ")" & vbCrLf
                str_Sql &= vbTab & "END" & vbCrLf
                str_Sql &= vbTab & "ELSE" & vbCrLf
                str_Sql &= vbTab & "BEGIN" & vbCrLf
                str_Sql &= vbTab & vbTab & "UPDATE PR_InvoiceReturnH" & vbCrLf
                str_Sql &= vbTab & vbTab & "SET TaxTot = 0" & vbCrLf
                str_Sql &= vbTab & vbTab & "WHERE (RowID = @" & PR_InvoiceReturnH_ID & ")" & vbCrLf
                str_Sql &= vbTab & "END" & vbCrLf
                str_Sql &= "END" & vbCrLf
                str_Sql &= vbCrLf
                ' Read the header amounts back only after the conditional updates above. That way
                ' PayableTot uses both the fresh percentage amounts and the amounts that were not
                ' recalculated.
                str_Sql &= "SELECT @DiscountTot = A.DiscountTot" & vbCrLf
                str_Sql &= ",@TaxTot = A.TaxTot" & vbCrLf
                str_Sql &= "FROM PR_InvoiceReturnH A" & vbCrLf
                str_Sql &= "WHERE (A.RowID = @" & PR_InvoiceReturnH_ID & ")" & vbCrLf
                str_Sql &= vbCrLf
                ' Increase and decrease rows of kind 1 must be refreshed before they are summed
                ' below. If the sums ran first, PayableTot would use amounts based on the old
                ' SumItemTot.
                str_Sql &= "UPDATE PR_InvoiceReturnIncrease" & vbCrLf
                str_Sql &= "SET IncreaseTot = ((IncreasePercent * @SumItemTot) / 100)" & vbCrLf
                str_Sql &= "WHERE (PR_InvoiceReturnH_ID = @" & PR_InvoiceReturnH_ID & ")" & vbCrLf
                str_Sql &= "AND (PR_Fix_PercentOrPrice_ID = 1)" & vbCrLf
                str_Sql &= vbCrLf
                ' Same rule as for increases. A decrease row of kind 1 at 2 percent on 1000 gets a
                ' DecreaseTot of 20.
                str_Sql &= "UPDATE PR_InvoiceReturnDecrease" & vbCrLf
                str_Sql &= "SET DecreaseTot = ((DecreasePercent * @SumItemTot) / 100)" & vbCrLf
                str_Sql &= "WHERE (PR_InvoiceReturnH_ID = @" & PR_InvoiceReturnH_ID & ")" & vbCrLf
                str_Sql &= "AND (PR_Fix_PercentOrPrice_ID = 1)" & vbCrLf
                str_Sql &= vbCrLf
                ' Every increase row of the header is summed, whatever its kind, using the amounts
                ' just refreshed above.
                str_Sql &= "SELECT @SumInvoiceIncreaseTot = ISNULL(SUM(A.IncreaseTot),0)" & vbCrLf
                str_Sql &= "FROM PR_InvoiceReturnIncrease A" & vbCrLf
                str_Sql &= "WHERE (A.PR_InvoiceReturnH_ID = @" & PR_InvoiceReturnH_ID & ")" & vbCrLf
                str_Sql &= vbCrLf
                str_Sql &= "SELECT @SumInvoiceDecreaseTot = ISNULL(SUM(A.DecreaseTot),0)" & vbCrLf
                str_Sql &= "FROM PR_InvoiceReturnDecrease A" & vbCrLf
                str_Sql &= "WHERE (A.PR_InvoiceReturnH_ID = @" & PR_InvoiceReturnH_ID & ")" & vbCrLf
                str_Sql &= vbCrLf
                ' PayableTot is items plus item taxes plus increases plus header tax, minus item
                ' discounts, decreases and header discount. For example, 1000 + 50 + 20 + 90 - (30
                ' + 10 + 100) = 1030.
                str_Sql &= "SET @PayableTot = ((@SumItemTot + @SumTaxItemTot + @SumInvoiceIncreaseTot + @TaxTot)" & _
                                        " - (@SumDiscountItemTot + @SumInvoiceDecreaseTot + @DiscountTot) )" & vbCrLf
                str_Sql &= vbCrLf
                ' The last statement stores every sum, PayableTot and CountDetail in one update.
                ' The header's DiscountTot and TaxTot change only through the kind-1 branches
                ' above.
                str_Sql &= "UPDATE dbo.PR_InvoiceReturnH" & vbCrLf
                str_Sql &= "SET SumItemTot = @SumItemTot" & vbCrLf
                str_Sql &= ",SumDiscountItemTot = @SumDiscountItemTot" & vbCrLf
                str_Sql &= ",SumTaxItemTot = @SumTaxItemTot" & vbCrLf
                str_Sql &= ",SumInvoiceIncreaseTot = @SumInvoiceIncreaseTot" & vbCrLf
                str_Sql &= ",SumInvoiceDecreaseTot = @SumInvoiceDecreaseTot" & vbCrLf
                str_Sql &= ",PayableTot = @PayableTot" & vbCrLf
                str_Sql &= ",CountDetail = @CountDetail" & vbCrLf
                str_Sql &= "WHERE (RowID = @" & PR_InvoiceReturnH_ID & ")" & vbCrLf

                With SqlCmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                    .CommandText = str_Sql
                    ' A single parameter serves every statement in the batch, because each
                    ' statement refers to the same @PR_InvoiceReturnH_ID name.
                    .Parameters.AddWithValue("@" & PR_InvoiceReturnH_ID, PR_InvoiceReturnH_ID_)
                End With
                ' Runs on Connection_ inside Transaction_, so it sees the line that was just
                ' written or removed by the caller's step.
                SqlCmd.ExecuteNonQuery()

                Update_SummurizeInHeader = True

            Catch ex As SqlClient.SqlException
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Update_SummurizeInHeader"
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Update_SummurizeInHeader"
            Finally

            End Try
        End Function
        ''' <summary>
        ''' Removes a main line together with its components. Called with the RowID of a component
        ''' line, Delete_2 finds no children and Delete_3 removes just that component.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Long) As Boolean

            Delete_ = False
            Try
                ' Component lines go first, then the line itself. Each delete recalculates the
                ' header.
                If Delete_2(RowID_) = False _
                Then Exit Try

                If Delete_3(RowID_) = False _
                Then Exit Try

                Delete_ = True
            Catch ex As SqlClient.SqlException
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Delete_"
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Delete_"
            Finally

            End Try
        End Function
        ''' <summary>
        ''' The argument is the parent line's RowID. Each child is removed through Delete_3, so a
        ''' line with n components triggers n header recalculations before the parent itself is
        ''' handled.
        ''' </summary>
        Private Function Delete_2(ByVal PR_InvoiceReturnD_ID_ As Long) As Boolean

            Delete_2 = False
            Try
                ' Lists only the rows whose parent is the given line, so a line without components
                ' deletes nothing and returns True.
                Dim dt As DataTable = Select_All_2(PR_InvoiceReturnD_ID_, "")
                For i As Integer = 0 To dt.Rows.Count - 1
                    ' A RowID missing from the result would become -1. Deleting -1 matches no row,
                    ' and the header lookup for it returns -1.
                    Dim RowID_ As Long = Validating.GetNumericValue(dt.Rows(i).Item(RowID), -1)
                    If Delete_3(RowID_) = False _
                    Then Exit Try
                Next

                Delete_2 = True
            Catch ex As SqlClient.SqlException
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Delete_2"
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Delete_2"
            Finally

            End Try
        End Function
        ''' <summary>
        ''' Deletes one row by RowID and then recalculates its header. It deletes nothing else, so
        ''' the caller must remove child rows first.
        ''' </summary>
        Private Function Delete_3(ByVal RowID_ As Long) As Boolean

            Delete_3 = False
            Dim SqlCmd As New SqlCommand
            Try
                'Delete
                Dim FieldNames_() As Object = {RowID}
                Dim FieldValues_() As Object = {RowID_}
                ' RowID is the only key column, so the built delete targets one row at most.
                SqlCmd = Build_Delete_Command(TableName_, FieldNames_, FieldValues_)
                With SqlCmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With
                ' Read the header id before the delete runs. Once the row is gone the lookup
                ' returns -1, and the header recalculation below would then match no header at
                ' all.
                Dim PR_InvoiceReturnH_ID_ As Long = Get_PR_InvoiceReturnH_ID(RowID_)
                ' The delete runs inside Transaction_. The header id was read beforehand, through
                ' a separate READ UNCOMMITTED connection that can see uncommitted rows.
                SqlCmd.ExecuteNonQuery()
                If Update_SummurizeInHeader(PR_InvoiceReturnH_ID_) = False _
                Then Exit Try

                Delete_3 = True
            Catch ex As SqlClient.SqlException
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Delete_3"
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Delete_3"
            Finally
                SqlCmd.Dispose()
            End Try
        End Function
        ''' <summary>
        ''' Removes every line of one header. For example, three main lines with two components each
        ''' cause nine row deletes and nine header recalculations.
        ''' </summary>
        Public Function Delete_4(ByVal PR_InvoiceReturnH_ID_ As Long) As Boolean

            Delete_4 = False
            Try
                ' Select_All returns only main lines; their components are removed by Delete_
                ' through Delete_2. The loop stops at the first failure, and earlier deletes stay
                ' in the caller's transaction.
                Dim dt As DataTable = Select_All(PR_InvoiceReturnH_ID_, "")
                For i As Integer = 0 To dt.Rows.Count - 1
                    Dim RowID_ As Long = Validating.GetNumericValue(dt.Rows(i).Item(RowID), -1)
                    If Delete_(RowID_) = False _
                    Then Exit Try
                Next

                Delete_4 = True
            Catch ex As SqlClient.SqlException
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Delete_4"
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Delete_4"
            Finally

            End Try
        End Function

        ''' <summary>
        ''' Reads one row on its own connection, outside Transaction_, and sets no isolation level,
        ''' unlike the other readers in this class. The returned table has the table's own columns
        ''' only, with none of the joined names.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable

            Dim ds As New DataSet
            Dim da As New SqlDataAdapter
            Dim ConnectionString As String = PublicVariables.CnString
            Dim Connection As New SqlClient.SqlConnection(ConnectionString)
            Dim SqlCmd As New SqlCommand

            Try
                Connection.Open()

                ' Build_SelectAll_Command receives the table and a filter naming @RowID. The
                ' parameter is added below under the same name.
                SqlCmd = Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)
                With SqlCmd
                    .Connection = Connection
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With

                da.SelectCommand = SqlCmd
                da.Fill(ds)
            Catch ex As SqlClient.SqlException
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"

            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            Finally
                SqlCmd.Dispose()
                da.Dispose()
                ' The connection is closed on every path, so each call opens and releases its own
                ' connection.
                If Connection.State = ConnectionState.Open Then Connection.Close()
            End Try

            ' Runs after Try has finished, so the caller gets the first table that Fill produced.
            Select_By_RowID = ds.Tables(0)

        End Function

        ''' <summary>
        ''' Lists the main lines of one header with display columns joined in. Where_ lets callers
        ''' narrow the list further.
        ''' </summary>
        Public Function Select_All(ByVal PR_InvoiceReturnH_ID_ As Long, ByVal Where_ As String) As DataTable

            Dim ds As New DataSet
            Dim da As New SqlDataAdapter
            Dim ConnectionString As String = PublicVariables.CnString
            Dim Connection As New SqlClient.SqlConnection(ConnectionString)
            Dim SqlCmd As New SqlCommand

            Try
                Dim Str_Where As String

                Dim str_Declare As String
                str_Declare = ""
                ' Looks up the default coding system of the current company. If several rows
                ' qualify, the variable keeps one of them.
                str_Declare &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
                str_Declare &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
                str_Declare &= "FROM CM_CodingSystems CS" & vbCrLf
                str_Declare &= "WHERE (CS.IsDefault = 1)" & vbCrLf
                str_Declare &= "AND (CS." & GN_Company_ID & " = @" & GN_Company_ID & ")" & vbCrLf
                str_Declare &= vbCrLf

                Str_Where = ""
                ' Adds the barcode, the good and unit names under the _N suffix, the technical
                ' number and Count_DocD to the stored columns.
                Str_Where &= "SELECT A.*" & vbCrLf
                Str_Where &= ",GC.Barcode" & vbCrLf
                Str_Where &= ",G.RowName AS " & CM_Good_ID & "_N" & vbCrLf
                Str_Where &= ",MU.RowName AS " & CM_MeasureUnit_ID & "_N" & vbCrLf
                Str_Where &= ",GTNH.TechnicalNo" & vbCrLf
                ' Count_DocD counts the component lines that point at this row. It is 0 for a good
                ' that was not split.
                Str_Where &= ",(SELECT COUNT(*) FROM " & PR_InvoiceReturnD.TableName_ & " DD WHERE (DD." & PR_InvoiceReturnD.PR_InvoiceReturnD_ID & " = A.RowID)) AS Count_DocD" & vbCrLf
                Str_Where &= "FROM " & TableName_ & " A " & vbCrLf
                Str_Where &= "LEFT JOIN CM_Good G ON A." & CM_Good_ID & " = G.RowID" & vbCrLf
                ' Barcode comes from the current company's default coding system. With no default,
                ' @CM_CodingSystems_ID is NULL and Barcode is NULL. A good with more than one code
                ' in that system yields one row per code.
                Str_Where &= "LEFT JOIN CM_GoodCodes GC ON A." & CM_Good_ID & " = GC." & CM_Good_ID & " AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
                Str_Where &= "LEFT JOIN CM_MeasureUnit MU ON A." & CM_MeasureUnit_ID & " = MU.RowID" & vbCrLf
                ' A NULL technical number id on the line gives a NULL TechnicalNo, and the row is
                ' still returned because this is a LEFT JOIN.
                Str_Where &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A." & CM_GoodTechnicalNoH_ID & " = GTNH.RowID" & vbCrLf
                Str_Where &= "WHERE (A." & PR_InvoiceReturnH_ID & " = @" & PR_InvoiceReturnH_ID & ")" & vbCrLf
                ' Only main lines are listed; component lines are read through Select_All_2.
                Str_Where &= "AND (A." & PR_InvoiceReturnD_ID & " IS NULL)" & vbCrLf
                Str_Where &= vbCrLf

                Dim str_Sql As String = ""
                ' The isolation setting applies to this connection's session. It lets the list
                ' show lines written in a transaction that is still open.
                str_Sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                str_Sql &= str_Declare & vbCrLf
                ' Wrapping the query in the derived table Q lets Where_ filter on computed aliases
                ' such as Count_DocD, which a WHERE inside the inner SELECT could not refer to.
                str_Sql &= "SELECT * FROM " & vbCrLf
                str_Sql &= "(" & Str_Where & ")Q" & vbCrLf
                ' Where_ is appended as it is after WHERE (1=1). It must be empty or begin with
                ' AND, and it may use any column of Q, including the _N names and Count_DocD.
                str_Sql &= "WHERE (1=1) " & vbCrLf
                str_Sql &= Where_ & vbCrLf
                str_Sql &= vbCrLf

                Connection.Open()
                With SqlCmd
                    .Connection = Connection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = str_Sql
                    .Parameters.AddWithValue("@" & PR_InvoiceReturnH_ID, PR_InvoiceReturnH_ID_)
                    ' The company comes from the session, as in Insert_2. It decides which default
                    ' coding system supplies the barcode.
                    .Parameters.AddWithValue("@" & GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
                End With

                da.SelectCommand = SqlCmd
                da.Fill(ds)
            Catch ex As SqlClient.SqlException
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Select_All"
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Select_All"
            Finally
                SqlCmd.Dispose()
                da.Dispose()
                If Connection.State = ConnectionState.Open Then Connection.Close()
            End Try

            ' The caller gets the first table Fill produced, taken after Try has finished.
            Select_All = ds.Tables(0)

        End Function

        ''' <summary>
        ''' Same query shape as Select_All, but keyed on the parent line. It returns that line's
        ''' component rows, and Delete_2 uses it to find what to remove.
        ''' </summary>
        Public Function Select_All_2(ByVal PR_InvoiceReturnD_ID_ As Long, ByVal Where_ As String) As DataTable

            Dim ds As New DataSet
            Dim da As New SqlDataAdapter
            Dim ConnectionString As String = PublicVariables.CnString
            Dim Connection As New SqlClient.SqlConnection(ConnectionString)
            Dim SqlCmd As New SqlCommand

            Try
                Dim Str_Where As String

                Dim str_Declare As String
                str_Declare = ""
                str_Declare &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
                str_Declare &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
                str_Declare &= "FROM CM_CodingSystems CS" & vbCrLf
                str_Declare &= "WHERE (CS.IsDefault = 1)" & vbCrLf
                str_Declare &= "AND (CS." & GN_Company_ID & " = @" & GN_Company_ID & ")" & vbCrLf
                str_Declare &= vbCrLf

                Str_Where = ""
                Str_Where &= "SELECT A.*" & vbCrLf
                Str_Where &= ",GC.Barcode" & vbCrLf
                Str_Where &= ",G.RowName AS " & CM_Good_ID & "_N" & vbCrLf
                Str_Where &= ",MU.RowName AS " & CM_MeasureUnit_ID & "_N" & vbCrLf
                Str_Where &= ",GTNH.TechnicalNo" & vbCrLf
                ' On a component row, Count_DocD counts the rows whose parent is that component
                ' row.
                Str_Where &= ",(SELECT COUNT(*) FROM " & PR_InvoiceReturnD.TableName_ & " DD WHERE (DD." & PR_InvoiceReturnD.PR_InvoiceReturnD_ID & " = A.RowID)) AS Count_DocD" & vbCrLf
                Str_Where &= "FROM " & TableName_ & " A " & vbCrLf
                Str_Where &= "LEFT JOIN CM_Good G ON A." & CM_Good_ID & " = G.RowID" & vbCrLf
                Str_Where &= "LEFT JOIN CM_GoodCodes GC ON A." & CM_Good_ID & " = GC." & CM_Good_ID & " AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
                Str_Where &= "LEFT JOIN CM_MeasureUnit MU ON A." & CM_MeasureUnit_ID & " = MU.RowID" & vbCrLf
                Str_Where &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A." & CM_GoodTechnicalNoH_ID & " = GTNH.RowID" & vbCrLf
                ' Lists the component lines of one main line.
                Str_Where &= "WHERE (A." & PR_InvoiceReturnD_ID & " = @" & PR_InvoiceReturnD_ID & ")" & vbCrLf
                Str_Where &= vbCrLf

                Dim str_Sql As String = ""
                ' This runs on a separate connection. READ UNCOMMITTED lets Delete_2 find
                ' component lines that Insert_ or Update_ added earlier in the same uncommitted
                ' transaction.
                str_Sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                str_Sql &= str_Declare & vbCrLf
                str_Sql &= "SELECT * FROM " & vbCrLf
                str_Sql &= "(" & Str_Where & ")Q" & vbCrLf
                str_Sql &= "WHERE (1=1) " & vbCrLf
                str_Sql &= Where_ & vbCrLf
                str_Sql &= vbCrLf

                Connection.Open()
                With SqlCmd
                    .Connection = Connection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = str_Sql
                    ' A parent id that matches no row returns an empty table, and Delete_2 then
                    ' deletes nothing.
                    .Parameters.AddWithValue("@" & PR_InvoiceReturnD_ID, PR_InvoiceReturnD_ID_)
                    .Parameters.AddWithValue("@" & GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
                End With

                da.SelectCommand = SqlCmd
                da.Fill(ds)
            Catch ex As SqlClient.SqlException
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Select_All_2"
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Select_All_2"
            Finally
                SqlCmd.Dispose()
                da.Dispose()
                If Connection.State = ConnectionState.Open Then Connection.Close()
            End Try

            Select_All_2 = ds.Tables(0)

        End Function

        Public Function Get_PR_InvoiceReturnH_ID(ByVal RowID_ As Long) As Long

            Get_PR_InvoiceReturnH_ID = -1

            Dim ConnectionString As String = PublicVariables.CnString
            Dim Connection As New SqlClient.SqlConnection(ConnectionString)
            Dim SqlCmd As New SqlCommand

            Try
                Dim str_Sql As String = ""
                ' READ UNCOMMITTED matters here because this query runs on its own connection,
                ' outside Transaction_. It lets the query see lines written in that transaction
                ' but not yet committed, and Update_2 and Delete_3 rely on this to find the header
                ' of the row they just changed. On an error the initial -1 is returned.
                str_Sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                str_Sql &= "SELECT " & PR_InvoiceReturnH_ID & " " & vbCrLf
                str_Sql &= "FROM " & TableName_ & " A" & vbCrLf
                str_Sql &= "WHERE (A." & RowID & " = @" & RowID & ")" & vbCrLf
                str_Sql &= vbCrLf

                Connection.Open()
                With SqlCmd
                    .Connection = Connection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = str_Sql
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With

                ' ExecuteScalar gives Nothing when no row matches, and GetNumericValue turns that
                ' into -1. A missing row and a failed query look alike to the caller.
                Get_PR_InvoiceReturnH_ID = Validating.GetNumericValue(SqlCmd.ExecuteScalar(), -1)

            Catch ex As SqlClient.SqlException
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Get_PR_InvoiceReturnH_ID"
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Get_PR_InvoiceReturnH_ID"
            Finally
                ' Only the reference to the command is released; the connection opened above is
                ' closed on the next line.
                SqlCmd = Nothing
                If Connection.State = ConnectionState.Open Then Connection.Close()
            End Try
        End Function
        ''' <summary>
        ''' Same shape as Get_PR_InvoiceReturnH_ID, reading the good id instead. It returns -1 when
        ''' the row is missing or the query fails.
        ''' </summary>
        Public Function Get_CM_Good_ID(ByVal RowID_ As Long) As Long

            Get_CM_Good_ID = -1

            Dim ConnectionString As String = PublicVariables.CnString
            Dim Connection As New SqlClient.SqlConnection(ConnectionString)
            Dim SqlCmd As New SqlCommand

            Try
                Dim str_Sql As String = ""
                str_Sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                str_Sql &= "SELECT " & CM_Good_ID & " " & vbCrLf
                str_Sql &= "FROM " & TableName_ & " A" & vbCrLf
                str_Sql &= "WHERE (A." & RowID & " = @" & RowID & ")" & vbCrLf
                str_Sql &= vbCrLf

                Connection.Open()
                With SqlCmd
                    .Connection = Connection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = str_Sql
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With

                Get_CM_Good_ID = Validating.GetNumericValue(SqlCmd.ExecuteScalar(), -1)

            Catch ex As SqlClient.SqlException
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Get_CM_Good_ID"
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Get_CM_Good_ID"
            Finally
                SqlCmd = Nothing
                If Connection.State = ConnectionState.Open Then Connection.Close()
            End Try
        End Function

        ''' <summary>
        ''' Returns the number of rows stored under a header. It returns -1 only when the query
        ''' fails, not when the header has no rows.
        ''' </summary>
        Public Function Get_Count_RowID( _
                ByVal PR_InvoiceReturnH_ID_ As Long _
                ) As Long

            Get_Count_RowID = -1

            Dim ConnectionString As String = PublicVariables.CnString
            Dim Connection As New SqlClient.SqlConnection(ConnectionString)
            Dim SqlCmd As New SqlCommand
            Try
                Dim str_Sql As String = ""
                str_Sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                ' Counts every row of the header, component lines included, unlike CountDetail. No
                ' CommandTimeout is set, so the ADO.NET default of 30 seconds applies.
                str_Sql &= "SELECT COUNT(A." & RowID & ") " & vbCrLf
                str_Sql &= "FROM " & TableName_ & " A" & vbCrLf
                str_Sql &= "WHERE (A." & PR_InvoiceReturnH_ID & " = @" & PR_InvoiceReturnH_ID & ")" & vbCrLf
                str_Sql &= vbCrLf

                Connection.Open()
                With SqlCmd
                    .Connection = Connection
                    .CommandType = CommandType.Text
                    .CommandText = str_Sql
                    .Parameters.AddWithValue("@" & PR_InvoiceReturnH_ID, PR_InvoiceReturnH_ID_)
                End With

                ' COUNT returns 0 for a header with no rows, so a result of 0 means an empty
                ' header rather than an error.
                Get_Count_RowID = Validating.GetNumericValue(SqlCmd.ExecuteScalar(), -1)

            Catch ex As SqlClient.SqlException
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Get_Count_RowID"
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Get_Count_RowID"
            Finally
                SqlCmd = Nothing
                If Connection.State = ConnectionState.Open Then Connection.Close()
            End Try
        End Function
    End Class
End Namespace
