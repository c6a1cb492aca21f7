' Reads and writes purchase invoice header rows in the PR_InvoiceH table, scoped to the current
' company, with SQL built through SQL_Builder or as inline text. Insert, update and delete run on
' the connection and transaction the caller supplies. On failure they fill PublicVariables.Err_
' and return False, so the caller decides whether to commit or roll back. Reads open their own
' connection from PublicVariables.CnString, mostly under READ UNCOMMITTED. Table queries rethrow
' errors, while scalar getters return a fallback. Discount and tax changes hand off to PR_InvoiceD
' to recompute header totals, and CanEdit and CanDelete check linked warehouse and accounting
' documents first.
Imports ERP_Common
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL

Namespace Purchase
Public Class PR_InvoiceH
    ''' <summary>
    ''' Prefix joined with a method name in every catch block, so ErrRutine records which routine of
    ''' this class failed.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.PR_InvoiceH."
#Region "Table Info"
    ''' <summary>
    ''' The column-name constants below are placed into the Fields arrays and joined SQL, so each
    ''' must match the real column name in the table exactly.
    ''' </summary>
    Public Const TableName_ As String = "PR_InvoiceH"

    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    ''' <summary>
    ''' Both person columns hold a RowID of GN_Person_GN_Fix_PersonType, not of GN_Person; the
    ''' select queries join through that table to reach the person's RowName.
    ''' </summary>
    Public Const GN_Person_GN_Fix_PersonType_ID_Vendor As String = "GN_Person_GN_Fix_PersonType_ID_Vendor"
    Public Const GN_Person_GN_Fix_PersonType_ID_Supplier As String = "GN_Person_GN_Fix_PersonType_ID_Supplier"
    ''' <summary>
    ''' Insert_ stores DBNull here. Only Update_Discount and Update_Tax later set these to Percent,
    ''' Price or back to DBNull, depending on the figures they receive.
    ''' </summary>
    Public Const PR_Fix_PercentOrPrice_ID_Discount As String = "PR_Fix_PercentOrPrice_ID_Discount"
    Public Const PR_Fix_PercentOrPrice_ID_Tax As String = "PR_Fix_PercentOrPrice_ID_Tax"
    ''' <summary>
    ''' Set to DBNull on insert. It changes only through Update_PR_OrderToBuyH_ID, the same way
    ''' TR_RecPayH_ID changes only through Update_TR_RecPayH_ID.
    ''' </summary>
    Public Const PR_OrderToBuyH_ID As String = "PR_OrderToBuyH_ID"
    Public Const TR_RecPayH_ID As String = "TR_RecPayH_ID"
    Public Const PR_AccDocPatternType_InvoiceH_ID As String = "PR_AccDocPatternType_InvoiceH_ID"
    Public Const DocNo As String = "DocNo"
    Public Const FDate As String = "FDate"
    Public Const Conditions As String = "Conditions"
    Public Const DiscountPercent As String = "DiscountPercent"
    Public Const DiscountTot As String = "DiscountTot"
    Public Const TaxPercent As String = "TaxPercent"
    Public Const TaxTot As String = "TaxTot"
    ''' <summary>
    ''' Insert_ seeds the count and every total up to PayableTot with zero, and no method here
    ''' writes them directly. Update_Discount and Update_Tax call
    ''' PR_InvoiceD.Update_SummurizeInHeader after their own update to bring the header figures up
    ''' to date.
    ''' </summary>
    Public Const CountDetail As String = "CountDetail"
    Public Const SumItemTot As String = "SumItemTot"
    Public Const SumDiscountItemTot As String = "SumDiscountItemTot"
    Public Const SumTaxItemTot As String = "SumTaxItemTot"
    Public Const SumInvoiceIncreaseTot As String = "SumInvoiceIncreaseTot"
    Public Const SumInvoiceDecreaseTot As String = "SumInvoiceDecreaseTot"
    Public Const PayableTot As String = "PayableTot"
    Public Const RowDesc As String = "RowDesc"

    ''' <summary>
    ''' Audit columns. Insert_ fills the inserted-by user, date and time. Each update method fills
    ''' the updated-by trio, sets UpdateServerDateTime from the server clock and raises
    ''' RowUpdateVersion by one. InsertServerDateTime and the starting RowUpdateVersion are never
    ''' supplied here, so their values come from the table definition.
    ''' </summary>
    Public Const InsertedBy As String = "InsertedBy"
    Public Const UpdatedBy As String = "UpdatedBy"
    Public Const FDateInsert As String = "FDateInsert"
    Public Const FDateUpdate As String = "FDateUpdate"
    Public Const FTimeInsert As String = "FTimeInsert"
    Public Const FTimeUpdate As String = "FTimeUpdate"
    Public Const InsertServerDateTime As String = "InsertServerDateTime"
    Public Const UpdateServerDateTime As String = "UpdateServerDateTime"
    Public Const RowUpdateVersion As String = "RowUpdateVersion"

    ''' <summary>
    ''' Written only by Insert_ from the caller's argument; nothing in this class reads or filters
    ''' on it.
    ''' </summary>
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"
#End Region
#Region "Properties"
    ''' <summary>
    ''' Used only by the write methods, which attach it to each command they build. The read methods
    ''' ignore it and use a separate connection.
    ''' </summary>
    Private Transaction_ As SqlClient.SqlTransaction
    Public Property Transaction() As SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal Value As SqlClient.SqlTransaction)
            Transaction_ = Value
        End Set
    End Property
    ''' <summary>
    ''' Connection used by the write methods. It must be open and must be the connection the
    ''' Transaction belongs to, because the commands are executed on it as is.
    ''' </summary>
    Private Connection_ As SqlClient.SqlConnection
    Public Property Connection() As SqlClient.SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal Value As SqlClient.SqlConnection)
            Connection_ = Value
        End Set
    End Property
#End Region
#Region "Constructor"
    ''' <summary>
    ''' Binds the instance to a caller-owned connection and transaction. This object never opens,
    ''' commits or rolls back either one.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves Transaction and Connection as Nothing. That is enough for the read methods, CanEdit
    ''' and CanDelete, but the write methods need both properties set first.
    ''' </summary>
    Public Sub New()
    End Sub
