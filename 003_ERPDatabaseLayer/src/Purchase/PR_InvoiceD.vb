' Reads and writes purchase invoice detail lines in PR_InvoiceD and keeps the invoice header
' totals in PR_InvoiceH, PR_InvoiceIncrease and PR_InvoiceDecrease in step with every change.
' Inserts, updates and deletes run on the caller's Connection and Transaction, so the caller
' supplies both and decides whether to commit or roll back. The list and single-value readers open
' their own connection under READ UNCOMMITTED, which lets them see rows that transaction has not
' yet committed. When a line's good is a Product, the line gets one child row per component,
' linked back through PR_InvoiceD_ID. These children are rebuilt on update and deleted before
' their parent. Every single-row write ends by calling Update_SummurizeInHeader.
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaSQL
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.General.Functions

Namespace Purchase
Public Class PR_InvoiceD
#Region "Description"
    ''' <summary>
    ''' Each catch block in the class adds the routine name to this prefix and stores the result in
    ''' Err_.ErrRutine.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.PR_InvoiceD."
    ''' <summary>
    ''' The SQL builder calls for insert, update, delete and Select_By_RowID take this name, and so
    ''' does the RowID lookup after an insert. The hand-written queries spell PR_InvoiceD out
    ''' literally, so renaming the table means editing those strings as well.
    ''' </summary>
    Public Const TableName_ As String = "PR_InvoiceD"
    Public Const RowID As String = "RowID"
    ''' <summary>
    ''' Insert_2 fills this column from the current company's RowID. Update_2 does not list it, so a
    ''' line keeps the company it was created under.
    ''' </summary>
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const PR_InvoiceH_ID As String = "PR_InvoiceH_ID"
    ''' <summary>
    ''' This column links a row to another row of the same table. It is NULL for a top-level invoice
    ''' line. For a component row it holds the RowID of the parent line. The header sums, Select_All
    ''' and Delete_4 look only at rows where it is NULL.
    ''' </summary>
    Public Const PR_InvoiceD_ID As String = "PR_InvoiceD_ID"

    Public Const CM_Good_ID As String = "CM_Good_ID"
    Public Const CM_GoodTechnicalNoH_ID As String = "CM_GoodTechnicalNoH_ID"
    Public Const CM_MeasureUnit_ID As String = "CM_MeasureUnit_ID"
    ''' <summary>
    ''' These two columns hold the discount mode and the tax mode of a line. Component rows always
    ''' get PR_Fix_PercentOrPrice.Price for both.
    ''' </summary>
    Public Const PR_Fix_PercentOrPrice_ID_Discount As String = "PR_Fix_PercentOrPrice_ID_Discount"
    Public Const PR_Fix_PercentOrPrice_ID_Tax As String = "PR_Fix_PercentOrPrice_ID_Tax"
    Public Const DiscountPercent As String = "DiscountPercent"
    Public Const DiscountTot As String = "DiscountTot"
    Public Const TaxPercent As String = "TaxPercent"
    Public Const TaxTot As String = "TaxTot"
    ''' <summary>
    ''' Quantity and UnitPrice come from the caller. TotalPrice and PayableTot are always computed
    ''' in Insert_2 and Update_2 and are never taken as arguments.
    ''' </summary>
    Public Const Quantity As String = "Quantity"
    Public Const UnitPrice As String = "UnitPrice"
    Public Const TotalPrice As String = "TotalPrice"
    Public Const PayableTot As String = "PayableTot"

    Public Const RowDesc As String = "RowDesc"
    ''' <summary>
    ''' Insert_ finds the row it has just inserted through this value, so each insert needs a value
    ''' that no other row in the table has.
    ''' </summary>
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"
#End Region

#Region "Dispose"
    ''' <summary>
    ''' Only the write methods and Update_SummurizeInHeader use these two fields. The Select and
    ''' Get_ methods ignore them and open a connection of their own.
    ''' </summary>
    Private Transaction_ As SqlTransaction
    Private Connection_ As SqlConnection

    ''' <summary>
    ''' Setting this property after construction works the same as passing the transaction to the
    ''' constructor. Every later write command is attached to the transaction held here.
    ''' </summary>
    Public Property Transaction() As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal Value As SqlTransaction)
            Transaction_ = Value
        End Set
    End Property

    Public Property Connection() As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal Value As SqlConnection)
            Connection_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Use this constructor for any insert, update or delete, because those commands run on exactly
    ''' this connection and transaction.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    ''' <summary>
    ''' Leaves Connection_ and Transaction_ as Nothing. An object built this way can use the Select
    ''' and Get_ methods, but its writes have no connection unless both properties are set first.
    ''' </summary>
    Public Sub New()

    End Sub
#End Region

