' Stores sales invoice line rows in SL_InvoiceD and keeps each invoice header's totals in step
' after every change. The public Insert_, Update_, Delete_ and Delete_4 methods work through
' private helpers that write on the shared Connection and Transaction, and each single-row write
' ends by calling Update_SummurizeInHeader to recompute the header sums. A line whose good has
' type value 2 is expanded into child rows, one per component, and each child points back to its
' parent line through the SL_InvoiceD_ID column. Header sums, CountDetail and Select_All consider
' only rows where that column is null. Write methods return False after recording an error in
' Err_, while the Select methods record it and then rethrow.
Imports ERP_Common.FixedNames.Purchase
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation

Namespace Sale
Public Class SL_InvoiceD

#Region " DataBase Structure "
    ''' <summary>
    ''' Joined with a method name into Err_.ErrRutine, so a recorded error carries the routine that
    ''' raised it.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.SL_InvoiceD."

    ''' <summary>
    ''' Passed to every SQL_Builder call and to Get_RowID_By_UniqueIdentifier, so this one constant
    ''' names the target table throughout.
    ''' </summary>
    Public Const TableName_ As String = "SL_InvoiceD"

    ''' <summary>
    ''' Column names of SL_InvoiceD. They serve both as entries of the ColumnName arrays given to
    ''' SQL_Builder and as DataRow indexers when reading selected tables.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const SL_InvoiceH_ID As String = "SL_InvoiceH_ID"
    ''' <summary>
    ''' Self-reference column: NULL for a top-level invoice line, or the RowID of the parent line
    ''' for a component row written by Insert_ or Update_.
    ''' </summary>
    Public Const SL_InvoiceD_ID As String = "SL_InvoiceD_ID"

    Public Const CM_Good_ID As String = "CM_Good_ID"
    Public Const CM_GoodTechnicalNoH_ID As String = "CM_GoodTechnicalNoH_ID"
    Public Const CM_MeasureUnit_ID As String = "CM_MeasureUnit_ID"

    ''' <summary>
    ''' Mode columns. On detail rows they are stored as passed. On the header, mode 1 makes
    ''' Update_SummurizeInHeader recompute the amount as a percentage of SumItemTot.
    ''' </summary>
    Public Const SL_Fix_PercentOrPrice_ID_Discount As String = "SL_Fix_PercentOrPrice_ID_Discount"
    Public Const SL_Fix_PercentOrPrice_ID_Tax As String = "SL_Fix_PercentOrPrice_ID_Tax"

    ''' <summary>
    ''' Line discount and tax amounts come from the caller and are not derived here from the percent
    ''' columns; only the amounts enter PayableTot and the header sums.
    ''' </summary>
    Public Const DiscountPercent As String = "DiscountPercent"
    Public Const DiscountTot As String = "DiscountTot"

    Public Const TaxPercent As String = "TaxPercent"
    Public Const TaxTot As String = "TaxTot"

    Public Const Quantity As String = "Quantity"

    Public Const UnitPrice As String = "UnitPrice"
    ''' <summary>
    ''' Never taken from callers; Insert_2 and Update_2 derive both from quantity, unit price, tax
    ''' and discount before writing.
    ''' </summary>
    Public Const TotalPrice As String = "TotalPrice"
    Public Const PayableTot As String = "PayableTot"

    Public Const RowDesc As String = "RowDesc"
    ''' <summary>
    ''' Written on insert so that Insert_ can find the new row's RowID afterwards. Each call must
    ''' therefore pass a value not already present in the table.
    ''' </summary>
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"
#End Region

#Region " Properties "
    ''' <summary>
    ''' Every write command enlists in this transaction. It must belong to Connection, because a
    ''' command whose transaction was started on a different connection is rejected by SqlClient.
    ''' </summary>
    Private Transaction_ As System.Data.SqlClient.SqlTransaction
    Public Property Transaction() As System.Data.SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal Value As System.Data.SqlClient.SqlTransaction)
            Transaction_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Shared connection for all writes. It is never opened or closed here, so the caller owns its
    ''' lifetime. Read methods instead open their own connection from CnString.
    ''' </summary>
    Private Connection_ As System.Data.SqlClient.SqlConnection
    Public Property Connection() As System.Data.SqlClient.SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal Value As System.Data.SqlClient.SqlConnection)
            Connection_ = Value
        End Set
    End Property
#End Region

#Region " Constructor "
    ''' <summary>
    ''' Binds the writer to an open connection and its transaction. All write methods require both.
    ''' </summary>
    Public Sub New(ByVal _Transaction As System.Data.SqlClient.SqlTransaction, _
                   ByVal _Connection As System.Data.SqlClient.SqlConnection)

        Transaction_ = _Transaction
        Connection_ = _Connection

    End Sub
    ''' <summary>
    ''' Leaves Transaction and Connection as Nothing. Read methods still work because they open
    ''' their own connections, but a write then fails inside its Try and returns False unless both
    ''' properties are set first.
    ''' </summary>
    Public Sub New()

    End Sub
#End Region