#End Region
#Region "Methods"
    ''' <summary>
    ''' Inserts one new header with only identity, party, pattern, number, date, conditions and
    ''' description filled in. Discount and tax types start empty and every total starts at zero.
    ''' Returns True once the INSERT runs. Any exception is caught and logged to
    ''' PublicVariables.Err_, and False is returned. The new RowID is not read back.
    ''' </summary>
    Public Function Insert_(ByVal PR_AccDocPatternType_InvoiceH_ID_ As Int64, ByVal GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64, ByVal GN_Person_GN_Fix_PersonType_ID_Supplier_ As Int64, ByVal DocNo_ As Int64, ByVal FDate_ As String, ByVal Conditions_ As String, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
        Dim Result As Boolean = False
        Dim DBCmd As New SqlClient.SqlCommand
        Try
            ' The company and user come from process-wide state, not from parameters, so a row is
            ' always stamped with whichever company and user are current at call time.
            Dim _GN_Company_ID As Integer = PublicVariables.CurrentCompanyInfo_.RowID
            Dim _InsertedBy As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim _FDateInsert As String = FarsiDate.strFarsiDate
            Dim _FTimeInsert As String = WelmeviaLibrary.Common.Common.MyFormatTime
            Dim _CountDetail As Integer = 0
            ' DBNull rather than a value, so the row carries no discount or tax type until
            ' Update_Discount or Update_Tax decides one.
            Dim _PR_Fix_PercentOrPrice_ID_Discount As Object = System.DBNull.Value
            Dim _PR_Fix_PercentOrPrice_ID_Tax As Object = System.DBNull.Value
            Dim _DiscountPercent As Decimal = 0
            Dim _DiscountTot As Decimal = 0
            Dim _TaxPercent As Decimal = 0
            Dim _TaxTot As Decimal = 0
            Dim _SumItemTot As Decimal = 0
            Dim _SumDiscountItemTot As Decimal = 0
            Dim _SumTaxItemTot As Decimal = 0
            Dim _SumInvoiceIncreaseTot As Decimal = 0
            Dim _SumInvoiceDecreaseTot As Decimal = 0
            Dim _PayableTot As Decimal = 0
            '---------------------
            Dim Fields() As Object = {GN_Company_ID, GN_Person_GN_Fix_PersonType_ID_Vendor, GN_Person_GN_Fix_PersonType_ID_Supplier, PR_AccDocPatternType_InvoiceH_ID, PR_Fix_PercentOrPrice_ID_Discount, PR_Fix_PercentOrPrice_ID_Tax, DocNo, FDate, Conditions, DiscountPercent, DiscountTot, TaxPercent, TaxTot, CountDetail, SumItemTot, SumDiscountItemTot, SumTaxItemTot, SumInvoiceIncreaseTot, SumInvoiceDecreaseTot, PayableTot, RowDesc, InsertedBy, FDateInsert, FTimeInsert, UniqueIdentifierValue}
            Dim Values() As Object = {_GN_Company_ID, GN_Person_GN_Fix_PersonType_ID_Vendor_, GN_Person_GN_Fix_PersonType_ID_Supplier_, PR_AccDocPatternType_InvoiceH_ID_, _PR_Fix_PercentOrPrice_ID_Discount, _PR_Fix_PercentOrPrice_ID_Tax, DocNo_, FDate_, Conditions_, _DiscountPercent, _DiscountTot, _TaxPercent, _TaxTot, _CountDetail, _SumItemTot, _SumDiscountItemTot, _SumTaxItemTot, _SumInvoiceIncreaseTot, _SumInvoiceDecreaseTot, _PayableTot, RowDesc_, _InsertedBy, _FDateInsert, _FTimeInsert, UniqueIdentifierValue_}
            '--------------------
            DBCmd = SQL_Builder.Build_Insert_Command(TableName_, Fields, Values)
            With DBCmd
                .Connection = Connection_
                .Transaction = Transaction_
                ' A 300-second limit applies to every write command here, while the read queries
                ' use 2000 seconds.
                .CommandTimeout = 300
            End With
            ' Runs inside the caller's transaction. The row only becomes permanent if the caller
            ' commits.
            DBCmd.ExecuteNonQuery()
            Result = True
        Catch Exp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Exp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Exp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            ' Disposes whichever command DBCmd refers to at this point, which is the built one
            ' when Build_Insert_Command succeeded.
            DBCmd.Dispose()
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Rewrites the user-editable fields of one header identified by RowID_. The company, totals,
    ''' discount, tax and links are left untouched. An unknown RowID_ updates nothing and still
    ''' returns True, because the affected row count is not checked.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Int64, ByVal PR_AccDocPatternType_InvoiceH_ID_ As Int64, ByVal GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64, ByVal GN_Person_GN_Fix_PersonType_ID_Supplier_ As Int64, ByVal DocNo_ As Int64, ByVal FDate_ As String, ByVal Conditions_ As String, ByVal RowDesc_ As String) As Boolean
        Dim Result As Boolean = False
        Dim DBCmd As New SqlClient.SqlCommand
        Try
            Dim _UpdatedBy As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim _FDateUpdate As String = FarsiDate.strFarsiDate
            Dim _FTimeUpdate As String = WelmeviaLibrary.Common.Common.MyFormatTime
            ' These two strings carry SQL expressions behind a marker prefix instead of client
            ' values, so the timestamp comes from the server clock and the version is computed
            ' from the stored value.
            Dim _UpdateServerDateTime As String = "<<Sql_Keyword>> GETDATE() "
            Dim _RowUpdateVersion As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
            '--------------------
            Dim Fields() As Object = {GN_Person_GN_Fix_PersonType_ID_Vendor, GN_Person_GN_Fix_PersonType_ID_Supplier, PR_AccDocPatternType_InvoiceH_ID, DocNo, FDate, Conditions, RowDesc, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
            Dim Values() As Object = {GN_Person_GN_Fix_PersonType_ID_Vendor_, GN_Person_GN_Fix_PersonType_ID_Supplier_, PR_AccDocPatternType_InvoiceH_ID_, DocNo_, FDate_, Conditions_, RowDesc_, _UpdatedBy, _FDateUpdate, _FTimeUpdate, _UpdateServerDateTime, _RowUpdateVersion}
            '--------------------
            DBCmd = SQL_Builder.Build_Update_Command(TableName_, Fields, Values, "(RowID = @RowID)")
            With DBCmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                ' The filter text passed to Build_Update_Command refers to @RowID, so the
                ' parameter has to be added here under exactly that name.
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            DBCmd.ExecuteNonQuery()
            Result = True
        Catch Exp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Exp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Exp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            DBCmd.Dispose()
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Stores the discount percent and amount for one header, derives the discount type, then has
    ''' PR_InvoiceD recompute the header totals on the same transaction. Returns True only if both
    ''' steps succeed.
    ''' </summary>
    Public Function Update_Discount(ByVal RowID_ As Int64, ByVal DiscountPercent_ As Decimal, ByVal DiscountTot_ As Decimal) As Boolean
        Dim Result As Boolean = False
        Dim DBCmd As New SqlClient.SqlCommand
        Try
            Dim _PR_Fix_PercentOrPrice_ID_Discount As Object = System.DBNull.Value
            ' Type choice, for example: percent 5 with amount 1000 gives Percent, percent 0 with
            ' amount 1000 gives Price, and percent 0 with amount 0 stays DBNull. A negative
            ' percent matches neither branch, so it also stays DBNull. A positive percent wins
            ' whatever the amount is.
            If DiscountPercent_ > 0 Then
                _PR_Fix_PercentOrPrice_ID_Discount = ERP_Common.Enums.PR_Fix_PercentOrPrice.Percent
            ElseIf DiscountPercent_ = 0 And DiscountTot_ > 0 Then
                _PR_Fix_PercentOrPrice_ID_Discount = ERP_Common.Enums.PR_Fix_PercentOrPrice.Price
            End If
            Dim _UpdatedBy As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim _FDateUpdate As String = FarsiDate.strFarsiDate
            Dim _FTimeUpdate As String = WelmeviaLibrary.Common.Common.MyFormatTime
            Dim _UpdateServerDateTime As String = "<<Sql_Keyword>> GETDATE() "
            Dim _RowUpdateVersion As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
            '--------------------
            Dim Fields() As Object = {DiscountPercent, DiscountTot, PR_Fix_PercentOrPrice_ID_Discount, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
            Dim Values() As Object = {DiscountPercent_, DiscountTot_, _PR_Fix_PercentOrPrice_ID_Discount, _UpdatedBy, _FDateUpdate, _FTimeUpdate, _UpdateServerDateTime, _RowUpdateVersion}
            '--------------------
            DBCmd = SQL_Builder.Build_Update_Command(TableName_, Fields, Values, "(RowID = @RowID)")
            With DBCmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            DBCmd.ExecuteNonQuery()
            ' The summary must run after the header UPDATE, because it works from the discount and
            ' tax values just written. Sharing Transaction_ and Connection_ keeps both steps in
            ' one unit of work.
            Dim ClsPR_InvoiceD As New PR_InvoiceD(Transaction_, Connection_)
            If Not ClsPR_InvoiceD.Update_SummurizeInHeader(RowID_) Then
                ' Leaves Result False without an exception. The header UPDATE above has already
                ' executed in the transaction, so a False return means the caller has to roll back
                ' to undo it.
                Exit Try
            End If
            Result = True
        Catch Exp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Exp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Exp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            DBCmd.Dispose()
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Same flow as Update_Discount, applied to the tax percent, tax amount and tax type columns,
    ''' followed by the same header-total recompute through PR_InvoiceD.
    ''' </summary>
    Public Function Update_Tax(ByVal RowID_ As Int64, ByVal TaxPercent_ As Decimal, ByVal TaxTot_ As Decimal) As Boolean
        Dim Result As Boolean = False
        Dim DBCmd As New SqlClient.SqlCommand
        Try
            Dim _PR_Fix_PercentOrPrice_ID_Tax As Object = System.DBNull.Value
            ' Example: percent 9 gives Percent, percent 0 with amount 500 gives Price, and
            ' anything else leaves the tax type as DBNull.
            If TaxPercent_ > 0 Then
                _PR_Fix_PercentOrPrice_ID_Tax = ERP_Common.Enums.PR_Fix_PercentOrPrice.Percent
            ElseIf TaxPercent_ = 0 And TaxTot_ > 0 Then
                _PR_Fix_PercentOrPrice_ID_Tax = ERP_Common.Enums.PR_Fix_PercentOrPrice.Price
            End If
            Dim _UpdatedBy As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim _FDateUpdate As String = FarsiDate.strFarsiDate
            Dim _FTimeUpdate As String = WelmeviaLibrary.Common.Common.MyFormatTime
            Dim _UpdateServerDateTime As String = "<<Sql_Keyword>> GETDATE() "
            Dim _RowUpdateVersion As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
            '--------------------
            Dim Fields() As Object = {TaxPercent, TaxTot, PR_Fix_PercentOrPrice_ID_Tax, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
            Dim Values() As Object = {TaxPercent_, TaxTot_, _PR_Fix_PercentOrPrice_ID_Tax, _UpdatedBy, _FDateUpdate, _FTimeUpdate, _UpdateServerDateTime, _RowUpdateVersion}
            '--------------------
            DBCmd = SQL_Builder.Build_Update_Command(TableName_, Fields, Values, "(RowID = @RowID)")
            With DBCmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            DBCmd.ExecuteNonQuery()
            Dim ClsPR_InvoiceD As New PR_InvoiceD(Transaction_, Connection_)
            If Not ClsPR_InvoiceD.Update_SummurizeInHeader(RowID_) Then
                Exit Try
            End If
            Result = True
        Catch Exp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Exp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Exp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            DBCmd.Dispose()
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Links the header to an order-to-buy header, or clears the link. The argument is typed Object
    ''' so that either an ID or a DBNull can be passed in.
    ''' </summary>
    Public Function Update_PR_OrderToBuyH_ID(ByVal RowID_ As Int64, ByVal PR_OrderToBuyH_ID_ As Object) As Boolean
        Dim Result As Boolean = False
        Dim DBCmd As New SqlClient.SqlCommand
        Try
            ' -1 is the sentinel for "no order": it is turned into DBNull, so the column is
            ' cleared rather than set to -1.
            If PR_OrderToBuyH_ID_ = -1 Then PR_OrderToBuyH_ID_ = System.DBNull.Value
            Dim _UpdatedBy As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim _FDateUpdate As String = FarsiDate.strFarsiDate
            Dim _FTimeUpdate As String = WelmeviaLibrary.Common.Common.MyFormatTime
            Dim _UpdateServerDateTime As String = "<<Sql_Keyword>> GETDATE() "
            Dim _RowUpdateVersion As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
            '--------------------
            Dim Fields() As Object = {PR_OrderToBuyH_ID, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
            Dim Values() As Object = {PR_OrderToBuyH_ID_, _UpdatedBy, _FDateUpdate, _FTimeUpdate, _UpdateServerDateTime, _RowUpdateVersion}
            '--------------------
            DBCmd = SQL_Builder.Build_Update_Command(TableName_, Fields, Values, "(RowID = @RowID)")
            With DBCmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            DBCmd.ExecuteNonQuery()
            Result = True
        Catch Exp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Exp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Exp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Update_PR_OrderToBuyH_ID"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Update_PR_OrderToBuyH_ID"
            End With
        Finally
            DBCmd.Dispose()
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Links the header to a receive/pay header, or clears the link, with the same -1 convention as
    ''' Update_PR_OrderToBuyH_ID.
    ''' </summary>
    Public Function Update_TR_RecPayH_ID(ByVal RowID_ As Int64, ByVal TR_RecPayH_ID_ As Object) As Boolean
        Dim Result As Boolean = False
        Dim DBCmd As New SqlClient.SqlCommand
        Try
            ' -1 becomes DBNull, which clears TR_RecPayH_ID. Any other value is written as given.
            If TR_RecPayH_ID_ = -1 Then TR_RecPayH_ID_ = System.DBNull.Value
            Dim _UpdatedBy As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim _FDateUpdate As String = FarsiDate.strFarsiDate
            Dim _FTimeUpdate As String = WelmeviaLibrary.Common.Common.MyFormatTime
            Dim _UpdateServerDateTime As String = "<<Sql_Keyword>> GETDATE() "
            Dim _RowUpdateVersion As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
            '--------------------
            Dim Fields() As Object = {TR_RecPayH_ID, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
            Dim Values() As Object = {TR_RecPayH_ID_, _UpdatedBy, _FDateUpdate, _FTimeUpdate, _UpdateServerDateTime, _RowUpdateVersion}
            '--------------------
            DBCmd = SQL_Builder.Build_Update_Command(TableName_, Fields, Values, "(RowID = @RowID)")
            With DBCmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            DBCmd.ExecuteNonQuery()
            Result = True
        Catch Exp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Exp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Exp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Update_TR_RecPayH_ID"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Update_TR_RecPayH_ID"
            End With
        Finally
            DBCmd.Dispose()
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Deletes one invoice in three steps on the caller's transaction: the appendix rows attached
    ''' to it, then its detail rows, then the header itself. Each step runs only if the previous one
    ''' returned True.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Int64) As Boolean
        Dim Result As Boolean = False
        Dim DBCmd As New SqlClient.SqlCommand
        Try
            '-------------- Delete General Appendix
            Dim ClsGN_Appendix As New General.GN_Appendix(Transaction_, Connection_)
            ' Appendix rows are found by the PR_InvoiceH appendix type together with this RowID.
            ' On failure, Exit Try skips the remaining steps and False is returned. Nothing
            ' already done is undone here, so the caller's rollback is what restores it.
            If Not ClsGN_Appendix.Delete_(ERP_Common.Enums.GN_Fix_AppendixType.PR_InvoiceH, RowID_) Then
                Exit Try
            End If
            '-------------- Delete Details
            Dim ClsPR_InvoiceD As New PR_InvoiceD(Transaction_, Connection_)
            ' Details are removed before the header, so no detail row is left pointing at a header
            ' that no longer exists.
            If Not ClsPR_InvoiceD.Delete_4(RowID_) Then
                Exit Try
            End If
            '-------------- Delete Master
            Dim Fields() As Object = {RowID}
            Dim Values() As Object = {RowID_}
            ' Deletes by RowID alone, with no company filter, so the caller must pass a RowID
            ' belonging to the current company.
            DBCmd = SQL_Builder.Build_Delete_Command(TableName_, Fields, Values)
            With DBCmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With
            DBCmd.ExecuteNonQuery()
            Result = True
        Catch Exp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Exp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Exp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            DBCmd.Dispose()
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Returns every column of one header row as a DataTable. The table is empty when the RowID
    ''' does not exist. Unlike the write methods, it rethrows errors after logging them.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
        Dim Adapter As New SqlClient.SqlDataAdapter
        Dim Ds As New DataSet
        Dim DbCmd As New SqlClient.SqlCommand
        ' A fresh connection, not Connection_, so this read does not take part in the caller's
        ' transaction. The Finally block closes it.
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            Cn.Open()
            DbCmd = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With DbCmd
                .Connection = Cn
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Adapter.SelectCommand = DbCmd
            Adapter.Fill(Ds)
        Catch Exp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Exp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Exp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
            ' Rethrown after logging, so callers such as CanEdit and CanDelete see the exception
            ' instead of an empty table.
            Throw
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
            Throw
        Finally
            DbCmd.Dispose()
            Adapter.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        ' The first table of the filled DataSet. This line is reached only when the fill
        ' succeeded, because the catch blocks rethrow.
        Return Ds.Tables(0)
    End Function
    ''' <summary>
    ''' Lists the current company's invoices for browsing. Each row carries vendor and supplier
    ''' codes and names, the linked receive/pay number, any linked accounting document with its
    ''' number and financial year, and the names of the inserting and updating users. Filters are
    ''' optional. Where_ is appended as extra conditions on the outer query.
    ''' </summary>
    Public Function Select_All(ByVal GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64, ByVal GN_Person_GN_Fix_PersonType_ID_Supplier_ As Int64, ByVal FDate_1_ As String, ByVal FDate_2_ As String, ByVal DocNo_1_ As Int64, ByVal DocNo_2_ As Int64, ByVal SearchDocs_ As ERP_Common.Enums.SearchDocs, ByVal Where_ As String) As DataTable
        Dim Adapter As New SqlClient.SqlDataAdapter
        Dim Ds As New DataSet
        Dim DbCmd As New SqlClient.SqlCommand
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            Dim StrSql As String = ""
            StrSql &= "SELECT A.*" & vbCrLf
            StrSql &= ",PFPT_1.RowCode AS GN_Person_GN_Fix_PersonType_ID_Vendor_C" & vbCrLf
            StrSql &= ",P_1.RowName AS GN_Person_ID_Vendor_N" & vbCrLf
            StrSql &= ",PFPT_2.RowCode AS GN_Person_GN_Fix_PersonType_ID_Supplier_C" & vbCrLf
            StrSql &= ",P_2.RowName AS GN_Person_ID_Supplier_N" & vbCrLf
            StrSql &= ",RPH.DocNo AS RPH_DocNo" & vbCrLf
            StrSql &= vbCrLf
            StrSql &= ",DD.AC_DocH_ID " & vbCrLf
            StrSql &= ",DH.DocNo AS DocH_DocNo" & vbCrLf
            StrSql &= ",FY.RowName AS AC_FinancialYear_ID_N" & vbCrLf
            StrSql &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            StrSql &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
            StrSql &= "FROM PR_InvoiceH A " & vbCrLf
            ' All joins are LEFT JOINs, so an invoice whose person, payment or user reference is
            ' missing still appears, with NULL in the looked-up columns.
            StrSql &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_1 ON A.GN_Person_GN_Fix_PersonType_ID_Vendor = PFPT_1.RowID" & vbCrLf
            StrSql &= "LEFT JOIN GN_Person P_1 ON PFPT_1.GN_Person_ID = P_1.RowID" & vbCrLf
            StrSql &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_2 ON A.GN_Person_GN_Fix_PersonType_ID_Supplier = PFPT_2.RowID" & vbCrLf
            StrSql &= "LEFT JOIN GN_Person P_2 ON PFPT_2.GN_Person_ID = P_2.RowID" & vbCrLf
            StrSql &= "LEFT JOIN TR_RecPayH RPH ON A.TR_RecPayH_ID = RPH.RowID" & vbCrLf
            StrSql &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            StrSql &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            ' Finds the accounting detail row that references this invoice through AutoDocID,
            ' restricted by fixed AC_Fix_AutoDoc_ID and AutoDoc_Recognition values. The document
            ' header and its financial year are then reached through that row.
            StrSql &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 30 AND DD.AutoDoc_Recognition = 1" & vbCrLf
            StrSql &= "LEFT JOIN AC_DocH DH ON DD.AC_DocH_ID = DH.RowID" & vbCrLf
            StrSql &= "LEFT JOIN AC_FinancialYear FY ON DH.AC_FinancialYear_ID = FY.RowID" & vbCrLf
            StrSql &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' -1 works as a wildcard here: the vendor or supplier condition is left out of the SQL
            ' entirely. For example, vendor -1 with supplier 12 filters on the supplier only.
            If GN_Person_GN_Fix_PersonType_ID_Vendor_ <> -1 Then StrSql &= "AND (A.GN_Person_GN_Fix_PersonType_ID_Vendor = @GN_Person_GN_Fix_PersonType_ID_Vendor)" & vbCrLf
            If GN_Person_GN_Fix_PersonType_ID_Supplier_ <> -1 Then StrSql &= "AND (A.GN_Person_GN_Fix_PersonType_ID_Supplier = @GN_Person_GN_Fix_PersonType_ID_Supplier)" & vbCrLf
            ' All adds no range filter. FDate compares the date strings with BETWEEN, so the
            ' stored format must sort in date order. DocNo compares numerically, both ends
            ' inclusive.
            Select Case SearchDocs_
                Case ERP_Common.Enums.SearchDocs.All
                Case ERP_Common.Enums.SearchDocs.FDate
                    StrSql &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
                Case ERP_Common.Enums.SearchDocs.DocNo
                    StrSql &= "AND (A.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf
            End Select
            StrSql &= vbCrLf
            Dim StrSql2 As String = ""
            ' Dirty reads: the query does not wait on locks and can return rows changed by other
            ' transactions that have not been committed.
            StrSql2 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            StrSql2 &= "SELECT * FROM " & vbCrLf
            ' The built query becomes the derived table Q, so Where_ can refer to its alias
            ' columns such as GN_Person_ID_Vendor_N. The (1=1) lets Where_ begin with AND, or be
            ' an empty string.
            StrSql2 &= "(" & StrSql & ")Q" & vbCrLf
            StrSql2 &= "WHERE (1=1) " & vbCrLf
            StrSql2 &= Where_ & vbCrLf
            StrSql2 &= vbCrLf
            Cn.Open()
            With DbCmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = StrSql2
                ' Every parameter is added on every call, even ones the chosen SQL does not
                ' reference. Unreferenced parameters are simply unused.
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Vendor", GN_Person_GN_Fix_PersonType_ID_Vendor_)
                .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Supplier", GN_Person_GN_Fix_PersonType_ID_Supplier_)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
                .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
            End With
            Adapter.SelectCommand = DbCmd
            Adapter.Fill(Ds)
        Catch Exp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Exp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Exp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
            Throw
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
            Throw
        Finally
            DbCmd.Dispose()
            Adapter.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return Ds.Tables(0)
    End Function
    ''' <summary>
    ''' Returns True when no other row of the current company already has DocNo_. Excluding RowID_
    ''' lets a row being edited keep its own number. The result is False both on a duplicate and on
    ''' any error.
    ''' </summary>
    Public Function IsUnique_DocNo(ByVal DocNo_ As Int64, ByVal RowID_ As Int64) As Boolean
        Dim Result As Boolean = False
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim DBCmd As New SqlClient.SqlCommand
        Try
            Dim StrSql As String = ""
            StrSql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            StrSql &= "SELECT COUNT(*) " & vbCrLf
            StrSql &= "FROM PR_InvoiceH A" & vbCrLf
            StrSql &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSql &= "AND (A.DocNo = @DocNo)" & vbCrLf
            ' A record being edited passes its own RowID so it is not counted against itself. A
            ' new record passes any ID that matches no row.
            StrSql &= "AND (A.RowID <> @RowID)" & vbCrLf
            StrSql &= "" & vbCrLf
            Cn.Open()
            With DBCmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = StrSql
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@DocNo", DocNo_)
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Dim icount As Int64 = 0
            icount = CType(WelmeviaValidation.Validating.GetNumericValue(DBCmd.ExecuteScalar, 0), Int64)
            ' Example: DocNo 15 already exists on row 7. Checking (15, 7) counts 0 and returns
            ' True. Checking (15, 9) counts 1 and returns False.
            If icount = 0 Then
                Result = True
            Else
                Result = False
            End If
        Catch Exp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Exp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Exp.ErrorCode)
                .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
            End With
        Finally
            DBCmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Suggests the next invoice number for the current company as the highest existing DocNo plus
    ''' one. Returns 1 if the query fails.
    ''' </summary>
    Public Function Get_New_DocNo() As Int64
        Dim Res As Int64 = 1
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim DBCmd As New SqlClient.SqlCommand
        Try
            Dim StrSql As String = ""
            StrSql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' ISNULL covers a company with no invoices yet: MAX is NULL, which becomes 0, so the
            ' result is 1. If the highest number is 42, the result is 43.
            StrSql &= "SELECT ISNULL(MAX(A.DocNo),0) + 1" & vbCrLf
            StrSql &= "FROM PR_InvoiceH A" & vbCrLf
            StrSql &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSql &= "" & vbCrLf
            Cn.Open()
            With DBCmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = StrSql
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
            End With
            Res = CType(WelmeviaValidation.Validating.GetNumericValue(DBCmd.ExecuteScalar, 1), Int64)
        Catch Exp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Exp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Exp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Get_New_DocNo"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_New_DocNo"
            End With
        Finally
            DBCmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return Res
    End Function
    ''' <summary>
    ''' Reads the stored SumItemTot of one header. This is the value last written to the row, not a
    ''' fresh sum over the details. Returns 0 when nothing is found or on error.
    ''' </summary>
    Public Function Get_SumItemTot(ByVal RowID_ As Int64) As Decimal
        Dim Result As Decimal = 0
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim DBCmd As New SqlClient.SqlCommand
        Try
            Dim StrSql As String = ""
            StrSql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            StrSql &= "SELECT SumItemTot " & vbCrLf
            StrSql &= "FROM PR_InvoiceH A" & vbCrLf
            StrSql &= "WHERE (A.RowID = @RowID)" & vbCrLf
            StrSql &= "" & vbCrLf
            Cn.Open()
            With DBCmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = StrSql
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ' 0 is passed as the fallback to GetNumericValue, matching the initial Result.
            Result = WelmeviaValidation.Validating.GetNumericValue(DBCmd.ExecuteScalar, 0)
        Catch Exp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Exp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Exp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Get_SumItemTot"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_SumItemTot"
            End With
        Finally
            DBCmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Reads the vendor link of one header. -1 is the initial value and the fallback, so callers
    ''' treat -1 as "not found or failed".
    ''' </summary>
    Public Function Get_GN_Person_GN_Fix_PersonType_ID_Vendor(ByVal RowID_ As Int64) As Int64
        Dim Result As Int64 = -1
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim DBCmd As New SqlClient.SqlCommand
        Try
            Dim StrSql As String = ""
            StrSql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            StrSql &= "SELECT GN_Person_GN_Fix_PersonType_ID_Vendor " & vbCrLf
            StrSql &= "FROM PR_InvoiceH A" & vbCrLf
            StrSql &= "WHERE (A.RowID = @RowID)" & vbCrLf
            StrSql &= "" & vbCrLf
            Cn.Open()
            With DBCmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = StrSql
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Result = CType(WelmeviaValidation.Validating.GetNumericValue(DBCmd.ExecuteScalar, -1), Int64)
        Catch Exp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Exp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Exp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Get_GN_Person_GN_Fix_PersonType_ID_Vendor"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_GN_Person_GN_Fix_PersonType_ID_Vendor"
            End With
        Finally
            DBCmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Reads the supplier link of one header. It follows the same -1 convention as the vendor
    ''' getter.
    ''' </summary>
    Public Function Get_GN_Person_GN_Fix_PersonType_ID_Supplier(ByVal RowID_ As Int64) As Int64
        Dim Result As Int64 = -1
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim DBCmd As New SqlClient.SqlCommand
        Try
            Dim StrSql As String = ""
            StrSql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            StrSql &= "SELECT GN_Person_GN_Fix_PersonType_ID_Supplier " & vbCrLf
            StrSql &= "FROM PR_InvoiceH A" & vbCrLf
            StrSql &= "WHERE (A.RowID = @RowID)" & vbCrLf
            StrSql &= "" & vbCrLf
            Cn.Open()
            With DBCmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = StrSql
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Result = CType(WelmeviaValidation.Validating.GetNumericValue(DBCmd.ExecuteScalar, -1), Int64)
        Catch Exp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Exp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Exp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Get_GN_Person_GN_Fix_PersonType_ID_Supplier"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_GN_Person_GN_Fix_PersonType_ID_Supplier"
            End With
        Finally
            DBCmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Reads the linked order-to-buy header ID. -1 is the fallback, so it also comes back when the
    ''' link was cleared to NULL, because ExecuteScalar then yields DBNull.
    ''' </summary>
    Public Function Get_PR_OrderToBuyH_ID(ByVal RowID_ As Int64) As Int64
        Dim Result As Int64 = -1
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim DBCmd As New SqlClient.SqlCommand
        Try
            Dim StrSql As String = ""
            StrSql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            StrSql &= "SELECT PR_OrderToBuyH_ID " & vbCrLf
            StrSql &= "FROM PR_InvoiceH A" & vbCrLf
            StrSql &= "WHERE (A.RowID = @RowID)" & vbCrLf
            StrSql &= "" & vbCrLf
            Cn.Open()
            With DBCmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = StrSql
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Result = CType(WelmeviaValidation.Validating.GetNumericValue(DBCmd.ExecuteScalar, -1), Int64)
        Catch Exp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Exp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Exp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Get_PR_OrderToBuyH_ID"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_PR_OrderToBuyH_ID"
            End With
        Finally
            DBCmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Reads the linked receive/pay header ID. -1 is the initial and fallback value, which also
    ''' covers a NULL link.
    ''' </summary>
    Public Function Get_TR_RecPayH_ID(ByVal RowID_ As Int64) As Int64
        Dim Result As Int64 = -1
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim DBCmd As New SqlClient.SqlCommand
        Try
            Dim StrSql As String = ""
            StrSql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            StrSql &= "SELECT TR_RecPayH_ID " & vbCrLf
            StrSql &= "FROM PR_InvoiceH A" & vbCrLf
            StrSql &= "WHERE (A.RowID = @RowID)" & vbCrLf
            StrSql &= "" & vbCrLf
            Cn.Open()
            With DBCmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = StrSql
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Result = CType(WelmeviaValidation.Validating.GetNumericValue(DBCmd.ExecuteScalar, -1), Int64)
        Catch Exp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Exp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Exp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Get_TR_RecPayH_ID"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_TR_RecPayH_ID"
            End With
        Finally
            DBCmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Reads the invoice date string of one header. Result starts as an empty string and stays that
    ''' way if the query throws.
    ''' </summary>
    Public Function Get_FDate(ByVal RowID_ As Int64) As String
        Dim Result As String = ""
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim DBCmd As New SqlClient.SqlCommand
        Try
            Dim StrSql As String = ""
            StrSql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            StrSql &= "SELECT FDate " & vbCrLf
            StrSql &= "FROM PR_InvoiceH A" & vbCrLf
            StrSql &= "WHERE (A.RowID = @RowID)" & vbCrLf
            StrSql &= "" & vbCrLf
            Cn.Open()
            With DBCmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = StrSql
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Result = WelmeviaValidation.Validating.GetStringValue(DBCmd.ExecuteScalar, 0)
        Catch Exp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Exp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Exp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Get_FDate"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_FDate"
            End With
        Finally
            DBCmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Lists the invoices that can still be chosen for a purchase return: same company, exactly the
    ''' given vendor and supplier, and no PR_InvoiceReturnH referencing them yet. The optional date
    ''' or number range and the extra Where_ conditions work as in Select_All.
    ''' </summary>
    Public Function Select_For_PR_InvoiceReturnH(ByVal GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64, ByVal GN_Person_GN_Fix_PersonType_ID_Supplier_ As Int64, ByVal FDate_1_ As String, ByVal FDate_2_ As String, ByVal DocNo_1_ As Int64, ByVal DocNo_2_ As Int64, ByVal SearchDocs_ As ERP_Common.Enums.SearchDocs, ByVal Where_ As String) As DataTable
        Dim Adapter As New SqlClient.SqlDataAdapter
        Dim Ds As New DataSet
        Dim DbCmd As New SqlClient.SqlCommand
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            Dim StrSql As String = ""
            StrSql &= "SELECT A.*" & vbCrLf
            StrSql &= ",PFPT_1.RowCode AS GN_Person_GN_Fix_PersonType_ID_Vendor_C" & vbCrLf
            StrSql &= ",P_1.RowName AS GN_Person_ID_Vendor_N" & vbCrLf
            StrSql &= ",PFPT_2.RowCode AS GN_Person_GN_Fix_PersonType_ID_Supplier_C" & vbCrLf
            StrSql &= ",P_2.RowName AS GN_Person_ID_Supplier_N" & vbCrLf
            StrSql &= ",RPH.DocNo AS RPH_DocNo" & vbCrLf
            StrSql &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            StrSql &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
            StrSql &= "FROM PR_InvoiceH A " & vbCrLf
            StrSql &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_1 ON A.GN_Person_GN_Fix_PersonType_ID_Vendor = PFPT_1.RowID" & vbCrLf
            StrSql &= "LEFT JOIN GN_Person P_1 ON PFPT_1.GN_Person_ID = P_1.RowID" & vbCrLf
            StrSql &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_2 ON A.GN_Person_GN_Fix_PersonType_ID_Supplier = PFPT_2.RowID" & vbCrLf
            StrSql &= "LEFT JOIN GN_Person P_2 ON PFPT_2.GN_Person_ID = P_2.RowID" & vbCrLf
            StrSql &= "LEFT JOIN TR_RecPayH RPH ON A.TR_RecPayH_ID = RPH.RowID" & vbCrLf
            ' Left-joins the return headers so the later IRH.RowID IS NULL condition keeps only
            ' invoices that no return points to.
            StrSql &= "LEFT JOIN PR_InvoiceReturnH IRH ON A.RowID = IRH.PR_InvoiceH_ID" & vbCrLf
            StrSql &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            StrSql &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            StrSql &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSql &= "AND (IRH.RowID IS NULL)" & vbCrLf
            ' Unlike Select_All, vendor and supplier are always filtered here, with no -1
            ' wildcard. Passing -1 matches only rows that store -1.
            StrSql &= "AND (A.GN_Person_GN_Fix_PersonType_ID_Vendor = @GN_Person_GN_Fix_PersonType_ID_Vendor)" & vbCrLf
            StrSql &= "AND (A.GN_Person_GN_Fix_PersonType_ID_Supplier = @GN_Person_GN_Fix_PersonType_ID_Supplier)" & vbCrLf
            Select Case SearchDocs_
                Case ERP_Common.Enums.SearchDocs.All
                Case ERP_Common.Enums.SearchDocs.FDate
                    StrSql &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
                Case ERP_Common.Enums.SearchDocs.DocNo
                    StrSql &= "AND (A.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf
            End Select
            StrSql &= vbCrLf
            Dim StrSql2 As String = ""
            StrSql2 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            StrSql2 &= "SELECT * FROM " & vbCrLf
            StrSql2 &= "(" & StrSql & ")Q" & vbCrLf
            StrSql2 &= "WHERE (1=1) " & vbCrLf
            StrSql2 &= Where_ & vbCrLf
            StrSql2 &= vbCrLf
            Cn.Open()
            With DbCmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = StrSql2
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Vendor", GN_Person_GN_Fix_PersonType_ID_Vendor_)
                .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Supplier", GN_Person_GN_Fix_PersonType_ID_Supplier_)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
                .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
            End With
            Adapter.SelectCommand = DbCmd
            Adapter.Fill(Ds)
        Catch Exp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Exp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Exp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Select_For_PR_InvoiceReturnH"
            End With
            Throw
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Select_For_PR_InvoiceReturnH"
            End With
            Throw
        Finally
            DbCmd.Dispose()
            Adapter.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return Ds.Tables(0)
    End Function
    ''' <summary>
    ''' Lists the invoices that have no warehouse input document of the PR_InvoiceH type yet, for
    ''' creating a warehouse receipt. Vendor and supplier accept -1 as a wildcard, and range and
    ''' Where_ handling matches Select_All.
    ''' </summary>
    Public Function Select_For_WH_InputDocH(ByVal GN_Person_GN_Fix_PersonType_ID_Vendor_ As Int64, ByVal GN_Person_GN_Fix_PersonType_ID_Supplier_ As Int64, ByVal FDate_1_ As String, ByVal FDate_2_ As String, ByVal DocNo_1_ As Int64, ByVal DocNo_2_ As Int64, ByVal SearchDocs_ As ERP_Common.Enums.SearchDocs, ByVal Where_ As String) As DataTable
        Dim Adapter As New SqlClient.SqlDataAdapter
        Dim Ds As New DataSet
        Dim DbCmd As New SqlClient.SqlCommand
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            Dim StrSql As String = ""
            StrSql &= "SELECT A.*" & vbCrLf
            StrSql &= ",PFPT_1.RowCode AS GN_Person_GN_Fix_PersonType_ID_Vendor_C" & vbCrLf
            StrSql &= ",P_1.RowName AS GN_Person_ID_Vendor_N" & vbCrLf
            StrSql &= ",PFPT_2.RowCode AS GN_Person_GN_Fix_PersonType_ID_Supplier_C" & vbCrLf
            StrSql &= ",P_2.RowName AS GN_Person_ID_Supplier_N" & vbCrLf
            StrSql &= ",RPH.DocNo AS RPH_DocNo" & vbCrLf
            StrSql &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            StrSql &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
            StrSql &= "FROM PR_InvoiceH A " & vbCrLf
            StrSql &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_1 ON A.GN_Person_GN_Fix_PersonType_ID_Vendor = PFPT_1.RowID" & vbCrLf
            StrSql &= "LEFT JOIN GN_Person P_1 ON PFPT_1.GN_Person_ID = P_1.RowID" & vbCrLf
            StrSql &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_2 ON A.GN_Person_GN_Fix_PersonType_ID_Supplier = PFPT_2.RowID" & vbCrLf
            StrSql &= "LEFT JOIN GN_Person P_2 ON PFPT_2.GN_Person_ID = P_2.RowID" & vbCrLf
            StrSql &= "LEFT JOIN TR_RecPayH RPH ON A.TR_RecPayH_ID = RPH.RowID" & vbCrLf
            ' The enum is inlined as its integer value, so only input documents created from
            ' purchase invoices exclude an invoice. A WH_InputDocH of another type with the same
            ' AutoDocID does not.
            StrSql &= "LEFT JOIN WH_InputDocH WIDH ON A.RowID = WIDH.AutoDocID AND WIDH.WH_Fix_InputDocHType_ID = " & CInt(ERP_Common.Enums.WH_Fix_InputDocHType.PR_InvoiceH) & vbCrLf
            StrSql &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            StrSql &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            StrSql &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSql &= "AND (WIDH.RowID IS NULL)" & vbCrLf
            If GN_Person_GN_Fix_PersonType_ID_Vendor_ <> -1 Then StrSql &= "AND (A.GN_Person_GN_Fix_PersonType_ID_Vendor = @GN_Person_GN_Fix_PersonType_ID_Vendor)" & vbCrLf
            If GN_Person_GN_Fix_PersonType_ID_Supplier_ <> -1 Then StrSql &= "AND (A.GN_Person_GN_Fix_PersonType_ID_Supplier = @GN_Person_GN_Fix_PersonType_ID_Supplier)" & vbCrLf
            Select Case SearchDocs_
                Case ERP_Common.Enums.SearchDocs.All
                Case ERP_Common.Enums.SearchDocs.FDate
                    StrSql &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
                Case ERP_Common.Enums.SearchDocs.DocNo
                    StrSql &= "AND (A.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf
            End Select
            StrSql &= vbCrLf
            Dim StrSql2 As String = ""
            StrSql2 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            StrSql2 &= "SELECT * FROM " & vbCrLf
            StrSql2 &= "(" & StrSql & ")Q" & vbCrLf
            StrSql2 &= "WHERE (1=1) " & vbCrLf
            StrSql2 &= Where_ & vbCrLf
            StrSql2 &= vbCrLf
            Cn.Open()
            With DbCmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = StrSql2
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Vendor", GN_Person_GN_Fix_PersonType_ID_Vendor_)
                .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Supplier", GN_Person_GN_Fix_PersonType_ID_Supplier_)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
                .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
            End With
            Adapter.SelectCommand = DbCmd
            Adapter.Fill(Ds)
        Catch Exp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Exp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Exp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Select_For_WH_InputDocH"
            End With
            Throw
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Select_For_WH_InputDocH"
            End With
            Throw
        Finally
            DbCmd.Dispose()
            Adapter.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return Ds.Tables(0)
    End Function
    ''' <summary>
    ''' Lists the current company's invoices that have no matching accounting detail row yet, as
    ''' candidates for automatic accounting documents. Where_ filters the derived table as in
    ''' Select_All.
    ''' </summary>
    Public Function Select_For_AutoDoc(ByVal Where_ As String) As DataTable
        Dim Adapter As New SqlClient.SqlDataAdapter
        Dim Ds As New DataSet
        Dim DbCmd As New SqlClient.SqlCommand
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Try
            Dim StrSql As String = ""
            StrSql &= "SELECT A.*" & vbCrLf
            StrSql &= ",PFPT_1.RowCode AS GN_Person_GN_Fix_PersonType_ID_Vendor_C" & vbCrLf
            StrSql &= ",P_1.RowName AS GN_Person_ID_Vendor_N" & vbCrLf
            StrSql &= ",PFPT_2.RowCode AS GN_Person_GN_Fix_PersonType_ID_Supplier_C" & vbCrLf
            StrSql &= ",P_2.RowName AS GN_Person_ID_Supplier_N" & vbCrLf
            StrSql &= ",RPH.DocNo AS RPH_DocNo" & vbCrLf
            StrSql &= vbCrLf
            StrSql &= ",DD.AC_DocH_ID " & vbCrLf
            StrSql &= ",DH.DocNo AS DocH_DocNo" & vbCrLf
            StrSql &= ",FY.RowName AS AC_FinancialYear_ID_N" & vbCrLf
            StrSql &= ",DH.AC_FinancialYear_ID" & vbCrLf
            StrSql &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            StrSql &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
            StrSql &= "FROM PR_InvoiceH A " & vbCrLf
            StrSql &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_1 ON A.GN_Person_GN_Fix_PersonType_ID_Vendor = PFPT_1.RowID" & vbCrLf
            StrSql &= "LEFT JOIN GN_Person P_1 ON PFPT_1.GN_Person_ID = P_1.RowID" & vbCrLf
            StrSql &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_2 ON A.GN_Person_GN_Fix_PersonType_ID_Supplier = PFPT_2.RowID" & vbCrLf
            StrSql &= "LEFT JOIN GN_Person P_2 ON PFPT_2.GN_Person_ID = P_2.RowID" & vbCrLf
            StrSql &= "LEFT JOIN TR_RecPayH RPH ON A.TR_RecPayH_ID = RPH.RowID" & vbCrLf
            StrSql &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            StrSql &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            StrSql &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 30 AND DD.AutoDoc_Recognition = 1" & vbCrLf
            StrSql &= "LEFT JOIN AC_DocH DH ON DD.AC_DocH_ID = DH.RowID" & vbCrLf
            StrSql &= "LEFT JOIN AC_FinancialYear FY ON DH.AC_FinancialYear_ID = FY.RowID" & vbCrLf
            ' Because only rows with no matching DD survive, the AC_DocH_ID, DocH_DocNo,
            ' AC_FinancialYear_ID_N and AC_FinancialYear_ID columns in the result are always NULL.
            StrSql &= "WHERE (DD.RowID IS NULL)" & vbCrLf
            StrSql &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            StrSql &= vbCrLf
            Dim StrSql2 As String = ""
            StrSql2 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            StrSql2 &= "SELECT * FROM " & vbCrLf
            StrSql2 &= "(" & StrSql & ")Q" & vbCrLf
            StrSql2 &= "WHERE (1=1) " & vbCrLf
            StrSql2 &= Where_ & vbCrLf
            StrSql2 &= vbCrLf
            Cn.Open()
            ' No CommandTimeout is set here, so this query runs under the SqlCommand default of 30
            ' seconds instead of the 2000 used by the other reads.
            With DbCmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = StrSql2
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
            End With
            Adapter.SelectCommand = DbCmd
            Adapter.Fill(Ds)
        Catch Exp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Exp.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Exp.ErrorCode)
                .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
            End With
            Throw
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
            End With
            Throw
        Finally
            DbCmd.Dispose()
            Adapter.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return Ds.Tables(0)
    End Function
    ''' <summary>
    ''' Decides whether one invoice may be edited. The row must exist. If an accounting document was
    ''' generated from it, that document must not be locked and must belong to the current financial
    ''' year. With no linked accounting document, editing is allowed. The reason for a refusal is
    ''' left in Err_.ErrDesc.
    ''' </summary>
    Public Function CanEdit(ByVal RowID_ As Int64, ByVal IsShowErrMsg_ As Boolean) As Boolean
        Dim Result As Boolean = False
        ' Clears any earlier error first, so a False result carries only this check's message.
        PublicVariables.Err_.ClearErr()
        ' Select_By_RowID rethrows database errors, so a failure here propagates out of CanEdit
        ' instead of returning False.
        Dim Dt As DataTable = Select_By_RowID(RowID_)
        If Dt.Rows.Count <= 0 Then
            PublicVariables.Err_.ErrDesc = "رکورد انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد"
            GoTo Funk_Exit
        End If
        Dim ClsAC_DocD As New Accounting.AC_DocD
        Dim ClsAC_DocH As New Accounting.AC_DocH
        ' -1 means no accounting document is linked, and the lock and year checks are skipped.
        Dim AC_DocH_ID As Int64 = ClsAC_DocD.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.PR_InvoiceH, RowID_)
        If AC_DocH_ID <> -1 Then
            Dim Dt2 As DataTable = ClsAC_DocH.Select_By_RowID(AC_DocH_ID)
            Dim AC_FinancialYear_ID As Int64 = -1
            ' If the accounting document row itself is missing, the year stays -1. The check below
            ' then refuses the edit unless the current financial year's RowID is -1.
            If Dt2.Rows.Count > 0 Then AC_FinancialYear_ID = CType(WelmeviaValidation.Validating.GetNumericValue(Dt2.Rows(0)("AC_FinancialYear_ID"), -1), Int64)
            ' The lock check comes before the year check, so a locked document reports the lock
            ' message even when it also belongs to another year.
            If General.Functions.IsLocked(ERP_Common.Enums.GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID, False) Then
                PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                GoTo Funk_Exit
            End If
            If AC_FinancialYear_ID <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان ویرایش وجود ندارد"
                GoTo Funk_Exit
            End If
        End If
        Result = True