#Region "Insert"
    ''' <summary>
    ''' Inserts one invoice line and then, if a warehouse input header is found, a matching
    ''' warehouse line. If the good is a Product, it also inserts one zero-priced child row per
    ''' component. It returns True only when every step succeeds. On failure, rows already written
    ''' stay in the caller's transaction, so rolling them back is the caller's job.
    ''' </summary>
    Public Function Insert_( _
                            ByVal PR_InvoiceH_ID_ As Int64, _
                            ByVal CM_Good_ID_ As Int64, _
                            ByVal CM_GoodTechnicalNoH_ID_ As Object, _
                            ByVal CM_MeasureUnit_ID_ As Int64, _
                            ByVal PR_InvoiceD_ID_ As Object, _
                            ByVal PR_Fix_PercentOrPrice_ID_Discount_ As Integer, _
                            ByVal PR_Fix_PercentOrPrice_ID_Tax_ As Integer, _
                            ByVal DiscountPercent_ As Decimal, _
                            ByVal DiscountTot_ As Decimal, _
                            ByVal TaxPercent_ As Decimal, _
                            ByVal TaxTot_ As Decimal, _
                            ByVal Quantity_ As Decimal, _
                            ByVal UnitPrice_ As Decimal, _
                            ByVal RowDesc_ As String, _
                            ByVal UniqueIdentifierValue_ As String _
                            ) As Boolean

        ' Result_ stays False on every path that jumps to Line_Exit or ends in a catch.
        Dim Result_ As Boolean = False

        Try

            ' This first call writes the line itself and recalculates the header. The unnumbered
            ' line that follows reads back the new RowID by table name and UniqueIdentifierValue_.
            ' That RowID becomes the link for the warehouse line and for each component row.
            If Insert_2( _
                        PR_InvoiceH_ID_, _
                        CM_Good_ID_, _
                        CM_GoodTechnicalNoH_ID_, _
                        CM_MeasureUnit_ID_, _
                        PR_InvoiceD_ID_, _
                        PR_Fix_PercentOrPrice_ID_Discount_, _
                        PR_Fix_PercentOrPrice_ID_Tax_, _
                        DiscountPercent_, _
                        DiscountTot_, _
                        TaxPercent_, _
                        TaxTot_, _
                        Quantity_, _
                        UnitPrice_, _
                        RowDesc_, _
                        UniqueIdentifierValue_) = False Then GoTo Line_Exit

            'درج قطعه واقعی در صورت فاکتور
            Dim PR_InvoiceD_ID__ As Int64 = CLng(Get_RowID_By_UniqueIdentifier(TableName_, UniqueIdentifierValue_))
            ' The warehouse objects get the same connection and transaction, so their rows are
            ' committed or rolled back together with the invoice line.
            Dim WH_InputDocH_ = New ERP_DatabaseLayer.Warehouse.WH_InputDocH(Transaction_, Connection_)
            Dim WH_InputDocH_ID_ As Int64
            ' The header is looked up with the literal 3, the invoice header ID and True. A result
            ' of -1 means no warehouse line is written, and the method goes on to the component
            ' step.
            WH_InputDocH_ID_ = WH_InputDocH_.Get_RowID(3, PR_InvoiceH_ID_, True)

            If WH_InputDocH_ID_ <> -1 Then
                Dim UniqueIdentifierValueI_ As String = Get_UniqueIdentifier.ToString
                Dim WH_InputDocD_ = New ERP_DatabaseLayer.Warehouse.WH_InputDocD(Transaction_, Connection_)

                ' The warehouse line copies the good, technical number, unit, quantity and unit
                ' price, and it stores the new invoice line's RowID as its back-reference. It gets
                ' an empty description and a freshly generated unique identifier.
                If WH_InputDocD_.Insert_( _
                            WH_InputDocH_ID_, _
                            CM_Good_ID_, _
                            CM_GoodTechnicalNoH_ID_, _
                            CM_MeasureUnit_ID_, _
                            -1, _
                            Quantity_, _
                            UnitPrice_, _
                            PR_InvoiceD_ID__, _
                            "", _
                            UniqueIdentifierValueI_) = False Then GoTo Line_Exit
            End If

            'بررسی کنیم اگر کالا دارای اجزا بود اجزا را هم درج کنیم
            Dim CM_Good_ = New ERP_DatabaseLayer.CommodityManagement.CM_Good
            ' CM_Good is built without a connection or transaction. Any good whose type is not
            ' Product skips the component loop entirely.
            If CM_Good_.Get_CM_Fix_GoodType1_ID(CM_Good_ID_) = ERP_Common.Enums.CM_Fix_GoodType1.Product Then

                Dim CM_GoodComponents_ = New ERP_DatabaseLayer.CommodityManagement. _
                                        CM_GoodComponents
                Dim DT_ As DataTable
                ' Passing an empty filter returns every component row listed for this good. If the
                ' table is empty, the loop body never runs.
                DT_ = CM_GoodComponents_.Select_All(CM_Good_ID_, "")

                For I As Integer = 0 To DT_.Rows.Count - 1
                    ' The component good, unit and per-unit quantity are read from the columns
                    ' CM_Good_ID_Component, CM_MeasureUnit_ID and ComponentQuantity. Each read
                    ' passes -1 as the default.
                    Dim CM_Good_ID_Component As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating. _
                                                        GetNumericValue(DT_.Rows(I)("CM_Good_ID_Component"), -1D)
                    Dim CM_MeasureUnit_ID_Component As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating. _
                                                               GetNumericValue(DT_.Rows(I)(CM_MeasureUnit_ID), -1D)
                    Dim Quantity_Component As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating. _
                                                        GetNumericValue(DT_.Rows(I)("ComponentQuantity"), -1D)

                    Dim UniqueIdentifierValueI As String = Get_UniqueIdentifier.ToString
                    ' The child quantity scales with the parent quantity. For example, a parent
                    ' quantity of 3 and a ComponentQuantity of 2 give a child row of 6.
                    Dim Quantity__ As Decimal = Quantity_ * Quantity_Component
                    ' Each child points to the new parent through PR_InvoiceD__ and has no
                    ' technical number. Its unit price is 0, so its TotalPrice and PayableTot are
                    ' 0. Because the header sums skip rows with a parent, the child never changes
                    ' the invoice totals. Even so, every child insert runs
                    ' Update_SummurizeInHeader again.
                    If Insert_2( _
                                PR_InvoiceH_ID_, _
                                CM_Good_ID_Component, _
                                -1, _
                                CM_MeasureUnit_ID_Component, _
                                PR_InvoiceD_ID__, _
                                ERP_Common.Enums.PR_Fix_PercentOrPrice.Price, _
                                ERP_Common.Enums.PR_Fix_PercentOrPrice.Price, _
                                0, _
                                0, _
                                0, _
                                0, _
                                Quantity__, _
                                0, _
                                "", _
                                UniqueIdentifierValueI) = False Then GoTo Line_Exit

                Next
            End If

            Result_ = True

        Catch SqlExc As SqlException
            ' For a SqlException, ErrNumber joins the VB error number and the SQL error code with
            ' a slash. The general catch stores Err.Number on its own.
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Insert_"

        Catch Exc As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Insert_"

        Finally
        End Try
