' Reads and writes rows of the PR_BeforeInvoiceH header table for the current company: insert,
' edits, deletion, list queries and single-value lookups. Write methods run on the connection and
' transaction set through the constructor or properties. They build commands with
' WelmeviaSQL.SQL_Builder from parallel column-name and value arrays, and report failure by
' filling PublicVariables.Err_ and returning False. Read methods open their own connection from
' PublicVariables.CnString; the list queries rethrow after recording the error, while the scalar
' lookups return a fallback value. Discount and tax edits and deletion call PR_BeforeInvoiceD (and
' GN_Appendix for deletion) on the same transaction, so the caller commits or rolls back the whole
' unit.
Imports ERP_Common
Imports WelmeviaLibrary

Namespace Purchase
''' <summary>
''' The only instance state is the connection and transaction pair. Company, user, connection string
''' and the error record all come from PublicVariables, so one instance can serve several calls
''' inside the same transaction.
''' </summary>
Public Class PR_BeforeInvoiceH

#Region "Constants"

    ''' <summary>
    ''' Prefix for Err_.ErrRutine; each catch block appends a method name to it so the recorded
    ''' routine reads as a full path.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceH."
    ''' <summary>
    ''' Passed to the SQL builder only; the hand-written queries further down spell
    ''' PR_BeforeInvoiceH literally, so renaming the table means changing both places.
    ''' </summary>
    Public Const TableName_ As String = "PR_BeforeInvoiceH"
    ''' <summary>
    ''' The column-name constants are the entries of the FieldName arrays handed to the builder, so
    ''' each must match an actual column name exactly.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    ''' <summary>
    ''' Vendor and Supplier both hold RowIDs of GN_Person_GN_Fix_PersonType rows, not of GN_Person;
    ''' the select queries join through that table to reach the person's name.
    ''' </summary>
    Public Const GN_Person_GN_Fix_PersonType_ID_Vendor As String = "GN_Person_GN_Fix_PersonType_ID_Vendor"
    Public Const GN_Person_GN_Fix_PersonType_ID_Supplier As String = "GN_Person_GN_Fix_PersonType_ID_Supplier"
    ''' <summary>
    ''' Set only by Update_Discount and Update_Tax to Enums.PR_Fix_PercentOrPrice.Percent, .Price or
    ''' NULL; Insert_ always stores NULL.
    ''' </summary>
    Public Const PR_Fix_PercentOrPrice_ID_Discount As String = "PR_Fix_PercentOrPrice_ID_Discount"
    Public Const PR_Fix_PercentOrPrice_ID_Tax As String = "PR_Fix_PercentOrPrice_ID_Tax"
    ''' <summary>
    ''' Insert_ does not include this column; only Update_PR_PurchaseOrderH_ID writes it, and -1
    ''' from callers becomes NULL.
    ''' </summary>
    Public Const PR_PurchaseOrderH_ID As String = "PR_PurchaseOrderH_ID"
    Public Const DocNo As String = "DocNo"
    Public Const FDate As String = "FDate"
    Public Const Conditions As String = "Conditions"
    Public Const DiscountPercent As String = "DiscountPercent"
    Public Const DiscountTot As String = "DiscountTot"
    Public Const TaxPercent As String = "TaxPercent"
    Public Const TaxTot As String = "TaxTot"
    Public Const ExpirationDays As String = "ExpirationDays"
    Public Const ExpirationDate As String = "ExpirationDate"
    ''' <summary>
    ''' CountDetail through PayableTot are inserted as zero, and no method in this class writes
    ''' other values into them directly; Get_SumItemTot reads SumItemTot back.
    ''' </summary>
    Public Const CountDetail As String = "CountDetail"
    Public Const SumItemTot As String = "SumItemTot"
    Public Const SumDiscountItemTot As String = "SumDiscountItemTot"
    Public Const SumTaxItemTot As String = "SumTaxItemTot"
    Public Const SumInvoiceIncreaseTot As String = "SumInvoiceIncreaseTot"
    Public Const SumInvoiceDecreaseTot As String = "SumInvoiceDecreaseTot"
    Public Const PayableTot As String = "PayableTot"
    Public Const RowDesc As String = "RowDesc"
    Public Const InsertedBy As String = "InsertedBy"
    Public Const UpdatedBy As String = "UpdatedBy"
    Public Const FDateInsert As String = "FDateInsert"
    Public Const FDateUpdate As String = "FDateUpdate"
    Public Const FTimeInsert As String = "FTimeInsert"
    Public Const FTimeUpdate As String = "FTimeUpdate"
    ''' <summary>
    ''' Neither the insert list nor any update list contains InsertServerDateTime, and
    ''' RowUpdateVersion is only raised by an SQL expression in the update methods, so their
    ''' starting values are whatever the table supplies.
    ''' </summary>
    Public Const InsertServerDateTime As String = "InsertServerDateTime"
    Public Const UpdateServerDateTime As String = "UpdateServerDateTime"
    Public Const RowUpdateVersion As String = "RowUpdateVersion"
    ''' <summary>
    ''' Supplied by the caller on insert and left out of every update list, so it keeps its first
    ''' value for the life of the row.
    ''' </summary>
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Shared by all write methods and passed on to PR_BeforeInvoiceD and GN_Appendix, so their
    ''' work joins the same unit; the Select and Get methods never use it.
    ''' </summary>
    Private Transaction_ As SqlClient.SqlTransaction
    Public Property Transaction() As SqlClient.SqlTransaction
        Get
            Return Me.Transaction_
        End Get
        Set(ByVal Value As SqlClient.SqlTransaction)
            Me.Transaction_ = Value
        End Set
    End Property

    ''' <summary>
    ''' The write methods neither open nor close this connection, so it must already be open when
    ''' they run.
    ''' </summary>
    Private Connection_ As SqlClient.SqlConnection
    Public Property Connection() As SqlClient.SqlConnection
        Get
            Return Me.Connection_
        End Get
        Set(ByVal Value As SqlClient.SqlConnection)
            Me.Connection_ = Value
        End Set
    End Property

    ''' <summary>
    ''' For write callers. A non-Nothing transaction has to belong to this connection, because every
    ''' write command is given both.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        Me.Transaction_ = _Transaction
        Me.Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves connection and transaction as Nothing, which is enough for the Select, Get and
    ''' IsUnique methods; write methods need Connection (and usually Transaction) set first.
    ''' </summary>
    Public Sub New()
    End Sub

#End Region

#Region "Insert Update Delete"

    ''' <summary>
    ''' Inserts one header for the current company and user with no discount or tax type, zero
    ''' amounts and zero summaries. It returns True once the statement runs without an exception and
    ''' does not report the new RowID.
    ''' </summary>
    Public Function Insert_(ByVal GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64, ByVal GN_Person_GN_Fix_PersonType_ID_Supplier_ As Int64, ByVal ExpirationDays_ As Int32, ByVal ExpirationDate_ As String _
                            , ByVal DocNo_ As Int64 _
                            , ByVal FDate_ As String _
                            , ByVal Conditions_ As String _
                            , ByVal RowDesc_ As String _
                            , ByVal UniqueIdentifierValue_ As String _
                            ) As Boolean

        Dim IsSuccess As Boolean = False
        Dim Cmd As New SqlClient.SqlCommand

        Try

            ' Company and user come from the global session state; the insert date and time are
            ' strings produced on the client by FarsiDate.strFarsiDate and MyFormatTime, not by
            ' the server.
            Dim GN_Company_ID_ As Int32 = PublicVariables.CurrentCompanyInfo_.RowID
            Dim InsertedBy_ As Int32 = PublicVariables.CurrentUserInfo_.RowID
            Dim FDateInsert_ As String = FarsiDate.strFarsiDate
            Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
            ' A new header starts with no detail lines, so every count and total begins at zero.
            Dim CountDetail_ As Int32 = 0
            Dim SumItemTot_ As Decimal = 0D _
            , SumDiscountItemTot_ As Decimal = 0D _
            , SumTaxItemTot_ As Decimal = 0D _
            , SumInvoiceIncreaseTot_ As Decimal = 0D _
            , SumInvoiceDecreaseTot_ As Decimal = 0D _
            , PayableTot_ As Decimal = 0D
            ' DBNull stores NULL in both type columns until Update_Discount or Update_Tax choose
            ' Percent or Price.
            Dim PR_Fix_PercentOrPrice_ID_Discount_ As Object = DBNull.Value
            Dim PR_Fix_PercentOrPrice_ID_Tax_ As Object = DBNull.Value
            Dim DiscountPercent_ As Decimal = 0D _
            , DiscountTot_ As Decimal = 0D _
            , TaxPercent_ As Decimal = 0D _
            , TaxTot_ As Decimal = 0D

            ' FieldName and Value are matched by position, 26 entries each in the same order;
            ' adding or removing a column needs the change at the same index in both arrays, or
            ' values shift into the wrong columns.
            Dim FieldName() As Object = _
            { _
             GN_Company_ID _
            , GN_Person_GN_Fix_PersonType_ID_Vendor _
            , GN_Person_GN_Fix_PersonType_ID_Supplier _
            , PR_Fix_PercentOrPrice_ID_Discount _
            , PR_Fix_PercentOrPrice_ID_Tax _
            , DocNo _
            , FDate _
            , Conditions _
            , DiscountPercent _
            , DiscountTot _
            , TaxPercent _
            , TaxTot _
            , ExpirationDays _
            , ExpirationDate _
            , CountDetail _
            , SumItemTot _
            , SumDiscountItemTot _
            , SumTaxItemTot _
            , SumInvoiceIncreaseTot _
            , SumInvoiceDecreaseTot _
            , PayableTot _
            , RowDesc _
            , InsertedBy _
            , FDateInsert _
            , FTimeInsert _
            , UniqueIdentifierValue _
            }
            Dim Value() As Object = _
            { _
             GN_Company_ID_ _
            , GN_Person_GN_Fix_PersonType_ID_Vendor_ _
            , GN_Person_GN_Fix_PersonType_ID_Supplier_ _
            , PR_Fix_PercentOrPrice_ID_Discount_ _
            , PR_Fix_PercentOrPrice_ID_Tax_ _
            , DocNo_ _
            , FDate_ _
            , Conditions_ _
            , DiscountPercent_ _
            , DiscountTot_ _
            , TaxPercent_ _
            , TaxTot_ _
            , ExpirationDays_ _
            , ExpirationDate_ _
            , CountDetail_ _
            , SumItemTot_ _
            , SumDiscountItemTot_ _
            , SumTaxItemTot_ _
            , SumInvoiceIncreaseTot_ _
            , SumInvoiceDecreaseTot_ _
            , PayableTot_ _
            , RowDesc_ _
            , InsertedBy_ _
            , FDateInsert_ _
            , FTimeInsert_ _
            , UniqueIdentifierValue_ _
            }

            ' The builder returns a new command object that replaces the one created at the top;
            ' the Finally block disposes whichever command Cmd holds at that point.
            Cmd = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, _
                                            FieldName, _
                                            Value)

            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                ' Writes allow 300 seconds, whereas the read methods allow 2000.
                .CommandTimeout = 300
            End With
            ' The affected-row count is ignored; success here only means no exception was raised.
            Cmd.ExecuteNonQuery()

            IsSuccess = True

        Catch ex As SqlClient.SqlException

            ' ErrNumber joins the VB Err.Number and SqlException.ErrorCode with "/". Nothing is
            ' rethrown, so callers must check the False result and then read PublicVariables.Err_.
            PublicVariables.Err_.ErrDesc = ex.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Insert_"

        Catch ex As Exception

            ' Non-SQL failures are recorded from the VB Err object rather than from ex, again
            ' without rethrowing.
            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Insert_"

        Finally
            ' Runs on both the success and the failure path, so the command is released before the
            ' Boolean is returned.
            Cmd.Dispose()
        End Try
        Return IsSuccess
    End Function

    ''' <summary>
    ''' Rewrites the caller-editable header fields of row RowID_ and stamps the current user, date
    ''' and time. Discount, tax, totals, purchase-order link, company and UniqueIdentifierValue are
    ''' left untouched. A RowID_ that matches no row still returns True, since the row count is not
    ''' checked.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Int64, ByVal GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64, ByVal GN_Person_GN_Fix_PersonType_ID_Supplier_ As Int64, ByVal ExpirationDays_ As Int32, ByVal ExpirationDate_ As String _
                            , ByVal DocNo_ As Int64 _
                            , ByVal FDate_ As String _
                            , ByVal Conditions_ As String _
                            , ByVal RowDesc_ As String _
                           ) As Boolean

        Dim IsSuccess As Boolean = False
        Dim Cmd As New SqlClient.SqlCommand

        Try

            Dim UpdatedBy_ As Int32 = PublicVariables.CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
            ' These two values are strings holding SQL text (GETDATE() and RowUpdateVersion + 1)
            ' behind a <<Sql_Keyword>> marker, not data; every update method here uses the
            ' identical text, so keep them in step.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            ' Thirteen names paired by position with the thirteen values below; the order must
            ' stay identical in both arrays.
            Dim FieldName() As Object = _
            { _
             GN_Person_GN_Fix_PersonType_ID_Vendor _
            , GN_Person_GN_Fix_PersonType_ID_Supplier _
            , DocNo _
            , FDate _
            , Conditions _
            , ExpirationDays _
            , ExpirationDate _
            , RowDesc _
            , UpdatedBy _
            , FDateUpdate _
            , FTimeUpdate _
            , UpdateServerDateTime _
            , RowUpdateVersion _
            }
            Dim Value() As Object = _
            { _
            GN_Person_GN_Fix_PersonType_ID_Vendor_ _
            , GN_Person_GN_Fix_PersonType_ID_Supplier_ _
            , DocNo_ _
            , FDate_ _
            , Conditions_ _
            , ExpirationDays_ _
            , ExpirationDate_ _
            , RowDesc_ _
            , UpdatedBy_ _
            , FDateUpdate_ _
            , FTimeUpdate_ _
            , UpdateServerDateTime_ _
            , RowUpdateVersion_ _
            }

            ' The WHERE text names @RowID, which is only added after the builder returns, so the
            ' parameter name must match this string exactly.
            Cmd = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, _
                                               FieldName, _
                                               Value, _
                                               "(RowID = @RowID)")
            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                ' AddWithValue takes its SQL type from the Int64 argument.
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Cmd.ExecuteNonQuery()
            IsSuccess = True

        Catch ex As SqlClient.SqlException

            PublicVariables.Err_.ErrDesc = ex.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_"

        Catch ex As Exception

            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_"

        Finally
            Cmd.Dispose()
        End Try
        Return IsSuccess
    End Function

    ''' <summary>
    ''' Stores the discount percent and amount and derives the discount type from them. It then asks
    ''' PR_BeforeInvoiceD to run Update_SummurizeInHeader for this header, all on the instance's
    ''' transaction.
    ''' </summary>
    Public Function Update_Discount(ByVal RowID_ As Int64 _
                           , ByVal DiscountPercent_ As Decimal _
                           , ByVal DiscountTot_ As Decimal _
                           ) As Boolean

        Dim IsSuccess As Boolean = False
        Dim Cmd As New SqlClient.SqlCommand

        Try

            Dim PR_Fix_PercentOrPrice_ID_Discount_ As Object = DBNull.Value
            ' The type is derived from the inputs. Percent 5 with amount 120 gives Percent.
            ' Percent 0 with amount 120 gives Price. Percent 0 with amount 0 leaves NULL.
            If DiscountPercent_ > 0D Then
                PR_Fix_PercentOrPrice_ID_Discount_ = Enums.PR_Fix_PercentOrPrice.Percent
            ElseIf DiscountPercent_ = 0D And DiscountTot_ > 0D Then
                PR_Fix_PercentOrPrice_ID_Discount_ = Enums.PR_Fix_PercentOrPrice.Price
            End If
            Dim UpdatedBy_ As Int32 = PublicVariables.CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            ' Eight names paired by position with the eight values below.
            Dim FieldName() As Object = _
            { _
             DiscountPercent _
            , DiscountTot _
            , PR_Fix_PercentOrPrice_ID_Discount _
            , UpdatedBy _
            , FDateUpdate _
            , FTimeUpdate _
            , UpdateServerDateTime _
            , RowUpdateVersion _
            }
            Dim Value() As Object = _
            { _
             DiscountPercent_ _
            , DiscountTot_ _
            , PR_Fix_PercentOrPrice_ID_Discount_ _
            , UpdatedBy_ _
            , FDateUpdate_ _
            , FTimeUpdate_ _
            , UpdateServerDateTime_ _
            , RowUpdateVersion_ _
            }

            Cmd = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, _
                                               FieldName, _
                                               Value, _
                                               "(RowID = @RowID)")

            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Cmd.ExecuteNonQuery()

            ' Runs after the header write on the same connection and transaction, so it works
            ' against the discount values just stored.
            Dim PR_BeforeInvoiceD_ As New PR_BeforeInvoiceD(Transaction_, Connection_)
            IsSuccess = PR_BeforeInvoiceD_.Update_SummurizeInHeader(RowID_)
            ' Exit Try skips the success assignment. The header row has already been changed at
            ' this point, so undoing it is left to the caller's transaction.
            If IsSuccess = False Then Exit Try

            IsSuccess = True

        Catch ex As SqlClient.SqlException

            PublicVariables.Err_.ErrDesc = ex.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_"

        Catch ex As Exception

            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_"

        Finally
            Cmd.Dispose()
        End Try
        Return IsSuccess
    End Function


    ''' <summary>
    ''' Same flow as Update_Discount, applied to the tax percent, tax amount and tax type columns,
    ''' followed by the same summary call on PR_BeforeInvoiceD.
    ''' </summary>
    Public Function Update_Tax(ByVal RowID_ As Int64 _
                           , ByVal TaxPercent_ As Decimal _
                           , ByVal TaxTot_ As Decimal _
                           ) As Boolean

        Dim IsSuccess As Boolean = False
        Dim Cmd As New SqlClient.SqlCommand

        Try

            Dim PR_Fix_PercentOrPrice_ID_Tax_ As Object = DBNull.Value
            ' Percent 9 with amount 450 gives Percent; percent 0 with amount 450 gives Price; zero
            ' or negative percent with zero amount leaves NULL.
            If TaxPercent_ > 0D Then
                PR_Fix_PercentOrPrice_ID_Tax_ = Enums.PR_Fix_PercentOrPrice.Percent
            ElseIf TaxPercent_ = 0D And TaxTot_ > 0D Then
                PR_Fix_PercentOrPrice_ID_Tax_ = Enums.PR_Fix_PercentOrPrice.Price
            End If
            Dim UpdatedBy_ As Int32 = PublicVariables.CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            ' Eight names paired by position with the eight values below.
            Dim FieldName() As Object = _
            { _
             TaxPercent _
            , TaxTot _
            , PR_Fix_PercentOrPrice_ID_Tax _
            , UpdatedBy _
            , FDateUpdate _
            , FTimeUpdate _
            , UpdateServerDateTime _
            , RowUpdateVersion _
            }
            Dim Value() As Object = _
            { _
             TaxPercent_ _
            , TaxTot_ _
            , PR_Fix_PercentOrPrice_ID_Tax_ _
            , UpdatedBy_ _
            , FDateUpdate_ _
            , FTimeUpdate_ _
            , UpdateServerDateTime_ _
            , RowUpdateVersion_ _
            }

            Cmd = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, _
                                               FieldName, _
                                               Value, _
                                               "(RowID = @RowID)")

            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Cmd.ExecuteNonQuery()

            ' Same ordering as in Update_Discount: the header write first, then the summary call
            ' on the shared transaction; a False from it becomes this method's result.
            Dim PR_BeforeInvoiceD_ As New PR_BeforeInvoiceD(Transaction_, Connection_)
            IsSuccess = PR_BeforeInvoiceD_.Update_SummurizeInHeader(RowID_)
            If IsSuccess = False Then Exit Try

            IsSuccess = True

        Catch ex As SqlClient.SqlException

            PublicVariables.Err_.ErrDesc = ex.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_"

        Catch ex As Exception

            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_"

        Finally
            Cmd.Dispose()
        End Try
        Return IsSuccess
    End Function

    ''' <summary>
    ''' Links the header to a purchase-order header or clears the link. The argument is an Object so
    ''' that NULL can be stored.
    ''' </summary>
    Public Function Update_PR_PurchaseOrderH_ID(ByVal RowID_ As Int64, ByVal PR_PurchaseOrderH_ID_ As Object) As Boolean

        Dim IsSuccess As Boolean = False
        Dim Cmd As New SqlClient.SqlCommand

        Try

            ' -1 means no purchase order and is stored as NULL. For example, 42 stores 42 and -1
            ' stores NULL; -1 is also what Get_PR_PurchaseOrderH_ID returns as its fallback.
            If PR_PurchaseOrderH_ID_ = -1 Then PR_PurchaseOrderH_ID_ = DBNull.Value
            Dim UpdatedBy_ As Int32 = PublicVariables.CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            ' Six names paired by position with the six values below.
            Dim FieldName() As Object = _
            { _
            PR_PurchaseOrderH_ID _
            , UpdatedBy _
            , FDateUpdate _
            , FTimeUpdate _
            , UpdateServerDateTime _
            , RowUpdateVersion _
            }
            Dim Value() As Object = _
            { _
            PR_PurchaseOrderH_ID_ _
            , UpdatedBy_ _
            , FDateUpdate_ _
            , FTimeUpdate_ _
            , UpdateServerDateTime_ _
            , RowUpdateVersion_ _
            }

            Cmd = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, _
                                               FieldName, _
                                               Value, _
                                               "(RowID = @RowID)")
            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Cmd.ExecuteNonQuery()
            IsSuccess = True

        Catch ex As SqlClient.SqlException

            PublicVariables.Err_.ErrDesc = ex.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_PR_PurchaseOrderH_ID"

        Catch ex As Exception

            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_PR_PurchaseOrderH_ID"

        Finally
            Cmd.Dispose()
        End Try
        Return IsSuccess
    End Function

    ''' <summary>
    ''' Removes a header together with its appendices and detail rows, in that order, on the
    ''' instance's transaction. The first step that returns False stops the method before the header
    ''' row is deleted.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Int64) As Boolean

        Dim IsSuccess As Boolean = False
        Dim Cmd As New SqlClient.SqlCommand

        Try
            ' Appendices are addressed by the header's appendix type plus its RowID.
            Dim Appendix As New General.GN_Appendix(Transaction_, Connection_)
            IsSuccess = Appendix.Delete_(Enums.GN_Fix_AppendixType.PR_BeforeInvoiceH, RowID_)
            If IsSuccess = False Then Exit Try

            Dim PR_BeforeInvoiceD_ As New PR_BeforeInvoiceD(Transaction_, Connection_)
            ' Delete_4 is called with the header's RowID; its False result ends the method with
            ' False, leaving the earlier appendix deletion to the caller's transaction.
            IsSuccess = PR_BeforeInvoiceD_.Delete_4(RowID_)
            If IsSuccess = False Then Exit Try

            ' The delete is keyed on the RowID column alone, as one name and value pair handed to
            ' the builder.
            Dim FieldName() As Object = _
            { _
            RowID _
            }
            Dim Value() As Object = _
            { _
            RowID_ _
            }

            Cmd = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, _
                                               FieldName, _
                                               Value)
            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With
            Cmd.ExecuteNonQuery()
            IsSuccess = True

        Catch ex As SqlClient.SqlException

            PublicVariables.Err_.ErrDesc = ex.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Delete_"

        Catch ex As Exception

            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Delete_"

        Finally
            Cmd.Dispose()
        End Try
        Return IsSuccess
    End Function