#Region " Methods "

    ''' <summary>
    ''' Adds one invoice line and its dependents in this order: the line itself through Insert_2, a
    ''' matching warehouse output line when an output document exists for the invoice, and, for
    ''' goods of type value 2, one zero-priced child row per component. Returns True only if every
    ''' step succeeds. Rows written before a failing step are not undone here; they remain in
    ''' Transaction for the caller to commit or roll back.
    ''' </summary>
    Public Function Insert_(ByVal SL_InvoiceH_ID_ As Long, _
                            ByVal CM_Good_ID_ As Long, _
                            ByVal CM_GoodTechnicalNoH_ID_ As Object, _
                            ByVal CM_MeasureUnit_ID_ As Long, _
                            ByVal SL_InvoiceD_ID_ As Object, _
                            ByVal SL_Fix_PercentOrPrice_ID_Discount_ As Integer, _
                            ByVal SL_Fix_PercentOrPrice_ID_Tax_ As Integer, _
                            ByVal DiscountPercent_ As Decimal, _
                            ByVal DiscountTot_ As Decimal, _
                            ByVal TaxPercent_ As Decimal, _
                            ByVal TaxTot_ As Decimal, _
                            ByVal Quantity_ As Decimal, _
                            ByVal UnitPrice_ As Decimal, _
                            ByVal RowDesc_ As String, _
                            ByVal UniqueIdentifierValue_ As String) As Boolean

        ' Set first so that every Exit Function below, and every caught exception, leaves the
        ' result as False.
        Insert_ = False

        ' Any exception is caught and recorded in Err_ and is not rethrown, so callers must check
        ' the Boolean result.
        Try

            If (Not Insert_2(SL_InvoiceH_ID_:=SL_InvoiceH_ID_, _
                             CM_Good_ID_:=CM_Good_ID_, _
                             CM_GoodTechnicalNoH_ID_:=CM_GoodTechnicalNoH_ID_, _
                             CM_MeasureUnit_ID_:=CM_MeasureUnit_ID_, _
                             SL_InvoiceD_ID_:=SL_InvoiceD_ID_, _
                             SL_Fix_PercentOrPrice_ID_Discount_:=SL_Fix_PercentOrPrice_ID_Discount_, _
                             SL_Fix_PercentOrPrice_ID_Tax_:=SL_Fix_PercentOrPrice_ID_Tax_, _
                             DiscountPercent_:=DiscountPercent_, _
                             DiscountTot_:=DiscountTot_, _
                             TaxPercent_:=TaxPercent_, _
                             TaxTot_:=TaxTot_, _
                             Quantity_:=Quantity_, _
                             UnitPrice_:=UnitPrice_, _
                             RowDesc_:=RowDesc_, _
                             UniqueIdentifierValue_:=UniqueIdentifierValue_)) Then Exit Function


            ' Insert_2 returns only a Boolean, so the new row's RowID is read back through the
            ' unique identifier just written. This id links the warehouse line and becomes the
            ' parent id of the component rows.
            Dim SL_InvoiceD_ID As Long = CLng(General.Functions.Get_RowID_By_UniqueIdentifier(TableName_, UniqueIdentifierValue_))

            Dim WH_OutputDocH As New Warehouse.WH_OutputDocH(Transaction_, Connection_)
            ' Looks up an output document header for this invoice, passing 13, the header id and
            ' True. -1 means none was found, and then no warehouse line is written.
            Dim WH_OutputDocH_ID As Long = WH_OutputDocH.Get_RowID(13, SL_InvoiceH_ID_, True)
            If WH_OutputDocH_ID <> -1 Then

                ' A fresh identifier for the warehouse line, kept separate from the invoice line's
                ' own identifier.
                Dim UniqueIdentifierValue_WH_OutputDocD As String = General.Functions.Get_UniqueIdentifier.ToString
                Dim WH_OutputDocD As New Warehouse.WH_OutputDocD(Transaction_, Connection_)
                ' The warehouse line copies the good, technical number, unit, quantity and unit
                ' price of the invoice line and stores the new invoice line RowID. If it fails,
                ' Insert_ stops and returns False with the invoice line already inserted.
                If Not WH_OutputDocD.Insert_(WH_OutputDocH_ID, _
                                             CM_Good_ID_, _
                                             CM_GoodTechnicalNoH_ID_, _
                                             CM_MeasureUnit_ID_, _
                                             -1, _
                                             -1, _
                                             Quantity_, _
                                             UnitPrice_, _
                                             SL_InvoiceD_ID, _
                                             "", _
                                             UniqueIdentifierValue_WH_OutputDocD) Then Exit Function

            End If

            Dim CM_Good As New CommodityManagement.CM_Good
            ' The good's type decides expansion; only type value 2 gets component rows.
            If CM_Good.Get_CM_Fix_GoodType1_ID(CM_Good_ID_) = 2 Then

                'اجزای یک کالای مرکب
                Dim CM_GoodComponents As New CommodityManagement.CM_GoodComponents
                ' One row per component of the sold good. An empty table adds no child rows and
                ' Insert_ still succeeds.
                Dim CM_GoodComponents_DataTable As DataTable = CM_GoodComponents.Select_All(CM_Good_ID_, "")
                Dim ComponentQuantity As Decimal

                Dim CM_Good_ID_Component As Long
                Dim CM_MeasureUnit_ID_Component As Long
                Dim ComponentQuantity_Component As Decimal
                Dim UniqueIdentifierValue_Component As String
                For I As Integer = 0 To CM_GoodComponents_DataTable.Rows.Count - 1
                    ' Component good id, unit and per-unit quantity are read from the columns
                    ' CM_Good_ID_Component, CM_MeasureUnit_ID and ComponentQuantity of the
                    ' components table.
                    CM_Good_ID_Component = CLng(WelmeviaValidation.Validating.GetNumericValue(CM_GoodComponents_DataTable.Rows(I)("CM_Good_ID_Component"), -1))
                    CM_MeasureUnit_ID_Component = CLng(WelmeviaValidation.Validating.GetNumericValue(CM_GoodComponents_DataTable.Rows(I)(CM_MeasureUnit_ID), -1))
                    ComponentQuantity_Component = CDec(WelmeviaValidation.Validating.GetNumericValue(CM_GoodComponents_DataTable.Rows(I)("ComponentQuantity"), -1))

                    ' Each component row needs its own identifier, because Insert_2 writes it into
                    ' the unique column.
                    UniqueIdentifierValue_Component = General.Functions.Get_UniqueIdentifier.ToString

                    ' Child quantity scales with the sold quantity. For example, selling 3 units
                    ' of a good whose component row holds 2 gives 6. The child is then written
                    ' with its parent id, modes 2, zero discount and tax, and unit price 0, so its
                    ' TotalPrice and PayableTot are 0. It is also excluded from the header sums
                    ' because its SL_InvoiceD_ID is not null.
                    ComponentQuantity = (Quantity_ * ComponentQuantity_Component)

                    'تزریق جزئیات اجزای کالای مرکب
                    If Not Insert_2(SL_InvoiceH_ID_:=SL_InvoiceH_ID_, _
                                    CM_Good_ID_:=CM_Good_ID_Component, _
                                    CM_GoodTechnicalNoH_ID_:=-1, _
                                    CM_MeasureUnit_ID_:=CM_MeasureUnit_ID_Component, _
                                    SL_InvoiceD_ID_:=SL_InvoiceD_ID, _
                                    SL_Fix_PercentOrPrice_ID_Discount_:=2, _
                                    SL_Fix_PercentOrPrice_ID_Tax_:=2, _
                                    DiscountPercent_:=0, _
                                    DiscountTot_:=0, _
                                    TaxPercent_:=0, _
                                    TaxTot_:=0, _
                                    Quantity_:=ComponentQuantity, _
                                    UnitPrice_:=0, _
                                    RowDesc_:="", _
                                    UniqueIdentifierValue_:=UniqueIdentifierValue_Component) Then Exit Function
                Next

            End If

            ' Reached only when the line, the optional warehouse line and all component rows were
            ' written.
            Insert_ = True

        Catch SqlExc As SqlClient.SqlException
            ' Error text and a number joined as Err.Number "/" ErrorCode are recorded, and the
            ' exception is swallowed so that the result stays False.
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Insert_"

        Catch ex As Exception
            ' Non-SQL failures are recorded from the VB Err object in the same way.
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Insert_"

        Finally
        End Try

    End Function
    ''' <summary>
    ''' Writes one SL_InvoiceD row and then refreshes the header totals. It builds two parallel
    ''' arrays, column names and values, hands them to SQL_Builder, and runs the resulting command
    ''' on the shared connection and transaction. Insert_ uses it both for top-level lines and for
    ''' component rows.
    ''' </summary>
    Private Function Insert_2(ByVal SL_InvoiceH_ID_ As Long, _
                              ByVal CM_Good_ID_ As Long, _
                              ByVal CM_GoodTechnicalNoH_ID_ As Object, _
                              ByVal CM_MeasureUnit_ID_ As Long, _
                              ByVal SL_InvoiceD_ID_ As Object, _
                              ByVal SL_Fix_PercentOrPrice_ID_Discount_ As Integer, _
                              ByVal SL_Fix_PercentOrPrice_ID_Tax_ As Integer, _
                              ByVal DiscountPercent_ As Decimal, _
                              ByVal DiscountTot_ As Decimal, _
                              ByVal TaxPercent_ As Decimal, _
                              ByVal TaxTot_ As Decimal, _
                              ByVal Quantity_ As Decimal, _
                              ByVal UnitPrice_ As Decimal, _
                              ByVal RowDesc_ As String, _
                              ByVal UniqueIdentifierValue_ As String) As Boolean

        ' False until both the insert and the header recompute succeed.
        Insert_2 = False
        Dim SqlCmd As New SqlClient.SqlCommand
        Try

            ' -1 is the sentinel for no technical number and is stored as NULL. The parameter is
            ' Object so that it can carry DBNull.Value.
            If CM_GoodTechnicalNoH_ID_ = -1 Then CM_GoodTechnicalNoH_ID_ = DBNull.Value
            ' -1 marks a top-level line, whose parent column is stored as NULL; component calls
            ' pass the parent RowID instead. Only the NULL rows feed the header sums.
            If SL_InvoiceD_ID_ = -1 Then SL_InvoiceD_ID_ = DBNull.Value

            ' Derived totals, for example quantity 4 at 250 gives TotalPrice 1000. With TaxTot 90
            ' and DiscountTot 50, PayableTot is 1000 + 90 - 50 = 1040.
            Dim TotalPrice_ As Decimal = (Quantity_ * UnitPrice_)
            Dim PayableTot_ As Decimal = ((TotalPrice_ + TaxTot_) - DiscountTot_)

            ' The row is stamped with the company of the current session and not with a value from
            ' the caller.
            Dim GN_Company_ID_ As Integer = CInt(CurrentCompanyInfo_.RowID)
            ' ColumnName and ColumnValue pair up by position. Adding or removing a column needs
            ' the same change at the same index in both arrays, or values land in the wrong
            ' columns.
            Dim ColumnName() As Object = _
            {GN_Company_ID, _
             SL_InvoiceH_ID, _
             SL_InvoiceD_ID, _
             CM_Good_ID, _
             CM_GoodTechnicalNoH_ID, _
             CM_MeasureUnit_ID, _
             SL_Fix_PercentOrPrice_ID_Discount, _
             SL_Fix_PercentOrPrice_ID_Tax, _
             DiscountPercent, _
             DiscountTot, _
             TaxPercent, _
             TaxTot, _
             Quantity, _
             UnitPrice, _
             TotalPrice, _
             PayableTot, _
             RowDesc, _
             UniqueIdentifierValue}

            Dim ColumnValue() As Object = _
            {GN_Company_ID_, _
             SL_InvoiceH_ID_, _
             SL_InvoiceD_ID_, _
             CM_Good_ID_, _
             CM_GoodTechnicalNoH_ID_, _
             CM_MeasureUnit_ID_, _
             SL_Fix_PercentOrPrice_ID_Discount_, _
             SL_Fix_PercentOrPrice_ID_Tax_, _
             DiscountPercent_, _
             DiscountTot_, _
             TaxPercent_, _
             TaxTot_, _
             Quantity_, _
             UnitPrice_, _
             TotalPrice_, _
             PayableTot_, _
             RowDesc_, _
             UniqueIdentifierValue_}

            ' The command is built purely from the two arrays and has no connection yet.
            SqlCmd = SQL_Builder.Build_Insert_Command(TableName_, _
                                                      ColumnName, _
                                                      ColumnValue)
            ' Attaches the shared connection and transaction, with a 300-second timeout for the
            ' insert.
            With SqlCmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With
            SqlCmd.ExecuteNonQuery()

            ' The header recompute runs in the same transaction right after the insert, so it
            ' already counts the new row. If it fails, Insert_2 returns False while the inserted
            ' row stays in the transaction.
            If Not Update_SummurizeInHeader(SL_InvoiceH_ID_:=SL_InvoiceH_ID_) Then Exit Function

            Insert_2 = True

        Catch SqlExc As SqlClient.SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Insert_"

        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Insert_"

        Finally
            ' Runs on success and failure alike, releasing the command built by SQL_Builder.
            SqlCmd.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Rewrites an existing line in three steps. It removes the line's current component rows,
    ''' updates the line itself, and then, if the new good has type value 2, recreates component
    ''' rows from the good's current component list scaled by the new quantity. This order means a
    ''' change of good or quantity leaves no stale children. Returns False at the first failing
    ''' step, leaving earlier steps in the transaction.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long, _
                            ByVal CM_Good_ID_ As Long, _
                            ByVal CM_GoodTechnicalNoH_ID_ As Object, _
                            ByVal CM_MeasureUnit_ID_ As Long, _
                            ByVal Quantity_ As Decimal, _
                            ByVal SL_Fix_PercentOrPrice_ID_Discount_ As Integer, _
                            ByVal SL_Fix_PercentOrPrice_ID_Tax_ As Integer, _
                            ByVal DiscountPercent_ As Decimal, _
                            ByVal DiscountTot_ As Decimal, _
                            ByVal TaxPercent_ As Decimal, _
                            ByVal TaxTot_ As Decimal, _
                            ByVal UnitPrice_ As Decimal, _
                            ByVal RowDesc_ As String) As Boolean

        Update_ = False
        Try

            ' Removes child rows whose parent is RowID_. The line itself is not deleted here, and
            ' each removal refreshes the header.
            If Not Delete_2(SL_InvoiceD_ID_:=RowID_) Then Exit Function


            ' The line keeps its header, company, parent and unique identifier; only the listed
            ' fields and the derived totals change.
            If Not Update_2(RowID_:=RowID_, _
                            CM_Good_ID_:=CM_Good_ID_, _
                            CM_GoodTechnicalNoH_ID_:=CM_GoodTechnicalNoH_ID_, _
                            CM_MeasureUnit_ID_:=CM_MeasureUnit_ID_, _
                            Quantity_:=Quantity_, _
                            SL_Fix_PercentOrPrice_ID_Discount_:=SL_Fix_PercentOrPrice_ID_Discount_, _
                            SL_Fix_PercentOrPrice_ID_Tax_:=SL_Fix_PercentOrPrice_ID_Tax_, _
                            DiscountPercent_:=DiscountPercent_, _
                            DiscountTot_:=DiscountTot_, _
                            TaxPercent_:=TaxPercent_, _
                            TaxTot_:=TaxTot_, _
                            UnitPrice_:=UnitPrice_, _
                            RowDesc_:=RowDesc_) Then Exit Function


            Dim CM_Good As New CommodityManagement.CM_Good
            ' Uses the new good id, so a line switched to a good with components gains child rows,
            ' and one switched away keeps none after the Delete_2 above.
            If CM_Good.Get_CM_Fix_GoodType1_ID(CM_Good_ID_) = 2 Then

                ' The updated line becomes the parent of every recreated component row.
                Dim SL_InvoiceD_ID As Long = RowID_

                ' Update_ is not given the header id, so it is read from the line. This uses a
                ' separate connection with READ UNCOMMITTED, which lets it read the row even while
                ' the transaction holds its locks.
                Dim SL_InvoiceH_ID_Value As Long = Get_SL_InvoiceH_ID(RowID_)

                'اجزای یک کالای مرکب
                Dim CM_GoodComponents As New CommodityManagement.CM_GoodComponents
                Dim CM_GoodComponents_DataTable As DataTable = CM_GoodComponents.Select_All(CM_Good_ID_, "")

                Dim CM_Good_ID_Component As Long
                Dim CM_MeasureUnit_ID_Component As Long
                Dim ComponentQuantity_Component As Decimal
                Dim UniqueIdentifierValue_Component As String

                Dim ComponentQuantity As Decimal

                ' Same expansion as in Insert_, one child row per component, with zero price and
                ' zero discount and tax.
                For I As Integer = 0 To CM_GoodComponents_DataTable.Rows.Count - 1
                    CM_Good_ID_Component = CLng(WelmeviaValidation.Validating.GetNumericValue(CM_GoodComponents_DataTable.Rows(I)("CM_Good_ID_Component"), -1))
                    CM_MeasureUnit_ID_Component = CLng(WelmeviaValidation.Validating.GetNumericValue(CM_GoodComponents_DataTable.Rows(I)(CM_MeasureUnit_ID), -1))
                    ComponentQuantity_Component = WelmeviaValidation.Validating.GetNumericValue(CM_GoodComponents_DataTable.Rows(I)("ComponentQuantity"), -1)

                    UniqueIdentifierValue_Component = General.Functions.Get_UniqueIdentifier.ToString

                    ' For example, a new quantity of 5 and a per-unit component quantity of 0.5
                    ' give 2.5 for that child row.
                    ComponentQuantity = (Quantity_ * ComponentQuantity_Component)

                    'تزریق جزئیات اجزای کالای مرکب
                    If Not Insert_2(SL_InvoiceH_ID_:=SL_InvoiceH_ID_Value, _
                                    CM_Good_ID_:=CM_Good_ID_Component, _
                                    CM_GoodTechnicalNoH_ID_:=-1, _
                                    CM_MeasureUnit_ID_:=CM_MeasureUnit_ID_Component, _
                                    SL_InvoiceD_ID_:=SL_InvoiceD_ID, _
                                    SL_Fix_PercentOrPrice_ID_Discount_:=2, _
                                    SL_Fix_PercentOrPrice_ID_Tax_:=2, _
                                    DiscountPercent_:=0, _
                                    DiscountTot_:=0, _
                                    TaxPercent_:=0, _
                                    TaxTot_:=0, _
                                    Quantity_:=ComponentQuantity, _
                                    UnitPrice_:=0, _
                                    RowDesc_:="", _
                                    UniqueIdentifierValue_:=UniqueIdentifierValue_Component) Then Exit Function
                Next
            End If


            ' Reached only after the delete, the update and every child insert have succeeded.
            Update_ = True

        Catch SqlExc As SqlClient.SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_"

        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_"

        Finally
        End Try

    End Function
    ''' <summary>
    ''' Updates one SL_InvoiceD row by RowID and then refreshes its header totals. It follows the
    ''' same array pattern as Insert_2 but leaves company, header, parent and unique identifier
    ''' untouched.
    ''' </summary>
    Private Function Update_2(ByVal RowID_ As Long, _
                              ByVal CM_Good_ID_ As Long, _
                              ByVal CM_GoodTechnicalNoH_ID_ As Object, _
                              ByVal CM_MeasureUnit_ID_ As Long, _
                              ByVal Quantity_ As Decimal, _
                              ByVal SL_Fix_PercentOrPrice_ID_Discount_ As Integer, _
                              ByVal SL_Fix_PercentOrPrice_ID_Tax_ As Integer, _
                              ByVal DiscountPercent_ As Decimal, _
                              ByVal DiscountTot_ As Decimal, _
                              ByVal TaxPercent_ As Decimal, _
                              ByVal TaxTot_ As Decimal, _
                              ByVal UnitPrice_ As Decimal, _
                              ByVal RowDesc_ As String) As Boolean

        ' False until both the update and the header recompute succeed.
        Update_2 = False
        Dim SqlCmd As New SqlClient.SqlCommand
        Try

            ' As in Insert_2, -1 is stored as NULL for the technical number. The parent column is
            ' not in this update, so it keeps its stored value.
            If CM_GoodTechnicalNoH_ID_ = -1 Then CM_GoodTechnicalNoH_ID_ = DBNull.Value

            ' Same derivation as Insert_2, so totals stay consistent whether a row was inserted or
            ' edited.
            Dim TotalPrice_ As Decimal = (Quantity_ * UnitPrice_)
            Dim PayableTot_ As Decimal = ((TotalPrice_ + TaxTot_) - DiscountTot_)

            ' Must stay index-aligned with ColumnValue below.
            Dim ColumnName() As Object = _
            {CM_Good_ID, _
             CM_GoodTechnicalNoH_ID, _
             CM_MeasureUnit_ID, _
             SL_Fix_PercentOrPrice_ID_Discount, _
             SL_Fix_PercentOrPrice_ID_Tax, _
             DiscountPercent, _
             DiscountTot, _
             TaxPercent, _
             TaxTot, _
             Quantity, _
             UnitPrice, _
             TotalPrice, _
             PayableTot, _
             RowDesc}

            Dim ColumnValue() As Object = _
            {CM_Good_ID_, _
             CM_GoodTechnicalNoH_ID_, _
             CM_MeasureUnit_ID_, _
             SL_Fix_PercentOrPrice_ID_Discount_, _
             SL_Fix_PercentOrPrice_ID_Tax_, _
             DiscountPercent_, _
             DiscountTot_, _
             TaxPercent_, _
             TaxTot_, _
             Quantity_, _
             UnitPrice_, _
             TotalPrice_, _
             PayableTot_, _
             RowDesc_}

            ' The WHERE text refers to @RowID, which is supplied after the builder returns the
            ' command.
            Dim Where_ As String = "(RowID = @RowID)"

            SqlCmd = SQL_Builder.Build_Update_Command(TableName_, _
                                                      ColumnName, _
                                                      ColumnValue, _
                                                      Where_)
            With SqlCmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                ' Binds the row to update; without it the command fails for an undeclared @RowID.
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            SqlCmd.ExecuteNonQuery()

            ' The header id is read from the row after the update; header membership is not
            ' changed by Update_2. If the lookup yields -1, the header update that follows matches
            ' no row and still reports success.
            Dim SL_InvoiceH_ID_ As Long = Get_SL_InvoiceH_ID(RowID_:=RowID_)
            If Not Update_SummurizeInHeader(SL_InvoiceH_ID_:=SL_InvoiceH_ID_) Then Exit Function

            Update_2 = True

        Catch SqlExc As SqlClient.SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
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
    ''' Recomputes all header totals for one invoice in a single T-SQL batch. It sums TotalPrice,
    ''' DiscountTot and TaxTot over the top-level lines and applies the header's discount and tax
    ''' modes. It then refreshes percentage-based increase and decrease rows and writes SumItemTot,
    ''' the other sums, PayableTot and CountDetail back to SL_InvoiceH. Insert_2, Update_2 and
    ''' Delete_3 call it after every row change, and it is public, so callers can also run it after
    ''' editing header or increase and decrease data.
    ''' </summary>
    Public Function Update_SummurizeInHeader(ByVal SL_InvoiceH_ID_ As Long) As Boolean

        Update_SummurizeInHeader = False
        Dim SqlCmd As New SqlClient.SqlCommand
        Try

            Dim Str_Sql As String = ""
            ' Totals start at 0, so an invoice with no lines ends with zero sums, CountDetail 0
            ' and PayableTot built only from header, increase and decrease amounts.
            Str_Sql &= "DECLARE @CountDetail AS INT = 0" & vbCrLf
            Str_Sql &= "DECLARE @SumItemTot AS MONEY = 0" & vbCrLf
            Str_Sql &= "DECLARE @SumDiscountItemTot AS MONEY = 0" & vbCrLf
            Str_Sql &= "DECLARE @SumTaxItemTot AS MONEY = 0" & vbCrLf
            Str_Sql &= "DECLARE @SumInvoiceIncreaseTot AS MONEY = 0" & vbCrLf
            Str_Sql &= "DECLARE @SumInvoiceDecreaseTot AS MONEY = 0" & vbCrLf
            Str_Sql &= "DECLARE @PayableTot AS MONEY = 0" & vbCrLf
            Str_Sql &= "DECLARE @DiscountTot AS MONEY = 0" & vbCrLf
            Str_Sql &= "DECLARE @TaxTot AS MONEY = 0" & vbCrLf

            ' These stay NULL if no header row matches. Neither mode test below then passes, so
            ' the stored header discount and tax are left alone.
            Str_Sql &= "DECLARE @SL_Fix_PercentOrPrice_ID_Discount_H AS TINYINT" & vbCrLf
            Str_Sql &= "DECLARE @SL_Fix_PercentOrPrice_ID_Tax_H AS TINYINT" & vbCrLf

            Str_Sql &= "DECLARE @DiscountPercent_H AS FLOAT" & vbCrLf
            Str_Sql &= "DECLARE @TaxPercent_H AS FLOAT" & vbCrLf

            Str_Sql &= "" & vbCrLf
            ' ISNULL turns the NULL SUM of zero rows into 0. COUNT(*) counts the same top-level
            ' rows for CountDetail.
            Str_Sql &= "SELECT @SumItemTot = ISNULL(SUM(A.TotalPrice),0)" & vbCrLf
            Str_Sql &= ",@SumDiscountItemTot = ISNULL(SUM(A.DiscountTot),0)" & vbCrLf
            Str_Sql &= ",@SumTaxItemTot = ISNULL(SUM(A.TaxTot),0)" & vbCrLf
            Str_Sql &= ",@CountDetail = COUNT(*)" & vbCrLf

            Str_Sql &= "FROM dbo.SL_InvoiceD A" & vbCrLf

            Str_Sql &= "WHERE (A.SL_InvoiceH_ID = @SL_InvoiceH_ID)" & vbCrLf
            ' Component rows are skipped, so their zero amounts and their quantities never affect
            ' the header.
            Str_Sql &= "AND (A.SL_InvoiceD_ID IS NULL)" & vbCrLf

            Str_Sql &= "" & vbCrLf
            ' A NULL mode is treated as 2 and a NULL percent as 0. With those defaults the header
            ' amount is kept as stored rather than recomputed.
            Str_Sql &= "SELECT @SL_Fix_PercentOrPrice_ID_Discount_H = ISNULL(A.SL_Fix_PercentOrPrice_ID_Discount,2)" & vbCrLf
            Str_Sql &= ",@SL_Fix_PercentOrPrice_ID_Tax_H = ISNULL(A.SL_Fix_PercentOrPrice_ID_Tax,2)" & vbCrLf

            Str_Sql &= ",@DiscountPercent_H = ISNULL(A.DiscountPercent,0)" & vbCrLf
            Str_Sql &= ",@TaxPercent_H = ISNULL(A.TaxPercent,0)" & vbCrLf

            Str_Sql &= "FROM SL_InvoiceH A" & vbCrLf

            Str_Sql &= "WHERE (A.RowID = @SL_InvoiceH_ID)" & vbCrLf


            Str_Sql &= "" & vbCrLf
            ' Mode 1 derives the header discount from the line gross. For example, 10 percent of a
            ' SumItemTot of 1500 gives 150.
            Str_Sql &= "IF @SL_Fix_PercentOrPrice_ID_Discount_H = 1" & vbCrLf
            Str_Sql &= "BEGIN" & vbCrLf
            ' When the line gross is zero or negative the header discount is set to 0 instead of a
            ' percentage of it.
            Str_Sql &= vbTab & "IF @SumItemTot > 0" & vbCrLf
            Str_Sql &= vbTab & "BEGIN" & vbCrLf
            Str_Sql &= vbTab & vbTab & "UPDATE SL_InvoiceH" & vbCrLf
            Str_Sql &= vbTab & vbTab & "SET DiscountTot = ((@DiscountPercent_H * @SumItemTot) / 100)" & vbCrLf
            Str_Sql &= vbTab & vbTab & "WHERE (RowID = @SL_InvoiceH_ID)" & vbCrLf
            Str_Sql &= vbTab & "END" & vbCrLf
            Str_Sql &= vbTab & "ELSE" & vbCrLf
            Str_Sql &= vbTab & "BEGIN" & vbCrLf
            Str_Sql &= vbTab & vbTab & "UPDATE SL_InvoiceH" & vbCrLf
            Str_Sql &= vbTab & vbTab & "SET DiscountTot = 0" & vbCrLf
            Str_Sql &= vbTab & vbTab & "WHERE (RowID = @SL_InvoiceH_ID)" & vbCrLf
            Str_Sql &= vbTab & "END" & vbCrLf
            Str_Sql &= "END" & vbCrLf

            Str_Sql &= "" & vbCrLf
            ' Same rule for the header tax. For example, 9 percent of 1500 gives 135, or 0 when
            ' SumItemTot is not positive.
            Str_Sql &= "IF @SL_Fix_PercentOrPrice_ID_Tax_H = 1" & vbCrLf
            Str_Sql &= "BEGIN" & vbCrLf
            Str_Sql &= vbTab & "IF @SumItemTot > 0" & vbCrLf
            Str_Sql &= vbTab & "BEGIN" & vbCrLf
            Str_Sql &= vbTab & vbTab & "UPDATE SL_InvoiceH" & vbCrLf
            Str_Sql &= vbTab & vbTab & "SET TaxTot = ((@TaxPercent_H * @SumItemTot) / 100)" & vbCrLf
            Str_Sql &= vbTab & vbTab & "WHERE (RowID = @SL_InvoiceH_ID)" & vbCrLf
            Str_Sql &= vbTab & "END" & vbCrLf

            Str_Sql &= vbTab & "ELSE" & vbCrLf
            Str_Sql &= vbTab & "BEGIN" & vbCrLf
            Str_Sql &= vbTab & vbTab & "UPDATE SL_InvoiceH" & vbCrLf
            Str_Sql &= vbTab & vbTab & "SET TaxTot = 0" & vbCrLf
            Str_Sql &= vbTab & vbTab & "WHERE (RowID = @SL_InvoiceH_ID)" & vbCrLf
            Str_Sql &= vbTab & "END" & vbCrLf

            Str_Sql &= "END" & vbCrLf


            Str_Sql &= "" & vbCrLf
            ' Reads the header amounts after any recompute above. Under other modes these are the
            ' amounts already stored on the header.
            Str_Sql &= "SELECT @DiscountTot = A.DiscountTot" & vbCrLf
            Str_Sql &= ",@TaxTot = A.TaxTot" & vbCrLf

            Str_Sql &= "FROM SL_InvoiceH A" & vbCrLf

            Str_Sql &= "WHERE (RowID = @SL_InvoiceH_ID)" & vbCrLf


            Str_Sql &= "" & vbCrLf
            ' Only increase rows in mode 1 are recomputed as a percentage of SumItemTot; rows in
            ' other modes keep their stored IncreaseTot.
            Str_Sql &= "UPDATE SL_InvoiceIncrease" & vbCrLf
            Str_Sql &= "SET IncreaseTot = ((IncreasePercent * @SumItemTot) / 100)" & vbCrLf
            Str_Sql &= "WHERE (SL_InvoiceH_ID = @SL_InvoiceH_ID)" & vbCrLf
            Str_Sql &= "AND (SL_Fix_PercentOrPrice_ID = 1)" & vbCrLf

            Str_Sql &= "" & vbCrLf
            ' Same rule for decrease rows, for example 2 percent of 1500 gives 30.
            Str_Sql &= "UPDATE SL_InvoiceDecrease" & vbCrLf
            Str_Sql &= "SET DecreaseTot = ((DecreasePercent * @SumItemTot) / 100)" & vbCrLf
            Str_Sql &= "WHERE (SL_InvoiceH_ID = @SL_InvoiceH_ID)" & vbCrLf
            Str_Sql &= "AND (SL_Fix_PercentOrPrice_ID = 1)" & vbCrLf

            Str_Sql &= "" & vbCrLf
            ' Sums all increase rows of the invoice, both percentage-based and fixed, with 0 when
            ' there are none.
            Str_Sql &= "SELECT @SumInvoiceIncreaseTot = ISNULL(SUM(A.IncreaseTot),0)" & vbCrLf
            Str_Sql &= "FROM SL_InvoiceIncrease A" & vbCrLf
            Str_Sql &= "WHERE (A.SL_InvoiceH_ID = @SL_InvoiceH_ID)" & vbCrLf

            Str_Sql &= "" & vbCrLf
            Str_Sql &= "SELECT @SumInvoiceDecreaseTot = ISNULL(SUM(A.DecreaseTot),0)" & vbCrLf
            Str_Sql &= "FROM SL_InvoiceDecrease A" & vbCrLf
            Str_Sql &= "WHERE (A.SL_InvoiceH_ID = @SL_InvoiceH_ID)" & vbCrLf

            Str_Sql &= "" & vbCrLf
            ' For example, SumItemTot 1500, line tax 90, increases 30, header tax 0, line
            ' discounts 50, decreases 0 and header discount 150 give (1500 + 90 + 30 + 0) - (50 +
            ' 0 + 150) = 1420.
            Str_Sql &= "SET @PayableTot = ((@SumItemTot + @SumTaxItemTot + @SumInvoiceIncreaseTot + @TaxTot) - (@SumDiscountItemTot + @SumInvoiceDecreaseTot + @DiscountTot) )" & vbCrLf

            Str_Sql &= "" & vbCrLf
            ' Writes every derived total back in one statement. Header DiscountTot and TaxTot were
            ' already updated above when their mode is 1.
            Str_Sql &= "UPDATE dbo.SL_InvoiceH" & vbCrLf
            Str_Sql &= "SET SumItemTot = @SumItemTot" & vbCrLf
            Str_Sql &= ",SumDiscountItemTot = @SumDiscountItemTot" & vbCrLf
            Str_Sql &= ",SumTaxItemTot = @SumTaxItemTot" & vbCrLf
            Str_Sql &= ",SumInvoiceIncreaseTot = @SumInvoiceIncreaseTot" & vbCrLf
            Str_Sql &= ",SumInvoiceDecreaseTot = @SumInvoiceDecreaseTot" & vbCrLf
            Str_Sql &= ",PayableTot = @PayableTot" & vbCrLf
            Str_Sql &= ",CountDetail = @CountDetail" & vbCrLf
            Str_Sql &= "WHERE (RowID = @SL_InvoiceH_ID)" & vbCrLf

            ' Runs on the shared connection and transaction, so the batch sees the detail row just
            ' inserted, updated or deleted by the caller.
            With SqlCmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300

                .CommandText = Str_Sql

                ' The batch refers only to @SL_InvoiceH_ID, used both for filtering the detail
                ' rows and for selecting the header row.
                .Parameters.AddWithValue("@SL_InvoiceH_ID", SL_InvoiceH_ID_)
            End With
            SqlCmd.ExecuteNonQuery()

            Update_SummurizeInHeader = True

        Catch SqlExc As SqlClient.SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_SummurizeInHeader"

        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_SummurizeInHeader"

        Finally
        End Try

    End Function

    ''' <summary>
    ''' Removes one line completely: first its component rows, then the line itself, each followed
    ''' by a header recompute.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean

        Delete_ = False
        Try
            ' Children go first, so no component row is left pointing at a RowID that no longer
            ' exists.
            If Not Delete_2(SL_InvoiceD_ID_:=RowID_) Then Exit Function
            If Not Delete_3(RowID_:=RowID_) Then Exit Function

            Delete_ = True

        Catch SqlExc As SqlClient.SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_"

        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_"

        Finally
        End Try

    End Function
    ''' <summary>
    ''' Deletes every row whose parent column equals SL_InvoiceD_ID_. A line with no components
    ''' gives an empty table and True.
    ''' </summary>
    Private Function Delete_2(ByVal SL_InvoiceD_ID_ As Long) As Boolean

        Delete_2 = False
        Try

            Dim RowID_ As Long
            ' Children are read on a separate connection with READ UNCOMMITTED, so rows written
            ' earlier in the still-open transaction are found as well.
            Dim SL_InvoiceD_DataTable As DataTable = Select_All_2(SL_InvoiceD_ID_:=SL_InvoiceD_ID_, Where_:="")
            For I As Integer = 0 To SL_InvoiceD_DataTable.Rows.Count - 1
                RowID_ = CLng(WelmeviaValidation.Validating.GetNumericValue(SL_InvoiceD_DataTable.Rows(I)(RowID), -1))
                ' Each child is deleted through Delete_3, so the header is recomputed once per
                ' child.
                If Not Delete_3(RowID_:=RowID_) Then Exit Function
            Next

            Delete_2 = True

        Catch SqlExc As SqlClient.SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_2"

        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_2"

        Finally
        End Try

    End Function
    ''' <summary>
    ''' Deletes a single row by RowID and refreshes the header that the row belonged to.
    ''' </summary>
    Private Function Delete_3(ByVal RowID_ As Long) As Boolean

        Delete_3 = False
        Dim SqlCmd As New SqlClient.SqlCommand
        Try

            ' A one-column key, so the built command matches exactly this RowID.
            Dim ColumnName() As Object = _
            {RowID}

            Dim ColumnValue() As Object = _
            {RowID_}

            SqlCmd = SQL_Builder.Build_Delete_Command(TableName_, _
                                                      ColumnName, _
                                                      ColumnValue)
            With SqlCmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With


            ' The header id must be read before the delete. Afterwards the row is gone, the lookup
            ' yields -1 and no header would be recomputed.
            Dim SL_InvoiceH_ID_ As Long = Get_SL_InvoiceH_ID(RowID_:=RowID_)

            SqlCmd.ExecuteNonQuery()


            ' Recomputes the header after the delete within the same transaction, so the removed
            ' row is no longer counted.
            If Not Update_SummurizeInHeader(SL_InvoiceH_ID_:=SL_InvoiceH_ID_) Then Exit Function


            Delete_3 = True

        Catch SqlExc As SqlClient.SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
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
    ''' Deletes all top-level lines of one invoice header through Delete_, which also removes each
    ''' line's component rows. With no lines it returns True.
    ''' </summary>
    Public Function Delete_4(ByVal SL_InvoiceH_ID_ As Long) As Boolean

        Delete_4 = False
        Try

            Dim RowID_ As Long
            ' The table is read once before any delete, so the loop works over a fixed list.
            ' Select_All returns only top-level rows, and their children are reached through
            ' Delete_.
            Dim SL_InvoiceD_DataTable As DataTable = Select_All(SL_InvoiceH_ID_:=SL_InvoiceH_ID_, Where_:="")
            For I As Integer = 0 To SL_InvoiceD_DataTable.Rows.Count - 1
                RowID_ = CLng(WelmeviaValidation.Validating.GetNumericValue(SL_InvoiceD_DataTable.Rows(I)(RowID), -1))
                If Not Delete_(RowID_:=RowID_) Then Exit Function
            Next

            Delete_4 = True

        Catch SqlExc As SqlClient.SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_4"

        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_4"

        Finally
        End Try

    End Function

    ''' <summary>
    ''' Returns every column of the row with RowID_, or an empty table if none matches. It uses its
    ''' own connection from CnString outside Transaction and default isolation, and it rethrows any
    ''' error after recording it.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable

        Dim DataSet_ As New DataSet
        Dim SqlDa As New SqlClient.SqlDataAdapter
        Dim SqlCn As New SqlClient.SqlConnection(CnString)
        Dim SqlCmd As New SqlClient.SqlCommand
        Try

            SqlCn.Open()
            SqlCmd = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With SqlCmd
                .Connection = SqlCn
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            SqlDa.SelectCommand = SqlCmd
            ' The adapter creates the result table in DataSet_, so Tables(0) below exists whenever
            ' Fill returned normally.
            SqlDa.Fill(DataSet_)

        Catch SqlExc As SqlClient.SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            Throw

        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            Throw

        Finally
            SqlCmd.Dispose()
            SqlDa.Dispose()
            ' The private connection is closed here on every path.
            If SqlCn.State = ConnectionState.Open Then SqlCn.Close()
        End Try

        Return DataSet_.Tables(0)

    End Function
    ''' <summary>
    ''' Returns the top-level lines of one invoice header, with good name, unit name, technical
    ''' number, barcode and Count_DocD, the number of component rows under each line. Where_ is
    ''' appended as raw SQL after WHERE (1=1) on the outer query, so a non-empty filter must begin
    ''' with AND and may use any output column. Any error is rethrown after being recorded.
    ''' </summary>
    Public Function Select_All(ByVal SL_InvoiceH_ID_ As Long, ByVal Where_ As String) As DataTable

        Dim DataSet_ As New DataSet
        Dim SqlDa As New SqlClient.SqlDataAdapter
        Dim SqlCn As New SqlClient.SqlConnection(CnString)
        Dim SqlCmd As New SqlClient.SqlCommand
        Try

            Dim Str_Variable As String = ""
            ' Finds the company's default coding system. If there is none, the variable stays
            ' NULL, the barcode join matches nothing and Barcode comes back NULL.
            Str_Variable &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
            Str_Variable &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
            Str_Variable &= "FROM CM_CodingSystems CS" & vbCrLf
            Str_Variable &= "WHERE (CS.IsDefault = 1)" & vbCrLf
            Str_Variable &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Variable &= "" & vbCrLf

            Dim str_Sql As String = ""
            str_Sql &= "SELECT A.*" & vbCrLf
            str_Sql &= ",GC.Barcode" & vbCrLf
            str_Sql &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
            str_Sql &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            str_Sql &= ",GTNH.TechnicalNo" & vbCrLf
            ' Counts the rows that name this line as their parent, which is 0 for a line without
            ' components.
            str_Sql &= ",(SELECT COUNT(*) FROM SL_InvoiceD DD WHERE (DD.SL_InvoiceD_ID = A.RowID)) AS Count_DocD" & vbCrLf
            str_Sql &= "FROM SL_InvoiceD A " & vbCrLf
            str_Sql &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
            str_Sql &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
            str_Sql &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
            str_Sql &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf
            str_Sql &= "WHERE (A.SL_InvoiceH_ID = @SL_InvoiceH_ID)" & vbCrLf
            ' Keeps component rows out of the list; Select_All_2 returns them instead.
            str_Sql &= "AND (A.SL_InvoiceD_ID IS NULL)" & vbCrLf
            str_Sql &= "" & vbCrLf

            Dim Str_Select As String = ""
            ' READ UNCOMMITTED lets this separate connection read rows still held by an open write
            ' transaction. This is how Delete_4 sees lines inserted earlier in that transaction.
            Str_Select &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_Select &= Str_Variable & vbCrLf
            Str_Select &= "SELECT * FROM " & vbCrLf
            ' Wrapping the query in the derived table Q lets Where_ filter on joined and computed
            ' columns such as CM_Good_ID_N or Count_DocD.
            Str_Select &= "(" & str_Sql & ")Q" & vbCrLf
            ' The always-true condition lets Where_ be empty or start with AND without changing
            ' the SQL shape.
            Str_Select &= "WHERE (1=1) " & vbCrLf
            Str_Select &= Where_ & vbCrLf

            Str_Select &= "" & vbCrLf

            SqlCn.Open()
            With SqlCmd
                .Connection = SqlCn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str_Select
                .Parameters.AddWithValue("@SL_InvoiceH_ID", SL_InvoiceH_ID_)
                ' The company parameter is used only to pick the coding system for barcodes; the
                ' lines themselves are filtered by header id alone.
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
            End With
            SqlDa.SelectCommand = SqlCmd
            SqlDa.Fill(DataSet_)

        Catch SqlExc As SqlClient.SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_All"
            Throw

        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_All"
            Throw

        Finally
            SqlCmd.Dispose()
            SqlDa.Dispose()
            If SqlCn.State = ConnectionState.Open Then SqlCn.Close()
        End Try

        Return DataSet_.Tables(0)

    End Function
    ''' <summary>
    ''' Same query shape and columns as Select_All, but it returns the component rows whose parent
    ''' is SL_InvoiceD_ID_. Delete_2 relies on it when removing a line's children.
    ''' </summary>
    Public Function Select_All_2(ByVal SL_InvoiceD_ID_ As Long, ByVal Where_ As String) As DataTable

        Dim DataSet_ As New DataSet
        Dim SqlDa As New SqlClient.SqlDataAdapter
        Dim SqlCn As New SqlClient.SqlConnection(CnString)
        Dim SqlCmd As New SqlClient.SqlCommand
        Try

            Dim Str_Variable As String = ""
            Str_Variable &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
            Str_Variable &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
            Str_Variable &= "FROM CM_CodingSystems CS" & vbCrLf
            Str_Variable &= "WHERE (CS.IsDefault = 1)" & vbCrLf
            Str_Variable &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Variable &= "" & vbCrLf

            Dim str_Sql As String = ""
            str_Sql &= "SELECT A.*" & vbCrLf
            str_Sql &= ",GC.Barcode" & vbCrLf
            str_Sql &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
            str_Sql &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            str_Sql &= ",GTNH.TechnicalNo" & vbCrLf
            str_Sql &= ",(SELECT COUNT(*) FROM SL_InvoiceD DD WHERE (DD.SL_InvoiceD_ID = A.RowID)) AS Count_DocD" & vbCrLf
            str_Sql &= "FROM SL_InvoiceD A " & vbCrLf
            str_Sql &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
            str_Sql &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
            str_Sql &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
            str_Sql &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf
            ' Filters on the parent column only, with no header or top-level filter, so the result
            ' contains exactly the children of one line.
            str_Sql &= "WHERE (A.SL_InvoiceD_ID = @SL_InvoiceD_ID)" & vbCrLf
            str_Sql &= "" & vbCrLf

            Dim Str_Select As String = ""
            Str_Select &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_Select &= Str_Variable & vbCrLf
            Str_Select &= "SELECT * FROM " & vbCrLf
            Str_Select &= "(" & str_Sql & ")Q" & vbCrLf
            Str_Select &= "WHERE (1=1) " & vbCrLf
            Str_Select &= Where_ & vbCrLf

            Str_Select &= "" & vbCrLf

            SqlCn.Open()
            With SqlCmd
                .Connection = SqlCn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str_Select
                .Parameters.AddWithValue("@SL_InvoiceD_ID", SL_InvoiceD_ID_)
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
            End With
            SqlDa.SelectCommand = SqlCmd
            SqlDa.Fill(DataSet_)

        Catch SqlExc As SqlClient.SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_All_2"
            Throw

        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_All_2"
            Throw

        Finally
            SqlCmd.Dispose()
            SqlDa.Dispose()
            If SqlCn.State = ConnectionState.Open Then SqlCn.Close()
        End Try

        Return DataSet_.Tables(0)

    End Function

    ''' <summary>
    ''' Returns the header id of the line RowID_, or -1 when the row is not found or the query
    ''' fails. Errors are recorded in Err_ and not thrown. A separate connection with READ
    ''' UNCOMMITTED lets Update_, Update_2 and Delete_3 call it while their transaction is still
    ''' open.
    ''' </summary>
    Public Function Get_SL_InvoiceH_ID(ByVal RowID_ As Long) As Long

        Get_SL_InvoiceH_ID = -1

        Dim SqlCn As New SqlClient.SqlConnection(CnString)
        Dim SqlCmd As New SqlClient.SqlCommand
        Try

            Dim Str_Sql As String = ""

            Str_Sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_Sql &= "SELECT SL_InvoiceH_ID " & vbCrLf
            Str_Sql &= "FROM SL_InvoiceD A" & vbCrLf
            Str_Sql &= "WHERE (A.RowID = @RowID)" & vbCrLf
            Str_Sql &= "" & vbCrLf

            SqlCn.Open()
            With SqlCmd
                .Connection = SqlCn
                .CommandTimeout = 2000
                .CommandType = System.Data.CommandType.Text
                .CommandText = Str_Sql
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ' ExecuteScalar returns the first column of the first row. The result goes through
            ' GetNumericValue with -1 as its second argument before the CLng conversion.
            Get_SL_InvoiceH_ID = CLng(WelmeviaValidation.Validating.GetNumericValue(SqlCmd.ExecuteScalar, -1))

        Catch SqlExc As SqlClient.SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_SL_InvoiceH_ID"

        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_SL_InvoiceH_ID"

        Finally
            SqlCmd = Nothing
            ' The private connection is closed whether or not the query succeeded.
            If SqlCn.State = ConnectionState.Open Then SqlCn.Close()
        End Try

    End Function
    ''' <summary>
    ''' Returns the good id stored on line RowID_, or -1 when nothing is read or the query fails. It
    ''' follows the same connection and isolation pattern as Get_SL_InvoiceH_ID.
    ''' </summary>
    Public Function Get_CM_Good_ID(ByVal RowID_ As Long) As Long

        Get_CM_Good_ID = -1

        Dim SqlCn As New SqlClient.SqlConnection(CnString)
        Dim SqlCmd As New SqlClient.SqlCommand
        Try

            Dim Str_Sql As String = ""

            Str_Sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_Sql &= "SELECT CM_Good_ID " & vbCrLf
            Str_Sql &= "FROM SL_InvoiceD A" & vbCrLf
            Str_Sql &= "WHERE (A.RowID = @RowID)" & vbCrLf
            Str_Sql &= "" & vbCrLf

            SqlCn.Open()
            With SqlCmd
                .Connection = SqlCn
                .CommandTimeout = 2000
                .CommandType = System.Data.CommandType.Text
                .CommandText = Str_Sql
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Get_CM_Good_ID = CLng(WelmeviaValidation.Validating.GetNumericValue(SqlCmd.ExecuteScalar, -1))

        Catch SqlExc As SqlClient.SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_CM_Good_ID"

        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_CM_Good_ID"

        Finally
            SqlCmd = Nothing
            If SqlCn.State = ConnectionState.Open Then SqlCn.Close()
        End Try

    End Function
    ''' <summary>
    ''' Counts every SL_InvoiceD row of a header, component rows included, unlike CountDetail, which
    ''' counts top-level lines only. For example, two lines, one of which has three components, give
    ''' 5 here but CountDetail 2. Returns -1 on failure.
    ''' </summary>
    Public Function Get_Count_RowID(ByVal SL_InvoiceH_ID_ As Long) As Long

        Get_Count_RowID = -1

        Dim SqlCn As New SqlClient.SqlConnection(CnString)
        Dim SqlCmd As New SqlClient.SqlCommand
        Try

            Dim Str_Sql As String = ""

            Str_Sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_Sql &= "SELECT COUNT(A.RowID) " & vbCrLf
            Str_Sql &= "FROM SL_InvoiceD A" & vbCrLf
            Str_Sql &= "WHERE (A.SL_InvoiceH_ID = @SL_InvoiceH_ID)" & vbCrLf
            Str_Sql &= "" & vbCrLf

            SqlCn.Open()
            With SqlCmd
                ' No CommandTimeout is set here, so the SqlCommand default of 30 seconds applies
                ' instead of the 2000 used by the other reads.
                .Connection = SqlCn
                .CommandType = System.Data.CommandType.Text
                .CommandText = Str_Sql
                .Parameters.AddWithValue("@SL_InvoiceH_ID", SL_InvoiceH_ID_)
            End With
            Get_Count_RowID = CLng(WelmeviaValidation.Validating.GetNumericValue(SqlCmd.ExecuteScalar, -1))

        Catch SqlExc As SqlClient.SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_Count_RowID"

        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_Count_RowID"

        Finally
            SqlCmd = Nothing
            If SqlCn.State = ConnectionState.Open Then SqlCn.Close()
        End Try

    End Function

#End Region

End Class
End Namespace