' This label sits outside Try. A GoTo from inside the Try block lands here and returns the False
' that Result_ still holds.
Line_Exit:
        Return Result_
    End Function

    ''' <summary>
    ''' Writes a single PR_InvoiceD row from the given values and then recalculates its header. A
    ''' value of -1 in either of the two Object parameters means the column is stored as NULL.
    ''' </summary>
    Private Function Insert_2( _
                            ByVal PR_InvoiceH_ID_ As Int64, _
                            ByVal CM_Good_ID_ As Int64, _
                            ByVal CM_GoodTechnicalNoH_ID_ As Object, _
                            ByVal CM_MeasureUnit_ID_ As Int64, _
                            ByVal PR_InvoiceD_ID_ As Object, _
                            ByVal PR_Fix_PercentOrPrice_ID_Discount_ As Integer, _
                            ByVal PR_Fix_PercentOrPrice_ID_Tax_ As Integer, _
                            ByVal DiscountPercent_ As Decimal, _
                            ByVal DiscountTot_ As Decimal, _
                            ByVal TaxPercent_ As Decimal, _
                            ByVal TaxTot_ As Decimal, _
                            ByVal Quantity_ As Decimal, _
                            ByVal UnitPrice_ As Decimal, _
                            ByVal RowDesc_ As String, _
                            ByVal UniqueIdentifierValue_ As String _
                            ) As Boolean

        Dim Result_ As Boolean = False
        ' The builder returns a new command that replaces this one. Finally disposes whichever
        ' command SqlCmd_ holds when it runs.
        Dim SqlCmd_ As New SqlClient.SqlCommand

        Try

            ' -1 is the sentinel callers use for "no technical number" and "no parent line".
            ' Swapping it for DBNull.Value makes the column NULL, and a NULL PR_InvoiceD_ID is
            ' what marks a top-level line.
            If CM_GoodTechnicalNoH_ID_ = -1 Then CM_GoodTechnicalNoH_ID_ = DBNull.Value
            If PR_InvoiceD_ID_ = -1 Then PR_InvoiceD_ID_ = DBNull.Value

            ' Example: Quantity 4 and UnitPrice 250 give TotalPrice 1000. Adding TaxTot 90 and
            ' subtracting DiscountTot 50 gives PayableTot 1040. The line's percent fields are
            ' stored as given, but neither calculation uses them.
            Dim TotalPrice_ As Decimal = Quantity_ * UnitPrice_
            Dim PayableTot_ As Decimal = (TotalPrice_ + TaxTot_) - DiscountTot_

            ' The company comes from the shared current-company info, not from an argument, so
            ' callers cannot write a line under a different company.
            Dim GN_Company_ID_ As Integer = CInt(ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)

            ' Fields_ and Values_ are paired by position. A column added to or removed from one
            ' array must change at the same index in the other.
            Dim Fields_() As Object = { _
                                        GN_Company_ID, _
                                        PR_InvoiceH_ID, _
                                        PR_InvoiceD_ID, _
                                        CM_Good_ID, _
                                        CM_GoodTechnicalNoH_ID, _
                                        CM_MeasureUnit_ID, _
                                        PR_Fix_PercentOrPrice_ID_Discount, _
                                        PR_Fix_PercentOrPrice_ID_Tax, _
                                        DiscountPercent, _
                                        DiscountTot, _
                                        TaxPercent, _
                                        TaxTot, _
                                        Quantity, _
                                        UnitPrice, _
                                        TotalPrice, _
                                        PayableTot, _
                                        RowDesc, _
                                        UniqueIdentifierValue _
                                       }

            Dim Values_() As Object = { _
                                        GN_Company_ID_, _
                                        PR_InvoiceH_ID_, _
                                        PR_InvoiceD_ID_, _
                                        CM_Good_ID_, _
                                        CM_GoodTechnicalNoH_ID_, _
                                        CM_MeasureUnit_ID_, _
                                        PR_Fix_PercentOrPrice_ID_Discount_, _
                                        PR_Fix_PercentOrPrice_ID_Tax_, _
                                        DiscountPercent_, _
                                        DiscountTot_, _
                                        TaxPercent_, _
                                        TaxTot_, _
                                        Quantity_, _
                                        UnitPrice_, _
                                        TotalPrice_, _
                                        PayableTot_, _
                                        RowDesc_, _
                                        UniqueIdentifierValue_ _
                                       }

            'create insert command for PR_InvoiceD
            SqlCmd_ = SQL_Builder.Build_Insert_Command(TableName_, Fields_, Values_)

            'Set SQL command for insert new row
            With SqlCmd_
                ' Binding the command to the caller's connection and transaction is what makes
                ' this insert part of the caller's unit of work. The timeout is 300 seconds.
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With

            'Excute command for insert new row
            SqlCmd_.ExecuteNonQuery()

            'اینجا باید فاکتور اصلی آپدیت شود، اگر نیاز به اضافه شود به آن
            'در اینجا باید مجموع قطعات جدول اصلی با محاسبات مجدد، تخفیف و مالیات و غیره در همان جدول ذخیره شود
            If Update_SummurizeInHeader(PR_InvoiceH_ID_) = False Then GoTo Line_Exit

            Result_ = True
' The label sits inside Try, so a failed header update skips Result_ = True but does not skip the
' Finally block that disposes the command.
Line_Exit:

        Catch SqlExc As SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            ' Errors here are recorded under the routine name Insert_, the same name the public
            ' method uses.
            Err_.ErrRutine = ClassFullName_ & "Insert_"

        Catch Exc As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Insert_"

        Finally
            SqlCmd_.Dispose()
        End Try

        Return Result_
    End Function
#End Region

#Region "Update"
    ''' <summary>
    ''' Replaces one invoice line. It deletes the line's component rows, rewrites the line, and
    ''' recreates the components from the new good and quantity if that good is a Product. Each step
    ''' recalculates the header. The line's RowID, invoice header and unique identifier do not
    ''' change.
    ''' </summary>
    Public Function Update_( _
                            ByVal RowID_ As Int64, _
                            ByVal CM_Good_ID_ As Int64, _
                            ByVal CM_GoodTechnicalNoH_ID_ As Object, _
                            ByVal CM_MeasureUnit_ID_ As Int64, _
                            ByVal Quantity_ As Decimal, _
                            ByVal PR_Fix_PercentOrPrice_ID_Discount_ As Integer, _
                            ByVal PR_Fix_PercentOrPrice_ID_Tax_ As Integer, _
                            ByVal DiscountPercent_ As Decimal, _
                            ByVal DiscountTot_ As Decimal, _
                            ByVal TaxPercent_ As Decimal, _
                            ByVal TaxTot_ As Decimal, _
                            ByVal UnitPrice_ As Decimal, _
                            ByVal RowDesc_ As String _
                            ) As Boolean

        Dim Result_ As Boolean = False

        Try

            'all components of goods was delected
            If Delete_2(RowID_) = False Then GoTo Line_Exit

            ' Delete_2 has already removed every child row of this line at this point. If Update_2
            ' then fails, those deletions stay pending in the caller's transaction.
            If Update_2( _
                        RowID_, _
                        CM_Good_ID_, _
                        CM_GoodTechnicalNoH_ID_, _
                        CM_MeasureUnit_ID_, _
                        Quantity_, _
                        PR_Fix_PercentOrPrice_ID_Discount_, _
                        PR_Fix_PercentOrPrice_ID_Tax_, _
                        DiscountPercent_, _
                        DiscountTot_, _
                        TaxPercent_, _
                        TaxTot_, _
                        UnitPrice_, _
                        RowDesc_) = False Then GoTo Line_Exit

            'بررسی کنیم اگر کالا دارای اجزا بود اجزا را هم درج کنیم
            Dim CM_Good_ = New ERP_DatabaseLayer.CommodityManagement.CM_Good
            ' If the good has changed to one that is not a Product, the old components are gone
            ' and no new ones are created.
            If CM_Good_.Get_CM_Fix_GoodType1_ID(CM_Good_ID_) = ERP_Common.Enums.CM_Fix_GoodType1.Product Then

                Dim PR_InvoiceD_ID_ As Int64 = RowID_
                Dim PR_InvoiceH_ID_ As Int64 = -1

                Dim DT__ As DataTable
                ' The header ID is read through Select_By_RowID. That method uses its own
                ' connection and takes no part in the caller's transaction. If no row comes back,
                ' PR_InvoiceH_ID_ stays -1 and the components are inserted against -1.
                DT__ = Select_By_RowID(RowID_)

                If DT__.Rows.Count > 0 Then
                    PR_InvoiceH_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating. _
                                        GetNumericValue(DT__.Rows(0)(PR_InvoiceH_ID), -1D)
                End If

                Dim CM_GoodComponents_ = New ERP_DatabaseLayer.CommodityManagement. _
                                        CM_GoodComponents()
                Dim DT_ As DataTable
                ' The component list is read again for the good now on the line, which may differ
                ' from the good the old components came from.
                DT_ = CM_GoodComponents_.Select_All(CM_Good_ID_, "")

                For I As Integer = 0 To DT_.Rows.Count - 1
                    Dim CM_Good_ID_Component As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating. _
                                                        GetNumericValue(DT_.Rows(I)("CM_Good_ID_Component"), -1D)
                    Dim CM_MeasureUnit_ID_Component As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating. _
                                                               GetNumericValue(DT_.Rows(I)(CM_MeasureUnit_ID), -1D)
                    Dim Quantity_Component As Decimal = WelmeviaLibrary.WelmeviaValidation.Validating. _
                                                        GetNumericValue(DT_.Rows(I)("ComponentQuantity"), -1D)

                    Dim UniqueIdentifierValueI As String = Get_UniqueIdentifier.ToString
                    ' As in Insert_, the child quantity is the new line quantity times the
                    ' component quantity. For example, 5 × 2 gives 10.
                    Dim Quantity__ As Decimal = Quantity_ * Quantity_Component
                    ' The new children link to this line's existing RowID. They carry zero price,
                    ' tax and discount, so they add nothing to the header sums.
                    If Insert_2( _
                                PR_InvoiceH_ID_, _
                                CM_Good_ID_Component, _
                                -1, _
                                CM_MeasureUnit_ID_Component, _
                                PR_InvoiceD_ID_, _
                                ERP_Common.Enums.PR_Fix_PercentOrPrice.Price, _
                                ERP_Common.Enums.PR_Fix_PercentOrPrice.Price, _
                                0, _
                                0, _
                                0, _
                                0, _
                                Quantity__, _
                                0, _
                                "", _
                                UniqueIdentifierValueI) = False Then GoTo Line_Exit

                Next

            End If

            Result_ = True