#End Region

#Region "Select"

    ''' <summary>
    ''' Returns all columns of one header, not restricted to the current company. The table is empty
    ''' when RowID_ does not exist. It uses its own connection and so does not see the instance's
    ''' transaction. Errors are rethrown after being recorded, so the final Return runs only on
    ''' success.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable

        Dim Ds_ As New DataSet
        Dim Da_ As New SqlClient.SqlDataAdapter
        Dim SqlConnection_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand

        Try
            SqlConnection_.Open()
            Cmd = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_ _
                                               , "RowID = @RowID")

            With Cmd
                .Connection = SqlConnection_
                ' Read queries allow up to 2000 seconds.
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Da_.SelectCommand = Cmd
            Da_.Fill(Ds_)

        Catch ex As SqlClient.SqlException

            PublicVariables.Err_.ErrDesc = ex.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            Throw

        Catch ex As Exception

            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            Throw

        Finally
            Cmd.Dispose()
            Da_.Dispose()
            ' Close is guarded by the state check so that a failed Open does not raise a second
            ' error from the Finally block.
            If SqlConnection_.State = ConnectionState.Open Then SqlConnection_.Close()
        End Try
        Return Ds_.Tables(0)

    End Function

    ''' <summary>
    ''' Lists the current company's headers with vendor and supplier codes and names plus the
    ''' inserting and updating user names. The optional filters are a vendor, a supplier, a date or
    ''' number range and caller-supplied extra conditions.
    ''' </summary>
    Public Function Select_All(ByVal GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64 _
                            , ByVal GN_Person_GN_Fix_PersonType_ID_Supplier_ As Int64 _
                            , ByVal FDate_1_ As String _
                            , ByVal FDate_2_ As String _
                            , ByVal DocNo_1_ As Int64 _
                            , ByVal DocNo_2_ As Int64 _
                            , ByVal SearchDocs_ As Enums.SearchDocs _
                            , ByVal Where_ As String _
                           ) As DataTable

        Dim Ds_ As New DataSet
        Dim Da_ As New SqlClient.SqlDataAdapter
        Dim SqlConnection_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand

        Try

            Dim SelectText_ As String = ""


            ' The _C columns take RowCode from the person-type link row and the _N columns take
            ' RowName from the person or user, so callers and Where_ can filter by these aliases.
            SelectText_ &= "SELECT A.*" & vbCrLf
            SelectText_ &= ",PFPT_1.RowCode AS GN_Person_GN_Fix_PersonType_ID_Vendor_C" & vbCrLf
            SelectText_ &= ",P_1.RowName AS GN_Person_ID_Vendor_N" & vbCrLf
            SelectText_ &= ",PFPT_2.RowCode AS GN_Person_GN_Fix_PersonType_ID_Supplier_C" & vbCrLf
            SelectText_ &= ",P_2.RowName AS GN_Person_ID_Supplier_N" & vbCrLf
            SelectText_ &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            SelectText_ &= ",U2.RowName AS UpdatedBy_N" & vbCrLf

            SelectText_ &= "FROM PR_BeforeInvoiceH A " & vbCrLf
            ' LEFT JOINs keep headers whose vendor, supplier or user cannot be resolved; the
            ' missing codes and names come back as NULL. Each link table joins on RowID, so one
            ' header yields at most one row.
            SelectText_ &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_1 ON A.GN_Person_GN_Fix_PersonType_ID_Vendor = PFPT_1.RowID" & vbCrLf
            SelectText_ &= "LEFT JOIN GN_Person P_1 ON PFPT_1.GN_Person_ID = P_1.RowID" & vbCrLf
            SelectText_ &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_2 ON A.GN_Person_GN_Fix_PersonType_ID_Supplier = PFPT_2.RowID" & vbCrLf
            SelectText_ &= "LEFT JOIN GN_Person P_2 ON PFPT_2.GN_Person_ID = P_2.RowID" & vbCrLf
            SelectText_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            SelectText_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf

            ' Every list is scoped to the session's current company through @GN_Company_ID.
            SelectText_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf

            ' -1 skips the vendor filter and likewise the supplier filter below, so passing -1 for
            ' both lists all vendors and suppliers.
            If GN_Person_GN_Fix_PersonType_ID_Vendor_ <> -1 Then
                SelectText_ &= "AND (A.GN_Person_GN_Fix_PersonType_ID_Vendor = @GN_Person_GN_Fix_PersonType_ID_Vendor)" & vbCrLf
            End If
            If GN_Person_GN_Fix_PersonType_ID_Supplier_ <> -1 Then
                SelectText_ &= "AND (A.GN_Person_GN_Fix_PersonType_ID_Supplier = @GN_Person_GN_Fix_PersonType_ID_Supplier)" & vbCrLf
            End If
            ' BetweenFDate and BetweenDocNo add an inclusive range; for example DocNo 100 to 120
            ' returns 100 and 120 as well. Any other SearchDocs value adds no range, and the
            ' unused bounds are ignored.
            Select Case SearchDocs_
                Case Enums.SearchDocs.BetweenFDate
                    SelectText_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
                Case Enums.SearchDocs.BetweenDocNo
                    SelectText_ &= "AND (A.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf
            End Select
            SelectText_ &= vbCrLf


            ' The query is wrapped as derived table Q so that Where_ can refer to the alias
            ' columns such as GN_Person_ID_Vendor_N.
            Dim SubQuery_ As String = ""
            ' READ UNCOMMITTED applies to this private connection only, so the list can include
            ' rows that other transactions have not yet committed.
            SubQuery_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SubQuery_ &= "SELECT * FROM " & vbCrLf
            SubQuery_ &= "(" & SelectText_ & ")Q" & vbCrLf
            SubQuery_ &= "WHERE (1=1) " & vbCrLf
            ' Where_ is appended as-is after WHERE (1=1), so it must be empty or start with AND
            ' (for example "AND (DocNo > 10)"), and may use only columns of Q.
            SubQuery_ &= Where_ & vbCrLf
            SubQuery_ &= vbCrLf

            SqlConnection_.Open()

            With Cmd
                .Connection = SqlConnection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SubQuery_
                ' All seven parameters are added whether or not the text refers to them, which
                ' keeps the parameter list fixed for every combination of filters.
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Vendor", GN_Person_GN_Fix_PersonType_ID_Vendor_)
                .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Supplier", GN_Person_GN_Fix_PersonType_ID_Supplier_)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
                .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
            End With
            Da_.SelectCommand = Cmd
            Da_.Fill(Ds_)

        Catch ex As SqlClient.SqlException

            PublicVariables.Err_.ErrDesc = ex.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_All"
            Throw

        Catch ex As Exception

            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_All"
            Throw

        Finally
            Cmd.Dispose()
            Da_.Dispose()
            If SqlConnection_.State = ConnectionState.Open Then SqlConnection_.Close()
        End Try
        Return Ds_.Tables(0)

    End Function