Funk_Exit:
        ' Each refusal path jumps here with Result still False. The message is shown only when the
        ' caller asks for it, and Err_.ErrDesc stays set either way.
        If Result = False And IsShowErrMsg_ = True Then PublicVariables.Err_.MsgErr()
        Return Result
    End Function
    ''' <summary>
    ''' Same gate as CanEdit, with one extra rule checked first: an invoice that already has a
    ''' warehouse input document cannot be deleted. Refusals use the delete wording.
    ''' </summary>
    Public Function CanDelete(ByVal RowID_ As Int64, ByVal IsShowErrMsg_ As Boolean) As Boolean
        Dim Result As Boolean = False
        PublicVariables.Err_.ClearErr()
        Dim Dt As DataTable = Select_By_RowID(RowID_)
        If Dt.Rows.Count <= 0 Then
            PublicVariables.Err_.ErrDesc = "رکورد انتخاب شده در پایگاه داده یافت نشد، امکان حذف وجود ندارد"
            GoTo Funk_Exit
        End If
        '----------- Check WH_InputDoc
        Dim ClsWH_InputDocH As New Warehouse.WH_InputDocH
        ' The warehouse check runs before the accounting checks, so its message takes precedence
        ' when both a warehouse receipt and a locked or out-of-year accounting document exist.
        Dim WH_InputDocH_ID As Int64 = ClsWH_InputDocH.Get_RowID(ERP_Common.Enums.WH_Fix_InputDocHType.PR_InvoiceH, RowID_, False)
        If WH_InputDocH_ID <> -1 Then
            PublicVariables.Err_.ErrDesc = "برای این فاکتور رسید انبار ثبت شده است، امکان حذف وجود ندارد"
            GoTo Funk_Exit
        End If
        '------------ Check AC_DocH
        Dim ClsAC_DocD As New Accounting.AC_DocD
        Dim ClsAC_DocH As New Accounting.AC_DocH
        ' From here on the logic matches CanEdit: no linked document allows deletion, and a locked
        ' document or one outside the current financial year refuses it.
        Dim AC_DocH_ID As Int64 = ClsAC_DocD.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.PR_InvoiceH, RowID_)
        If AC_DocH_ID <> -1 Then
            Dim Dt2 As DataTable = ClsAC_DocH.Select_By_RowID(AC_DocH_ID)
            Dim AC_FinancialYear_ID As Int64 = -1
            If Dt2.Rows.Count > 0 Then AC_FinancialYear_ID = CType(WelmeviaValidation.Validating.GetNumericValue(Dt2.Rows(0)("AC_FinancialYear_ID"), -1), Int64)
            If General.Functions.IsLocked(ERP_Common.Enums.GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID, False) Then
                PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                GoTo Funk_Exit
            End If
            If AC_FinancialYear_ID <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                GoTo Funk_Exit
            End If
        End If
        Result = True
Funk_Exit:
        If Result = False And IsShowErrMsg_ = True Then PublicVariables.Err_.MsgErr()
        Return Result
    End Function
#End Region
End Class
End Namespace