Line_Exit:

        Catch SqlExc As SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            ' Errors in this method and in Update_2 are both recorded under the routine name
            ' Update_.
            Err_.ErrRutine = ClassFullName_ & "Update_"

        Catch Exc As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_"

        Finally
        End Try

        Return Result_
    End Function

    ''' <summary>
    ''' Rewrites the editable columns of one row by RowID and recalculates its header. Company,
    ''' header, parent link and UniqueIdentifierValue are not in the field list, so they keep their
    ''' stored values.
    ''' </summary>
    Private Function Update_2( _
                            ByVal RowID_ As Int64, _
                            ByVal CM_Good_ID_ As Int64, _
                            ByVal CM_GoodTechnicalNoH_ID_ As Object, _
                            ByVal CM_MeasureUnit_ID_ As Int64, _
                            ByVal Quantity_ As Decimal, _
                            ByVal PR_Fix_PercentOrPrice_ID_Discount_ As Integer, _
                            ByVal PR_Fix_PercentOrPrice_ID_Tax_ As Integer, _
                            ByVal DiscountPercent_ As Decimal, _
                            ByVal DiscountTot_ As Decimal, _
                            ByVal TaxPercent_ As Decimal, _
                            ByVal TaxTot_ As Decimal, _
                            ByVal UnitPrice_ As Decimal, _
                            ByVal RowDesc_ As String _
                            ) As Boolean

        Dim Result_ As Boolean = False
        Dim SqlCmd_ As New SqlClient.SqlCommand

        Try

            ' Unlike Insert_2, this method has no parent-link parameter, so an update never moves
            ' a line between parent and child.
            If CM_GoodTechnicalNoH_ID_ = -1 Then CM_GoodTechnicalNoH_ID_ = DBNull.Value

            ' The derived totals are recomputed from the new values with the same formulas as
            ' Insert_2. For example, Quantity 2 × UnitPrice 300 = 600 total; with TaxTot 54 and
            ' DiscountTot 0, PayableTot is 654.
            Dim TotalPrice_ As Decimal = Quantity_ * UnitPrice_
            Dim PayableTot_ As Decimal = (TotalPrice_ + TaxTot_) - DiscountTot_

            ' These arrays are paired by position, exactly as in Insert_2.
            Dim Fields_() As Object = { _
                                        CM_Good_ID, _
                                        CM_GoodTechnicalNoH_ID, _
                                        CM_MeasureUnit_ID, _
                                        PR_Fix_PercentOrPrice_ID_Discount, _
                                        PR_Fix_PercentOrPrice_ID_Tax, _
                                        DiscountPercent, _
                                        DiscountTot, _
                                        TaxPercent, _
                                        TaxTot, _
                                        Quantity, _
                                        UnitPrice, _
                                        TotalPrice, _
                                        PayableTot, _
                                        RowDesc _
                                       }

            Dim Values_() As Object = { _
                                        CM_Good_ID_, _
                                        CM_GoodTechnicalNoH_ID_, _
                                        CM_MeasureUnit_ID_, _
                                        PR_Fix_PercentOrPrice_ID_Discount_, _
                                        PR_Fix_PercentOrPrice_ID_Tax_, _
                                        DiscountPercent_, _
                                        DiscountTot_, _
                                        TaxPercent_, _
                                        TaxTot_, _
                                        Quantity_, _
                                        UnitPrice_, _
                                        TotalPrice_, _
                                        PayableTot_, _
                                        RowDesc_ _
                                       }

            'build  update command for PR_InvoiceD table
            SqlCmd_ = SQL_Builder.Build_Update_Command(TableName_, Fields_, Values_, "(RowID = @RowID)")

            'Set current SQL command for update old row
            With SqlCmd_
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                ' The builder's condition "(RowID = @RowID)" refers to this parameter. Without it,
                ' the command would fail for an undeclared variable.
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            'Excute command for update current row
            SqlCmd_.ExecuteNonQuery()

            ' The header is looked up after the update on a separate READ UNCOMMITTED connection.
            ' That connection can read the row even though the change has not been committed.
            Dim PR_InvoiceH_ID_ As Int64 = Get_PR_InvoiceH_ID(RowID_)

            'اینجا باید فاکتور اصلی آپدیت شود، اگر نیاز به اضافه شود به آن
            'در اینجا باید مجموع قطعات جدول اصلی با محاسبات مجدد، تخفیف و مالیات و غیره در همان جدول ذخیره شود
            If Update_SummurizeInHeader(PR_InvoiceH_ID_) = False Then GoTo Line_Exit


            Result_ = True
Line_Exit:

        Catch SqlExc As SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_"

        Catch Exc As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_"

        Finally
            SqlCmd_.Dispose()
        End Try

        Return Result_
    End Function

    ''' <summary>
    ''' Recalculates one invoice header in a single SQL batch on the caller's transaction. It sums
    ''' the top-level lines, rederives any percent-based header discount and tax, and refreshes the
    ''' percent-based increase and decrease rows. It then writes the item sums, the increase and
    ''' decrease sums, the line count and PayableTot back to PR_InvoiceH.
    ''' </summary>
    Public Function Update_SummurizeInHeader(ByVal PR_InvoiceH_ID_ As Int64) As Boolean

        Dim Result_ As Boolean = False
        Dim SqlCmd_ As New SqlClient.SqlCommand

        Try
            Dim CMD As String = ""
            ' The sum and count variables start at 0, so an invoice with no lines ends with zero
            ' totals, not NULL ones.
            CMD &= "DECLARE @CountDetail AS INT = 0" & vbCrLf
            CMD &= "DECLARE @SumItemTot AS MONEY = 0" & vbCrLf
            CMD &= "DECLARE @SumDiscountItemTot AS MONEY = 0" & vbCrLf
            CMD &= "DECLARE @SumTaxItemTot AS MONEY = 0" & vbCrLf
            CMD &= "DECLARE @SumInvoiceIncreaseTot AS MONEY = 0" & vbCrLf
            CMD &= "DECLARE @SumInvoiceDecreaseTot AS MONEY = 0" & vbCrLf
            CMD &= "DECLARE @PayableTot AS MONEY = 0" & vbCrLf
            CMD &= "DECLARE @DiscountTot AS MONEY = 0" & vbCrLf
            CMD &= "DECLARE @TaxTot AS MONEY = 0" & vbCrLf

            ' These variables have no initial value. If no header row matches, they stay NULL,
            ' both IF tests below are false, and the header discount and tax are left alone.
            CMD &= "DECLARE @PR_Fix_PercentOrPrice_ID_Discount_H AS TINYINT" & vbCrLf
            CMD &= "DECLARE @PR_Fix_PercentOrPrice_ID_Tax_H AS TINYINT" & vbCrLf
            CMD &= "DECLARE @DiscountPercent_H AS FLOAT" & vbCrLf
            CMD &= "DECLARE @TaxPercent_H AS FLOAT" & vbCrLf & vbCrLf

            'MiniProgramming
            CMD &= "SELECT @SumItemTot = ISNULL(SUM(A.TotalPrice),0)" & vbCrLf
            CMD &= ",@SumDiscountItemTot = ISNULL(SUM(A.DiscountTot),0)" & vbCrLf
            CMD &= ",@SumTaxItemTot = ISNULL(SUM(A.TaxTot),0)" & vbCrLf
            CMD &= ",@CountDetail = COUNT(*)" & vbCrLf
            CMD &= "FROM dbo.PR_InvoiceD A" & vbCrLf
            CMD &= "WHERE (A.PR_InvoiceH_ID = @PR_InvoiceH_ID)" & vbCrLf
            ' Child rows are left out, so CountDetail counts only top-level lines. ISNULL turns
            ' the NULL that SUM gives over zero rows into 0.
            CMD &= "AND (A.PR_InvoiceD_ID IS NULL)" & vbCrLf & vbCrLf

            'MiniProgramming
            CMD &= "SELECT @PR_Fix_PercentOrPrice_ID_Discount_H = ISNULL(A.PR_Fix_PercentOrPrice_ID_Discount,2)" & vbCrLf
            ' A NULL mode becomes 2, which never takes the percent branch below. A NULL percent
            ' becomes 0.
            CMD &= ",@PR_Fix_PercentOrPrice_ID_Tax_H = ISNULL(A.PR_Fix_PercentOrPrice_ID_Tax,2)" & vbCrLf
            CMD &= ",@DiscountPercent_H = ISNULL(A.DiscountPercent,0)" & vbCrLf
            CMD &= ",@TaxPercent_H = ISNULL(A.TaxPercent,0)" & vbCrLf
            CMD &= "FROM PR_InvoiceH A" & vbCrLf
            CMD &= "WHERE (A.RowID = @PR_InvoiceH_ID)" & vbCrLf & vbCrLf

            'MiniProgramming
            CMD &= "IF @PR_Fix_PercentOrPrice_ID_Discount_H = 1" & vbCrLf
            ' With discount mode 1, the header discount is rederived from the gross line total.
            ' For example, DiscountPercent 5 on SumItemTot 1000 gives DiscountTot 50. When
            ' SumItemTot is 0 or less, the discount is set to 0. Any other mode keeps the stored
            ' DiscountTot.
            CMD &= "BEGIN" & vbCrLf
            CMD &= vbTab & "IF @SumItemTot > 0" & vbCrLf
            CMD &= vbTab & "BEGIN" & vbCrLf
            CMD &= vbTab & vbTab & "UPDATE PR_InvoiceH" & vbCrLf
            CMD &= vbTab & vbTab & "SET DiscountTot = ((@DiscountPercent_H * @SumItemTot) / 100)" & vbCrLf
            CMD &= vbTab & vbTab & "WHERE (RowID = @PR_InvoiceH_ID)" & vbCrLf
            CMD &= vbTab & "END" & vbCrLf
            CMD &= vbTab & "ELSE" & vbCrLf
            CMD &= vbTab & "BEGIN" & vbCrLf
            CMD &= vbTab & vbTab & "UPDATE PR_InvoiceH" & vbCrLf
            CMD &= vbTab & vbTab & "SET DiscountTot = 0" & vbCrLf
            CMD &= vbTab & vbTab & "WHERE (RowID = @PR_InvoiceH_ID)" & vbCrLf
            CMD &= vbTab & "END" & vbCrLf
            CMD &= "END" & vbCrLf & vbCrLf

            'MiniProgramming
            CMD &= "IF @PR_Fix_PercentOrPrice_ID_Tax_H = 1" & vbCrLf
            ' The tax follows the same rule as the discount. For example, TaxPercent 9 on
            ' SumItemTot 1000 gives TaxTot 90. Any mode other than 1 leaves the stored TaxTot
            ' untouched.
            CMD &= "BEGIN" & vbCrLf
            CMD &= vbTab & "IF @SumItemTot > 0" & vbCrLf
            CMD &= vbTab & "BEGIN" & vbCrLf
            CMD &= vbTab & vbTab & "UPDATE PR_InvoiceH" & vbCrLf
            CMD &= vbTab & vbTab & "SET TaxTot = ((@TaxPercent_H * @SumItemTot) / 100)" & vbCrLf
            CMD &= vbTab & vbTab & "WHERE (RowID = @PR_InvoiceH_ID)" & vbCrLf
            CMD &= vbTab & "END" & vbCrLf
            CMD &= vbTab & "ELSE" & vbCrLf
            CMD &= vbTab & "BEGIN" & vbCrLf
            CMD &= vbTab & vbTab & "UPDATE PR_InvoiceH" & vbCrLf
            CMD &= vbTab & vbTab & "SET TaxTot = 0" & vbCrLf
            CMD &= vbTab & vbTab & "WHERE (RowID = @PR_InvoiceH_ID)" & vbCrLf
            CMD &= vbTab & "END" & vbCrLf
            CMD &= "END" & vbCrLf & vbCrLf

            'MiniProgramming
            CMD &= "SELECT @DiscountTot = A.DiscountTot" & vbCrLf
            ' DiscountTot and TaxTot are read back only after the IF blocks run. That way the
            ' payable total uses the freshly derived amount in percent mode and the stored amount
            ' in any other mode.
            CMD &= ",@TaxTot = A.TaxTot" & vbCrLf
            CMD &= "FROM PR_InvoiceH A" & vbCrLf
            CMD &= "WHERE (A.RowID = @PR_InvoiceH_ID)" & vbCrLf & vbCrLf

            'MiniProgramming
            CMD &= "UPDATE PR_InvoiceIncrease" & vbCrLf
            ' Only increase rows with mode 1 are rescaled to their percent of SumItemTot. For
            ' example, 3 percent of 1000 gives 30. Rows in any other mode keep their IncreaseTot.
            CMD &= "SET IncreaseTot = ((IncreasePercent * @SumItemTot) / 100)" & vbCrLf
            CMD &= "WHERE (PR_InvoiceH_ID = @PR_InvoiceH_ID)" & vbCrLf
            CMD &= "AND (PR_Fix_PercentOrPrice_ID = 1)" & vbCrLf & vbCrLf

            'MiniProgramming
            CMD &= "UPDATE PR_InvoiceDecrease" & vbCrLf
            ' Decrease rows in mode 1 are rescaled the same way from DecreasePercent.
            CMD &= "SET DecreaseTot = ((DecreasePercent * @SumItemTot) / 100)" & vbCrLf
            CMD &= "WHERE (PR_InvoiceH_ID = @PR_InvoiceH_ID)" & vbCrLf
            CMD &= "AND (PR_Fix_PercentOrPrice_ID = 1)" & vbCrLf & vbCrLf

            'MiniProgramming
            CMD &= "SELECT @SumInvoiceIncreaseTot = ISNULL(SUM(A.IncreaseTot),0)" & vbCrLf
            ' The increase and decrease sums cover every row of the invoice, whatever its mode.
            ' They are taken after the rescaling, so they include the updated amounts.
            CMD &= "FROM PR_InvoiceIncrease A" & vbCrLf
            CMD &= "WHERE (A.PR_InvoiceH_ID = @PR_InvoiceH_ID)" & vbCrLf & vbCrLf

            'MiniProgramming
            CMD &= "SELECT @SumInvoiceDecreaseTot = ISNULL(SUM(A.DecreaseTot),0)" & vbCrLf
            CMD &= "FROM PR_InvoiceDecrease A" & vbCrLf
            CMD &= "WHERE (A.PR_InvoiceH_ID = @PR_InvoiceH_ID)" & vbCrLf & vbCrLf

            'MiniProgramming
            CMD &= "SET @PayableTot = ((@SumItemTot + @SumTaxItemTot + @SumInvoiceIncreaseTot + @TaxTot) - (@SumDiscountItemTot + @SumInvoiceDecreaseTot + @DiscountTot) )" & vbCrLf & vbCrLf

            'MiniProgramming
            CMD &= "UPDATE dbo.PR_InvoiceH" & vbCrLf
            ' Example for @PayableTot: SumItemTot 1000, SumTaxItemTot 20, increases 30 and header
            ' TaxTot 90 add up to 1140. SumDiscountItemTot 10, decreases 0 and header DiscountTot
            ' 50 add up to 60. PayableTot is therefore 1080. This UPDATE then stores it together
            ' with the sums and the count.
            CMD &= "SET SumItemTot = @SumItemTot" & vbCrLf
            CMD &= ",SumDiscountItemTot = @SumDiscountItemTot" & vbCrLf
            CMD &= ",SumTaxItemTot = @SumTaxItemTot" & vbCrLf
            CMD &= ",SumInvoiceIncreaseTot = @SumInvoiceIncreaseTot" & vbCrLf
            CMD &= ",SumInvoiceDecreaseTot = @SumInvoiceDecreaseTot" & vbCrLf
            CMD &= ",PayableTot = @PayableTot" & vbCrLf
            CMD &= ",CountDetail = @CountDetail" & vbCrLf
            CMD &= "WHERE (RowID = @PR_InvoiceH_ID)" & vbCrLf

            'Update Header
            With SqlCmd_
                ' Running on the caller's connection and transaction lets the batch see lines
                ' inserted or changed earlier in the same unit of work. The single @PR_InvoiceH_ID
                ' parameter serves every statement in the batch.
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                .CommandText = CMD
                .Parameters.AddWithValue("@PR_InvoiceH_ID", PR_InvoiceH_ID_)
            End With

            'Excute command for update current row
            SqlCmd_.ExecuteNonQuery()

            Result_ = True
Line_Exit:

        Catch SqlExc As SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_SummurizeInHeader"

        Catch Exc As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_SummurizeInHeader"

        Finally
        End Try

        Return Result_
    End Function
#End Region

#Region "Delete"
    ''' <summary>
    ''' Deletes one line together with its component rows. Each row is removed through Delete_3, so
    ''' the header is recalculated after every removal.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Int64) As Boolean

        Dim Result_ As Boolean = False

        Try

            ' The children go first, so no row is left pointing at a RowID that no longer exists.
            If Delete_2(RowID_) = False Then GoTo Lable_Exit

            ' Delete_3 is called directly because this RowID is a parent line, not a child
            ' returned by Select_All_2.
            If Delete_3(RowID_) = False Then GoTo Lable_Exit

            Result_ = True