#End Region

#Region "Tests"

    ''' <summary>
    ''' Returns True when no other header of the current company carries DocNo_. RowID_ excludes the
    ''' record being edited, so a header is not counted as a duplicate of itself.
    ''' </summary>
    Public Function IsUnique_DocNo(ByVal DocNo_ As Int64 _
                                   , ByVal RowID_ As Int64 _
                                   ) As Boolean
        Dim Cmd As New SqlClient.SqlCommand
        Dim SqlConnection_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim IsSuccess As Boolean = False

        Try

            Dim SelectText_ As String = ""
            SelectText_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SelectText_ &= "SELECT COUNT(*) " & vbCrLf
            SelectText_ &= "FROM PR_BeforeInvoiceH A" & vbCrLf
            SelectText_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SelectText_ &= "AND (A.DocNo = @DocNo)" & vbCrLf
            ' For example, when editing RowID 7 with DocNo 15, a different row that also has DocNo
            ' 15 makes the count 1 and the result False, while row 7 alone gives 0 and True.
            SelectText_ &= "AND (A.RowID <> @RowID)" & vbCrLf
            SelectText_ &= vbCrLf


            SqlConnection_.Open()

            With Cmd
                .Connection = SqlConnection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SelectText_
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@DocNo", DocNo_)
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Dim Count_ As Int64 = 0
            ' GetNumericValue is given 0 as its fallback for the scalar result of COUNT(*).
            Count_ = WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar(), 0D)
            If Count_ = 0 Then
                IsSuccess = True
            Else
                IsSuccess = False
            End If

        Catch ex As SqlClient.SqlException

            PublicVariables.Err_.ErrDesc = ex.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "IsUnique_DocNo"

        Catch ex As Exception

            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "IsUnique_DocNo"

        Finally
            ' The command reference is dropped rather than disposed; the connection is closed only
            ' if it was opened.
            Cmd = Nothing
            If SqlConnection_.State = ConnectionState.Open Then SqlConnection_.Close()
        End Try
        Return IsSuccess
    End Function