Lable_Exit:

        Catch SqlExc As SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_"

        Catch Exc As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_"

        Finally
        End Try

        Return Result_
    End Function

    ''' <summary>
    ''' Deletes every row whose parent link equals the given line ID. It returns True even when
    ''' there are none. If a child delete fails, the rows removed before it stay deleted within the
    ''' caller's transaction.
    ''' </summary>
    Private Function Delete_2(ByVal PR_InvoiceD_ID_ As Int64) As Boolean

        Dim Result_ As Boolean = False
        Try
            Dim DT_ As DataTable
            Dim RowID__ As Int64

            ' Select_All_2 reads on its own READ UNCOMMITTED connection, so it also finds children
            ' that were inserted earlier in the caller's open transaction.
            DT_ = Select_All_2(PR_InvoiceD_ID_, "")

            For I As Integer = 0 To DT_.Rows.Count - 1
                RowID__ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(I)(RowID), -1D)
                ' Each child goes through Delete_3, so the header is recalculated once per child
                ' as well as once for the parent.
                If Delete_3(RowID__) = False Then GoTo Lable_Exit
            Next
            Result_ = True
Lable_Exit:

        Catch SqlExc As SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_2"

        Catch Exc As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_2"

        Finally
        End Try

        Return Result_
    End Function

    ''' <summary>
    ''' Deletes exactly one row by RowID on the caller's transaction and then recalculates the
    ''' header of the invoice that row belonged to.
    ''' </summary>
    Private Function Delete_3(ByVal RowID_ As Int64) As Boolean

        Dim Result_ As Boolean = False
        Dim SqlCmd_ As New SqlClient.SqlCommand

        Try
            ' The builder gets RowID as the only key column, so only the row with this ID matches.
            Dim Fields_() As Object = { _
                                        RowID _
                                       }

            Dim Values_() As Object = { _
                                        RowID_ _
                                       }

            'build delete command for PR_InvoiceD
            SqlCmd_ = SQL_Builder.Build_Delete_Command(TableName_, Fields_, Values_)

            'Set current SQL command for delete row
            With SqlCmd_
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With

            ' The header ID must be read before the delete runs. Afterwards the lookup finds no
            ' row and returns -1, and the recalculation would then target no invoice.
            Dim PR_InvoiceH_ID_ As Int64 = Get_PR_InvoiceH_ID(RowID_)

            'Excute command to delete current row of PR_InvoiceD
            SqlCmd_.ExecuteNonQuery()

            'اینجا باید فاکتور اصلی آپدیت شود، اگر نیاز به اضافه شود به آن
            'در اینجا باید مجموع قطعات جدول اصلی با محاسبات مجدد، تخفیف و مالیات و غیره در همان جدول ذخیره شود
            If Update_SummurizeInHeader(PR_InvoiceH_ID_) = False Then GoTo Lable_Exit

            ' Result_ becomes True only when both the delete and the header recalculation have
            ' succeeded.
            Result_ = True
Lable_Exit:

        Catch SqlExc As SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_3"

        Catch Exc As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_3"

        Finally
            SqlCmd_.Dispose()
        End Try

        Return Result_
    End Function

    ''' <summary>
    ''' Deletes every line of one invoice. Select_All returns only top-level lines, and Delete_
    ''' removes each line's children, so component rows are still removed.
    ''' </summary>
    Public Function Delete_4(ByVal PR_InvoiceH_ID_ As Int64) As Boolean

        Dim Result_ As Boolean = False

        Try

            Dim DT_ As DataTable
            Dim RowID__ As Int64

            ' An empty filter returns all top-level lines of the invoice. An invoice with no lines
            ' returns True without deleting anything.
            DT_ = Select_All(PR_InvoiceH_ID_, "")

            For I As Integer = 0 To DT_.Rows.Count - 1
                RowID__ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(I)(RowID), -1D)
                ' The first failing line stops the loop. Lines already deleted stay deleted in the
                ' caller's transaction.
                If Delete_(RowID__) = False Then GoTo Lable_Exit
            Next
            Result_ = True
Lable_Exit:

        Catch SqlExc As SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_4"

        Catch Exc As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_4"

        Finally
        End Try

        Return Result_
    End Function
#End Region

#Region "Select"
    ''' <summary>
    ''' Returns the raw PR_InvoiceD row with this RowID, or an empty table if there is none. Errors
    ''' are recorded in Err_ and then rethrown, so callers must handle the exception themselves.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
        Dim DS_ As New DataSet
        Dim daCurrenciesType_ As New SqlClient.SqlDataAdapter
        ' This read opens its own connection from the shared connection string, takes no part in
        ' Transaction_, and runs at the default isolation level.
        Dim Cn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim SqlCmd_ As New SqlClient.SqlCommand

        Try
            Cn_.Open()

            SqlCmd_ = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")

            With SqlCmd_
                .Connection = Cn_
                ' The timeout is 2000 seconds, far longer than the 300 used by the write commands.
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            daCurrenciesType_.SelectCommand = SqlCmd_

            daCurrenciesType_.Fill(DS_)

        Catch SqlExc As SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            Throw

        Catch Exc As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            Throw

        Finally
            SqlCmd_.Dispose()
            daCurrenciesType_.Dispose()
            ' The connection is closed on every path, including when an exception is rethrown from
            ' the catch blocks.
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return DS_.Tables(0)
    End Function

    ''' <summary>
    ''' Returns the top-level lines of one invoice with display columns joined in. Where_ is added
    ''' after "WHERE (1=1)" on the outer query, so it must be empty or start with AND. It may refer
    ''' to the joined columns such as CM_Good_ID_N and Count_DocD.
    ''' </summary>
    Public Function Select_All(ByVal PR_InvoiceH_ID_ As Int64, ByVal Where_ As String) As DataTable
        Dim DS_ As New DataSet
        Dim daCurrenciesType_ As New SqlClient.SqlDataAdapter
        Dim Cn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim SqlCmd_ As New SqlClient.SqlCommand

        Try

            Dim CMD As String = ""
            ' The barcode comes from the company's default coding system. If no coding system is
            ' marked default, the variable stays NULL, the barcode join finds nothing, and Barcode
            ' comes back NULL.
            CMD &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
            CMD &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
            CMD &= "FROM CM_CodingSystems CS" & vbCrLf
            CMD &= "WHERE (CS.IsDefault = 1)" & vbCrLf
            CMD &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf & vbCrLf

            Dim CMD_SELECT As String = ""

            'MiniProgramming
            CMD_SELECT &= "SELECT A.*" & vbCrLf
            CMD_SELECT &= ",GC.Barcode" & vbCrLf
            CMD_SELECT &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
            CMD_SELECT &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            CMD_SELECT &= ",GTNH.TechnicalNo" & vbCrLf
            ' Count_DocD is the number of child rows under each line. For a Product line that is
            ' how many component rows it has, and for other goods it is 0.
            CMD_SELECT &= ",(SELECT COUNT(*) FROM PR_InvoiceD DD WHERE (DD.PR_InvoiceD_ID = A.RowID)) AS Count_DocD" & vbCrLf
            CMD_SELECT &= "FROM PR_InvoiceD A " & vbCrLf
            CMD_SELECT &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
            CMD_SELECT &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
            CMD_SELECT &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
            CMD_SELECT &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf
            CMD_SELECT &= "WHERE (A.PR_InvoiceH_ID = @PR_InvoiceH_ID)" & vbCrLf
            ' Child rows are left out here. Select_All_2 returns them by parent ID instead.
            CMD_SELECT &= "AND (A.PR_InvoiceD_ID IS NULL)" & vbCrLf & vbCrLf

            Dim CMD__ As String = ""
            ' READ UNCOMMITTED lets this separate connection read lines the caller's transaction
            ' has not committed, without waiting on that transaction's locks.
            CMD__ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            CMD__ &= CMD & vbCrLf
            CMD__ &= "SELECT * FROM " & vbCrLf
            ' The line query is wrapped as the derived table Q so that Where_ can filter on
            ' aliased and computed columns.
            CMD__ &= "(" & CMD_SELECT & ")Q" & vbCrLf
            CMD__ &= "WHERE (1=1) " & vbCrLf
            CMD__ &= Where_ & vbCrLf
            CMD__ &= vbCrLf

            Cn_.Open()

            With SqlCmd_
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = CMD__
                .Parameters.AddWithValue("@PR_InvoiceH_ID", PR_InvoiceH_ID_)
                ' @GN_Company_ID is used only to pick the default coding system. The lines
                ' themselves are filtered by invoice header, not by company.
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
            End With
            daCurrenciesType_.SelectCommand = SqlCmd_

            daCurrenciesType_.Fill(DS_)

        Catch SqlExc As SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_All"
            Throw

        Catch Exc As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_All"
            Throw

        Finally
            SqlCmd_.Dispose()
            daCurrenciesType_.Dispose()
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return DS_.Tables(0)
    End Function

    ''' <summary>
    ''' Returns the child rows of one line, with the same joined columns and Where_ rule as
    ''' Select_All. Delete_2 uses it to find the components to remove.
    ''' </summary>
    Public Function Select_All_2(ByVal PR_InvoiceD_ID_ As Int64, ByVal Where_ As String) As DataTable
        Dim DS_ As New DataSet
        Dim daCurrenciesType_ As New SqlClient.SqlDataAdapter
        Dim Cn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim SqlCmd_ As New SqlClient.SqlCommand

        Try

            Dim CMD As String = ""
            CMD &= "DECLARE @CM_CodingSystems_ID AS INT" & vbCrLf
            CMD &= "SELECT @CM_CodingSystems_ID = CS.RowID" & vbCrLf
            CMD &= "FROM CM_CodingSystems CS" & vbCrLf
            CMD &= "WHERE (CS.IsDefault = 1)" & vbCrLf
            CMD &= "AND (CS.GN_Company_ID = @GN_Company_ID)" & vbCrLf & vbCrLf

            Dim CMD_SELECT As String = ""

            'MiniProgramming
            CMD_SELECT &= "SELECT A.*" & vbCrLf
            CMD_SELECT &= ",GC.Barcode" & vbCrLf
            CMD_SELECT &= ",G.RowName AS CM_Good_ID_N" & vbCrLf
            CMD_SELECT &= ",MU.RowName AS CM_MeasureUnit_ID_N" & vbCrLf
            CMD_SELECT &= ",GTNH.TechnicalNo" & vbCrLf
            CMD_SELECT &= ",(SELECT COUNT(*) FROM PR_InvoiceD DD WHERE (DD.PR_InvoiceD_ID = A.RowID)) AS Count_DocD" & vbCrLf
            CMD_SELECT &= "FROM PR_InvoiceD A " & vbCrLf
            CMD_SELECT &= "LEFT JOIN CM_Good G ON A.CM_Good_ID = G.RowID" & vbCrLf
            CMD_SELECT &= "LEFT JOIN CM_GoodCodes GC ON A.CM_Good_ID = GC.CM_Good_ID AND GC.CM_CodingSystems_ID = @CM_CodingSystems_ID" & vbCrLf
            CMD_SELECT &= "LEFT JOIN CM_MeasureUnit MU ON A.CM_MeasureUnit_ID = MU.RowID" & vbCrLf
            CMD_SELECT &= "LEFT JOIN CM_GoodTechnicalNoH GTNH ON A.CM_GoodTechnicalNoH_ID = GTNH.RowID" & vbCrLf
            ' The only difference from Select_All is this filter, which matches rows whose parent
            ' link equals the given line RowID.
            CMD_SELECT &= "WHERE (A.PR_InvoiceD_ID = @PR_InvoiceD_ID)" & vbCrLf & vbCrLf

            Dim CMD__ As String = ""
            CMD__ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            CMD__ &= CMD & vbCrLf
            CMD__ &= "SELECT * FROM " & vbCrLf
            CMD__ &= "(" & CMD_SELECT & ")Q" & vbCrLf
            CMD__ &= "WHERE (1=1) " & vbCrLf
            CMD__ &= Where_ & vbCrLf
            CMD__ &= vbCrLf

            Cn_.Open()

            With SqlCmd_
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = CMD__
                ' Passing the line ID as a parameter means no value is built into the SQL text for
                ' the parent filter.
                .Parameters.AddWithValue("@PR_InvoiceD_ID", PR_InvoiceD_ID_)
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
            End With
            daCurrenciesType_.SelectCommand = SqlCmd_

            daCurrenciesType_.Fill(DS_)

        Catch SqlExc As SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_All_2"
            Throw

        Catch Exc As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_All_2"
            Throw

        Finally
            SqlCmd_.Dispose()
            daCurrenciesType_.Dispose()
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return DS_.Tables(0)
    End Function
#End Region

#Region "Get Single Feild Value"
    ''' <summary>
    ''' Returns the invoice header ID of one line, read on a separate READ UNCOMMITTED connection so
    ''' a row still pending in the caller's transaction is found. Errors are recorded in Err_, not
    ''' rethrown, and the result then stays -1.
    ''' </summary>
    Public Function Get_PR_InvoiceH_ID(ByVal RowID_ As Int64) As Int64
        Dim ReturnValue_ As Int64 = -1
        Dim Cn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim SqlCmd_ As New SqlClient.SqlCommand

        Try

            Dim CMD__ As String = ""
            CMD__ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            CMD__ &= "SELECT PR_InvoiceH_ID " & vbCrLf
            CMD__ &= "FROM PR_InvoiceD A" & vbCrLf
            CMD__ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            CMD__ &= vbCrLf

            Cn_.Open()

            With SqlCmd_
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = CMD__
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            ' ExecuteScalar returns the first column of the first row, or nothing when no row
            ' matches; GetNumericValue is given -1 as its default.
            ReturnValue_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(SqlCmd_.ExecuteScalar, -1D)

        Catch SqlExc As SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_PR_InvoiceH_ID"

        Catch Exc As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_PR_InvoiceH_ID"

        Finally
            SqlCmd_ = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return ReturnValue_
    End Function

    ''' <summary>
    ''' Returns the good ID of one line in the same way as Get_PR_InvoiceH_ID, with -1 kept as the
    ''' result when an exception is caught.
    ''' </summary>
    Public Function Get_CM_Good_ID(ByVal RowID_ As Int64) As Int64
        Dim ReturnValue_ As Int64 = -1
        Dim Cn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim SqlCmd_ As New SqlClient.SqlCommand

        Try

            Dim CMD__ As String = ""
            CMD__ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            CMD__ &= "SELECT CM_Good_ID " & vbCrLf
            CMD__ &= "FROM PR_InvoiceD A" & vbCrLf
            CMD__ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            CMD__ &= vbCrLf

            Cn_.Open()

            With SqlCmd_
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = CMD__
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            ReturnValue_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(SqlCmd_.ExecuteScalar, -1D)

        Catch SqlExc As SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_CM_Good_ID"

        Catch Exc As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_CM_Good_ID"

        Finally
            SqlCmd_ = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return ReturnValue_
    End Function

    ''' <summary>
    ''' Counts every PR_InvoiceD row of an invoice, component rows included, so the result can be
    ''' larger than the header's CountDetail. No CommandTimeout is set, so the command uses the
    ''' default timeout.
    ''' </summary>
    Public Function Get_Count_RowID(ByVal PR_InvoiceH_ID_ As Int64) As Int64
        Dim ReturnValue_ As Int64 = -1

        Dim Cn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim SqlCmd_ As New SqlClient.SqlCommand

        Try

            Dim CMD__ As String = ""
            CMD__ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            CMD__ &= "SELECT COUNT(A.RowID) " & vbCrLf
            CMD__ &= "FROM PR_InvoiceD A" & vbCrLf
            CMD__ &= "WHERE (A.PR_InvoiceH_ID = @PR_InvoiceH_ID)" & vbCrLf
            CMD__ &= vbCrLf

            Cn_.Open()

            With SqlCmd_
                .Connection = Cn_
                .CommandType = CommandType.Text
                .CommandText = CMD__
                .Parameters.AddWithValue("@PR_InvoiceH_ID", PR_InvoiceH_ID_)
            End With

            ' Because of the READ UNCOMMITTED prefix, the count includes rows the caller's
            ' transaction has not committed yet.
            ReturnValue_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(SqlCmd_.ExecuteScalar, -1D)

        Catch SqlExc As SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_Count_RowID"

        Catch Exc As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_Count_RowID"

        Finally
            SqlCmd_ = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return ReturnValue_
    End Function
#End Region

End Class
End Namespace