#End Region

#Region "Others"

    ''' <summary>
    ''' Proposes the next document number for the current company as the highest existing DocNo plus
    ''' one, read on a separate connection outside the instance's transaction.
    ''' </summary>
    Public Function Get_New_DocNo() As Int64

        Dim Cmd As New SqlClient.SqlCommand
        Dim SqlConnection_ As New SqlClient.SqlConnection(PublicVariables.CnString)

        Dim Result_ As Int64 = 1

        Try
            Dim SelectText_ As String = ""
            SelectText_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' ISNULL turns the MAX of no rows into 0, so the first header gets 1; if the highest
            ' DocNo is 41, the result is 42.
            SelectText_ &= "SELECT ISNULL(MAX(A.DocNo),0) + 1" & vbCrLf
            SelectText_ &= "FROM PR_BeforeInvoiceH A" & vbCrLf
            SelectText_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SelectText_ &= vbCrLf


            SqlConnection_.Open()
            With Cmd
                .Connection = SqlConnection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SelectText_
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
            End With

            ' Result_ starts at 1 and 1 is also the fallback passed here, so an error or a
            ' non-numeric result yields 1.
            Result_ = WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar(), 1D)

        Catch ex As SqlClient.SqlException

            PublicVariables.Err_.ErrDesc = ex.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_New_DocNo"

        Catch ex As Exception

            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_New_DocNo"

        Finally
            Cmd = Nothing
            If SqlConnection_.State = ConnectionState.Open Then SqlConnection_.Close()
        End Try
        Return Result_
    End Function


    ''' <summary>
    ''' Reads the stored SumItemTot of one header by RowID without a company filter; 0 is both the
    ''' starting value and the fallback, so a missing row or an error also returns 0.
    ''' </summary>
    Public Function Get_SumItemTot(ByVal RowID_ As Int64) As Decimal

        Dim Cmd As New SqlClient.SqlCommand
        Dim SqlConnection_ As New SqlClient.SqlConnection(PublicVariables.CnString)

        Dim Result_ As Decimal = 0D

        Try
            Dim SelectText_ As String = ""
            SelectText_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SelectText_ &= "SELECT SumItemTot " & vbCrLf
            SelectText_ &= "FROM PR_BeforeInvoiceH A" & vbCrLf
            SelectText_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SelectText_ &= vbCrLf


            SqlConnection_.Open()
            With Cmd
                .Connection = SqlConnection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SelectText_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Result_ = WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar(), 0D)

        Catch ex As SqlClient.SqlException

            PublicVariables.Err_.ErrDesc = ex.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_SumItemTot"

        Catch ex As Exception

            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_SumItemTot"


        Finally
            Cmd = Nothing
            If SqlConnection_.State = ConnectionState.Open Then SqlConnection_.Close()
        End Try
        Return Result_
    End Function

    ''' <summary>
    ''' Returns the header's vendor person-type RowID, or -1 (starting value and fallback) when
    ''' nothing numeric is read or an error occurs; -1 is also the "no vendor" value of Select_All.
    ''' </summary>
    Public Function Get_GN_Person_GN_Fix_PersonType_ID_Vendor(ByVal RowID_ As Int64) As Int64

        Dim Cmd As New SqlClient.SqlCommand
        Dim SqlConnection_ As New SqlClient.SqlConnection(PublicVariables.CnString)

        Dim Result_ As Int64 = -1

        Try
            Dim SelectText_ As String = ""
            SelectText_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SelectText_ &= "SELECT GN_Person_GN_Fix_PersonType_ID_Vendor " & vbCrLf
            SelectText_ &= "FROM PR_BeforeInvoiceH A" & vbCrLf
            SelectText_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SelectText_ &= vbCrLf


            SqlConnection_.Open()
            With Cmd
                .Connection = SqlConnection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SelectText_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Result_ = WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar(), -1D)

        Catch ex As SqlClient.SqlException

            PublicVariables.Err_.ErrDesc = ex.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_GN_Person_GN_Fix_PersonType_ID_Vendor"

        Catch ex As Exception

            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_GN_Person_GN_Fix_PersonType_ID_Vendor"

        Finally
            Cmd = Nothing
            If SqlConnection_.State = ConnectionState.Open Then SqlConnection_.Close()
        End Try
        Return Result_
    End Function

    ''' <summary>
    ''' Same lookup for the supplier column, with -1 as the starting value and fallback.
    ''' </summary>
    Public Function Get_GN_Person_GN_Fix_PersonType_ID_Supplier(ByVal RowID_ As Int64) As Int64

        Dim Cmd As New SqlClient.SqlCommand
        Dim SqlConnection_ As New SqlClient.SqlConnection(PublicVariables.CnString)

        Dim Result_ As Int64 = -1

        Try
            Dim SelectText_ As String = ""
            SelectText_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SelectText_ &= "SELECT GN_Person_GN_Fix_PersonType_ID_Supplier " & vbCrLf
            SelectText_ &= "FROM PR_BeforeInvoiceH A" & vbCrLf
            SelectText_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SelectText_ &= vbCrLf


            SqlConnection_.Open()
            With Cmd
                .Connection = SqlConnection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SelectText_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Result_ = WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar(), -1D)

        Catch ex As SqlClient.SqlException

            PublicVariables.Err_.ErrDesc = ex.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_GN_Person_GN_Fix_PersonType_ID_Supplier"

        Catch ex As Exception

            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_GN_Person_GN_Fix_PersonType_ID_Supplier"

        Finally
            Cmd = Nothing
            If SqlConnection_.State = ConnectionState.Open Then SqlConnection_.Close()
        End Try
        Return Result_
    End Function

    ''' <summary>
    ''' Returns the linked purchase-order header id, falling back to -1, the value
    ''' Update_PR_PurchaseOrderH_ID turns back into NULL.
    ''' </summary>
    Public Function Get_PR_PurchaseOrderH_ID(ByVal RowID_ As Int64) As Int64

        Dim Cmd As New SqlClient.SqlCommand
        Dim SqlConnection_ As New SqlClient.SqlConnection(PublicVariables.CnString)

        Dim Result_ As Int64 = -1

        Try
            Dim SelectText_ As String = ""
            SelectText_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SelectText_ &= "SELECT PR_PurchaseOrderH_ID " & vbCrLf
            SelectText_ &= "FROM PR_BeforeInvoiceH A" & vbCrLf
            SelectText_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SelectText_ &= vbCrLf


            SqlConnection_.Open()
            With Cmd
                .Connection = SqlConnection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SelectText_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Result_ = WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar(), -1D)

        Catch ex As SqlClient.SqlException

            PublicVariables.Err_.ErrDesc = ex.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_PR_PurchaseOrderH_ID"

        Catch ex As Exception

            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_PR_PurchaseOrderH_ID"

        Finally
            Cmd = Nothing
            If SqlConnection_.State = ConnectionState.Open Then SqlConnection_.Close()
        End Try
        Return Result_
    End Function


#Region "Case Specific as / select for ..."

    ''' <summary>
    ''' Same columns and wrapper as Select_All, but the vendor filter is always applied (there is no
    ''' -1 shortcut) and only headers that no PR_OrderToBuyH row refers to are returned.
    ''' </summary>
    Public Function Select_For_PR_OrderToBuyH(ByVal GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64 _
                            , ByVal FDate_1_ As String _
                            , ByVal FDate_2_ As String _
                            , ByVal DocNo_1_ As Int64 _
                            , ByVal DocNo_2_ As Int64 _
                            , ByVal SearchDocs_ As Enums.SearchDocs _
                            , ByVal Where_ As String _
                           ) As DataTable

        Dim Ds_ As New DataSet
        Dim Da_ As New SqlClient.SqlDataAdapter
        Dim SqlConnection_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand

        Try

            Dim SelectText_ As String = ""


            SelectText_ &= "SELECT A.*" & vbCrLf
            SelectText_ &= ",PFPT_1.RowCode AS GN_Person_GN_Fix_PersonType_ID_Vendor_C" & vbCrLf
            SelectText_ &= ",P_1.RowName AS GN_Person_ID_Vendor_N" & vbCrLf
            SelectText_ &= ",PFPT_2.RowCode AS GN_Person_GN_Fix_PersonType_ID_Supplier_C" & vbCrLf
            SelectText_ &= ",P_2.RowName AS GN_Person_ID_Supplier_N" & vbCrLf
            SelectText_ &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            SelectText_ &= ",U2.RowName AS UpdatedBy_N" & vbCrLf

            SelectText_ &= "FROM PR_BeforeInvoiceH A " & vbCrLf
            SelectText_ &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_1 ON A.GN_Person_GN_Fix_PersonType_ID_Vendor = PFPT_1.RowID" & vbCrLf
            SelectText_ &= "LEFT JOIN GN_Person P_1 ON PFPT_1.GN_Person_ID = P_1.RowID" & vbCrLf
            SelectText_ &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_2 ON A.GN_Person_GN_Fix_PersonType_ID_Supplier = PFPT_2.RowID" & vbCrLf
            SelectText_ &= "LEFT JOIN GN_Person P_2 ON PFPT_2.GN_Person_ID = P_2.RowID" & vbCrLf
            ' The LEFT JOIN plus the OTBH.RowID IS NULL test keeps only unreferenced headers;
            ' since matched headers are filtered out, the join cannot duplicate rows.
            SelectText_ &= "LEFT JOIN PR_OrderToBuyH OTBH ON A.RowID = OTBH.PR_BeforeInvoiceH_ID" & vbCrLf
            SelectText_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            SelectText_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf

            SelectText_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SelectText_ &= "AND (A.GN_Person_GN_Fix_PersonType_ID_Vendor = @GN_Person_GN_Fix_PersonType_ID_Vendor)" & vbCrLf
            SelectText_ &= "AND (OTBH.RowID IS NULL)" & vbCrLf

            ' The range choice works as in Select_All: only BetweenFDate and BetweenDocNo add an
            ' inclusive range.
            Select Case SearchDocs_
                Case Enums.SearchDocs.BetweenFDate
                    SelectText_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
                Case Enums.SearchDocs.BetweenDocNo
                    SelectText_ &= "AND (A.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf
            End Select
            SelectText_ &= vbCrLf


            ' Wrapped as Q so that Where_, which must be empty or start with AND, can filter on
            ' the alias columns.
            Dim SubQuery_ As String = ""
            SubQuery_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SubQuery_ &= "SELECT * FROM " & vbCrLf
            SubQuery_ &= "(" & SelectText_ & ")Q" & vbCrLf
            SubQuery_ &= "WHERE (1=1) " & vbCrLf
            SubQuery_ &= Where_ & vbCrLf
            SubQuery_ &= vbCrLf

            SqlConnection_.Open()

            With Cmd
                .Connection = SqlConnection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SubQuery_
                ' All six parameters are added whatever SearchDocs_ is; there is no supplier
                ' parameter because this query does not filter by supplier.
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Vendor", GN_Person_GN_Fix_PersonType_ID_Vendor_)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
                .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
            End With
            Da_.SelectCommand = Cmd
            Da_.Fill(Ds_)

        Catch ex As SqlClient.SqlException

            PublicVariables.Err_.ErrDesc = ex.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_All"
            Throw

        Catch ex As Exception

            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_All"
            Throw

        Finally
            Cmd.Dispose()
            Da_.Dispose()
            If SqlConnection_.State = ConnectionState.Open Then SqlConnection_.Close()
        End Try
        ' Reached only on success, because both catch blocks rethrow; the table is empty when no
        ' header matches.
        Return Ds_.Tables(0)

    End Function


#End Region

#End Region

End Class
End Namespace
