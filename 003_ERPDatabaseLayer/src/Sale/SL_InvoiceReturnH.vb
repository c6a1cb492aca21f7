' Reads and writes the invoice-return header rows kept in SL_InvoiceReturnH, always scoped to the
' current company. Inserts, updates and deletes run on the SqlConnection and SqlTransaction held
' by the instance, so a caller can group them with detail changes in SL_InvoiceReturnD and commit
' or roll back once. These write methods catch errors, record them in the shared Err_ object and
' return False. Reads open their own connection from CnString; the table queries record the error
' and rethrow, while the scalar getters return a default value. The discount and tax updates call
' back into SL_InvoiceReturnD to recompute header totals, and CanEdit and CanDelete check linked
' warehouse and accounting documents before a row is changed.
Imports System.Data.SqlClient
Imports ERP_DatabaseLayer.Accounting
Imports ERP_DatabaseLayer.General
Imports ERP_DatabaseLayer.Warehouse
Imports WelmeviaLibrary
Imports WelmeviaLibrary.Common
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.FarsiDate
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_Common.PublicVariables

Namespace Sale
''' <summary>
''' Built with a transaction and connection pair for write work, or with no arguments when only the
''' read methods, CanEdit and CanDelete are needed, since those open their own connections.
''' </summary>
Public Class SL_InvoiceReturnH
    '---------------------------------------------------------------------------
    Const ClassFullName_ As String = "ERP_DatabaseLayer.Sale.SL_InvoiceReturnH."
    '---------------------------------------------------------------------------
    Public Const TableName_ As String = "SL_InvoiceReturnH"
    '---------------------------------------------------------------------------
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    ''' <summary>
    ''' Customer reference; Insert_ and Update_ take it as a Long, so unlike the marketer it has no
    ''' -1 to NULL mapping.
    ''' </summary>
    Public Const GN_Person_GN_Fix_PersonType_ID_Customer As String = "GN_Person_GN_Fix_PersonType_ID_Customer"
    Public Const GN_Person_GN_Fix_PersonType_ID_Marketer As String = "GN_Person_GN_Fix_PersonType_ID_Marketer"
    ''' <summary>
    ''' Optional references; Insert_ and Update_ store NULL for them when the caller passes -1.
    ''' </summary>
    Public Const SL_SaleCenter_ID As String = "SL_SaleCenter_ID"
    Public Const SL_DeliveryPlace_ID As String = "SL_DeliveryPlace_ID"
    ''' <summary>
    ''' Discount and tax mode columns, written only by Update_Discount and Update_Tax from the sign
    ''' of the percent and total they receive; Insert_ leaves them NULL.
    ''' </summary>
    Public Const SL_Fix_PercentOrPrice_ID_Discount As String = "SL_Fix_PercentOrPrice_ID_Discount"
    Public Const SL_Fix_PercentOrPrice_ID_Tax As String = "SL_Fix_PercentOrPrice_ID_Tax"
    ''' <summary>
    ''' Link columns that Insert_ and Update_ never touch; they change only through
    ''' Update_SL_InvoiceH_ID and Update_TR_RecPayH_ID, where -1 clears the link.
    ''' </summary>
    Public Const SL_InvoiceH_ID As String = "SL_InvoiceH_ID"
    ''' <summary>
    ''' Select_All and the other list queries join this column to TR_RecPayH to show that document's
    ''' number as RPH_DocNo.
    ''' </summary>
    Public Const TR_RecPayH_ID As String = "TR_RecPayH_ID"
    ''' <summary>
    ''' Set by both Insert_ and Update_ from a Long argument, so it is never written as NULL by this
    ''' class.
    ''' </summary>
    Public Const SL_AccDocPatternType_InvoiceReturnH_ID As String = "SL_AccDocPatternType_InvoiceReturnH_ID"
    ''' <summary>
    ''' Document number unique per company only by convention: IsUnique_DocNo checks it and
    ''' Get_New_DocNo proposes the next value, but Insert_ does not enforce either.
    ''' </summary>
    Public Const DocNo As String = "DocNo"
    ''' <summary>
    ''' Stored as text; Select_All and Select_For_WH_InputDocH compare it with BETWEEN, so the range
    ''' follows string order of whatever format callers store.
    ''' </summary>
    Public Const FDate As String = "FDate"
    Public Const Conditions As String = "Conditions"
    ''' <summary>
    ''' Percent and amount pairs: Insert_ writes 0 for all four, and only Update_Discount or
    ''' Update_Tax change them afterwards.
    ''' </summary>
    Public Const DiscountPercent As String = "DiscountPercent"
    Public Const DiscountTot As String = "DiscountTot"
    Public Const TaxPercent As String = "TaxPercent"
    Public Const TaxTot As String = "TaxTot"
    ''' <summary>
    ''' Summary columns Insert_ writes as zero; Update_Discount and Update_Tax refresh them through
    ''' SL_InvoiceReturnD.Update_SummurizeInHeader after changing discount or tax.
    ''' </summary>
    Public Const CountDetail As String = "CountDetail"
    Public Const SumItemTot As String = "SumItemTot"
    Public Const SumDiscountItemTot As String = "SumDiscountItemTot"
    Public Const SumTaxItemTot As String = "SumTaxItemTot"
    Public Const SumInvoiceIncreaseTot As String = "SumInvoiceIncreaseTot"
    Public Const SumInvoiceDecreaseTot As String = "SumInvoiceDecreaseTot"
    ''' <summary>
    ''' Read back by nothing in this class directly; Get_SumItemTot is the only summary getter
    ''' provided here.
    ''' </summary>
    Public Const PayableTot As String = "PayableTot"
    Public Const RowDesc As String = "RowDesc"
    ''' <summary>
    ''' Audit columns: InsertedBy, FDateInsert and FTimeInsert are set once by Insert_, the Updated
    ''' and Update columns by each update method.
    ''' </summary>
    Public Const InsertedBy As String = "InsertedBy"
    Public Const UpdatedBy As String = "UpdatedBy"
    Public Const FDateInsert As String = "FDateInsert"
    Public Const FDateUpdate As String = "FDateUpdate"
    Public Const FTimeInsert As String = "FTimeInsert"
    Public Const FTimeUpdate As String = "FTimeUpdate"
    ''' <summary>
    ''' InsertServerDateTime is never written by Insert_, while every update method sets
    ''' UpdateServerDateTime from the server's GETDATE().
    ''' </summary>
    Public Const InsertServerDateTime As String = "InsertServerDateTime"
    Public Const UpdateServerDateTime As String = "UpdateServerDateTime"
    ''' <summary>
    ''' Incremented on the server by every update method here, through the (RowUpdateVersion + 1)
    ''' expression, but Insert_ does not set it.
    ''' </summary>
    Public Const RowUpdateVersion As String = "RowUpdateVersion"
    ''' <summary>
    ''' Written only by Insert_; no method here reads or updates it afterwards.
    ''' </summary>
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"
    '---------------------------------------------------------------------------
    Private Transaction_ As SqlTransaction
    ''' <summary>
    ''' Shared by all write methods of one instance; the read methods declare a local Connection_ of
    ''' their own that hides this field.
    ''' </summary>
    Private Connection_ As SqlConnection
    '---------------------------------------------------------------------------
    Property Transaction() As SqlTransaction
        Get
            ' Exposes the transaction so a caller can attach one after using the parameterless
            ' constructor or read back the one in use.
            Return Transaction_
        End Get
        Set(ByVal value As SqlTransaction)
            Transaction_ = value
        End Set
    End Property
    ''' <summary>
    ''' Write methods assign this to each command; if it is Nothing, ExecuteNonQuery throws, which
    ''' the catch turns into a False result.
    ''' </summary>
    Property Connection() As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlConnection)
            Connection_ = value
        End Set
    End Property
    '---------------------------------------------------------------------------
    Sub New(ByVal _Transaction As SqlTransaction, _
            ByVal _Connection As SqlConnection)
        ' Stores the caller's transaction and connection without opening, checking or disposing
        ' them; the caller owns their lifetime and the commit or rollback.
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    '---------------------------------------------------------------------------
    Sub New()
    End Sub
    '---------------------------------------------------------------------------
    ''' <summary>
    ''' درج رکورد در پایگاه داده
    ''' </summary>
    Function Insert_(ByVal SL_AccDocPatternType_InvoiceReturnH_ID_ As Long, _
                     ByVal GN_Person_GN_Fix_PersonType_ID_Customer_ As Long, _
                     ByVal GN_Person_GN_Fix_PersonType_ID_Marketer_ As Object, _
                     ByVal SL_SaleCenter_ID_ As Object, _
                     ByVal SL_DeliveryPlace_ID_ As Object, _
                     ByVal DocNo_ As Long, _
                     ByVal FDate_ As String, _
                     ByVal Conditions_ As String, _
                     ByVal RowDesc_ As String, _
                     ByVal UniqueIdentifierValue_ As String) As Boolean
        '-------------------------------------------------------------------
        Dim Result_ As Boolean = False
        ' Inserts one header with all totals at zero and no discount or tax mode; those are filled
        ' later by Update_Discount, Update_Tax and the detail summarization. The new RowID is not
        ' returned to the caller.
        Dim Command_ As New SqlCommand
        '-------------------------------------------------------------------
        Try
            '---------------------------------------------------------------
            If GN_Person_GN_Fix_PersonType_ID_Marketer_ = -1 Then GN_Person_GN_Fix_PersonType_ID_Marketer_ = DBNull.Value
            ' -1 is the caller's "none" value for these optional references and is turned into
            ' DBNull so the column is stored as NULL rather than as -1.
            If SL_SaleCenter_ID_ = -1 Then SL_SaleCenter_ID_ = DBNull.Value
            If SL_DeliveryPlace_ID_ = -1 Then SL_DeliveryPlace_ID_ = DBNull.Value
            '----------------------------------
            Dim GN_Company_ID_ As Integer = CurrentCompanyInfo_.RowID
            ' Company and user come from shared session state, not from arguments, so the row
            ' belongs to whatever company and user are current at call time.
            Dim SC_UserInfo_ID_ As Integer = CurrentUserInfo_.RowID
            '---------------------------------------
            Dim FDateInsert_ As String = FarsiDate.strFarsiDate
            ' Insert date and time are taken on the client through FarsiDate.strFarsiDate and
            ' MyFormatTime, unlike the update methods, which also write the server clock.
            Dim FTimeInsert_ As String = MyFormatTime()
            '---
            Dim CountDetail_ As Integer = 0
            ' Every total starts at zero because a freshly inserted header has no detail lines yet
            ' to sum.
            Dim SumItemTot_ As Decimal = 0 : Dim SumDiscountItemTot_ As Decimal = 0 : Dim SumTaxItemTot_ As Decimal = 0
            Dim SumInvoiceIncreaseTot_ As Decimal = 0 : Dim SumInvoiceDecreaseTot_ As Decimal = 0 : Dim PayableTot_ As Decimal = 0
            ' Both modes start as DBNull, matching the zero discount and tax amounts;
            ' Update_Discount and Update_Tax set them only when a positive amount arrives.
            Dim SL_Fix_PercentOrPrice_ID_Discount_ As Object = DBNull.Value : Dim SL_Fix_PercentOrPrice_ID_Tax_ As Object = DBNull.Value
            Dim DiscountPercent_ As Decimal = 0 : Dim DiscountTot_ As Decimal = 0 : Dim TaxPercent_ As Decimal = 0 : Dim TaxTot_ As Decimal = 0
            '----------------------------------

            Dim FieldsNameArr_() As Object = { _
                                            GN_Company_ID, GN_Person_GN_Fix_PersonType_ID_Customer, GN_Person_GN_Fix_PersonType_ID_Marketer, _
                                            SL_SaleCenter_ID, SL_DeliveryPlace_ID, SL_Fix_PercentOrPrice_ID_Discount, SL_Fix_PercentOrPrice_ID_Tax, _
                                            DocNo, FDate, Conditions, SL_AccDocPatternType_InvoiceReturnH_ID, _
                                            DiscountPercent, DiscountTot, TaxPercent, TaxTot, _
                                            CountDetail, SumItemTot, SumDiscountItemTot, SumTaxItemTot, SumInvoiceIncreaseTot, SumInvoiceDecreaseTot, PayableTot, _
                                            RowDesc, _
                                            InsertedBy, FDateInsert, FTimeInsert, UniqueIdentifierValue}

            ' Must stay position-for-position aligned with FieldsNameArr_: the Nth value belongs
            ' to the Nth column name, so adding a column means inserting it at the same index in
            ' both arrays.
            Dim FieldsValueArr_() As Object = { _
                                               GN_Company_ID_, GN_Person_GN_Fix_PersonType_ID_Customer_, GN_Person_GN_Fix_PersonType_ID_Marketer_, _
                                               SL_SaleCenter_ID_, SL_DeliveryPlace_ID_, SL_Fix_PercentOrPrice_ID_Discount_, SL_Fix_PercentOrPrice_ID_Tax_, _
                                               DocNo_, FDate_, Conditions_, SL_AccDocPatternType_InvoiceReturnH_ID_, _
                                               DiscountPercent_, DiscountTot_, TaxPercent_, TaxTot_, _
                                               CountDetail_, SumItemTot_, SumDiscountItemTot_, SumTaxItemTot_, SumInvoiceIncreaseTot_, SumInvoiceDecreaseTot_, PayableTot_, _
                                               RowDesc_, _
                                               SC_UserInfo_ID_, FDateInsert_, FTimeInsert_, UniqueIdentifierValue_}
            '-----------------------------------
            Command_ = Build_Insert_Command(TableName_, FieldsNameArr_, FieldsValueArr_)
            '------------------------------------------
            With Command_
                ' Binding to the shared connection and transaction makes the insert part of the
                ' caller's unit of work; it becomes permanent only when the caller commits.
                .Connection = Connection_
                .Transaction = Transaction_
                ' CommandTimeout is in seconds, so write commands may run up to 300 seconds (five
                ' minutes) before failing.
                .CommandTimeout = 300
            End With

            ' The number of affected rows is ignored; success means only that no exception was
            ' raised.
            Command_.ExecuteNonQuery()
            ' Reached only when ExecuteNonQuery returns normally; any exception leaves Result_
            ' False.
            Result_ = True
        Catch Ex_SQL As SqlException
            ' SQL errors are recorded in the shared Err_ object instead of being rethrown, so
            ' callers must test the Boolean result and read Err_ for the reason.
            With Err_
                .ErrDesc = Ex_SQL.Message
                ' Combines the VB Err number with the SqlException ErrorCode as text, for example
                ' "5/-2146232060", so both codes survive in one field.
                .ErrNumber = Information.Err.Number & "/" & Ex_SQL.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch Ex As Exception
            With Err_
                .ErrDesc = Information.Err.Description
                .ErrNumber = Information.Err.Number
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            ' Runs on success and failure alike, releasing the command built for this call.
            Command_.Dispose()
        End Try
        ' True only after a successful ExecuteNonQuery; False after any caught exception.
        Return Result_
    End Function
    '---------------------------------------------------------------------------
    ''' <summary>
    ''' به روز رسانی
    ''' </summary>
    Function Update_(ByVal RowID_ As Long, _
                     ByVal SL_AccDocPatternType_InvoiceReturnH_ID_ As Long, _
                     ByVal GN_Person_GN_Fix_PersonType_ID_Customer_ As Long, _
                     ByVal GN_Person_GN_Fix_PersonType_ID_Marketer_ As Object, _
                     ByVal SL_SaleCenter_ID_ As Object, _
                     ByVal SL_DeliveryPlace_ID_ As Object, _
                     ByVal DocNo_ As Long, _
                     ByVal FDate_ As String, _
                     ByVal Conditions_ As String, _
                     ByVal RowDesc_ As String) As Boolean
        '-------------------------------------------------------------------
        Dim Result_ As Boolean = False
        ' Rewrites the editable header fields of one row identified by RowID_, leaving totals,
        ' discount, tax, links and insert audit columns unchanged.
        Dim Command_ As New SqlCommand
        '-------------------------------------------------------------------
        Try
            '---------------------------------------------------------------
            If GN_Person_GN_Fix_PersonType_ID_Marketer_ = -1 Then GN_Person_GN_Fix_PersonType_ID_Marketer_ = DBNull.Value
            ' Same -1 to DBNull mapping as Insert_, so passing -1 clears an existing marketer,
            ' sale center or delivery place.
            If SL_SaleCenter_ID_ = -1 Then SL_SaleCenter_ID_ = DBNull.Value
            If SL_DeliveryPlace_ID_ = -1 Then SL_DeliveryPlace_ID_ = DBNull.Value
            '----------------------------------
            Dim SC_UserInfo_ID_Updated_ As Integer = CurrentUserInfo_.RowID
            '----------------------
            Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
            ' Client-side date and time go to FDateUpdate and FTimeUpdate, while
            ' UpdateServerDateTime below takes the server clock.
            Dim FTimeUpdate_ As String = MyFormatTime()
            ' These strings are SQL text, not data: the <<Sql_Keyword>> prefix marks GETDATE() and
            ' (RowUpdateVersion + 1) as expressions for Build_Update_Command, so the server time
            ' and the stored version plus one are written.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            ' Example: a row with RowUpdateVersion 4 ends the update at 5, computed from the
            ' stored value rather than from anything the client sent.
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
            '----------------------------------
            '-----------------------------------
            Dim FieldsNameArr_() As Object = {GN_Person_GN_Fix_PersonType_ID_Customer, GN_Person_GN_Fix_PersonType_ID_Marketer, _
                                              SL_SaleCenter_ID, SL_DeliveryPlace_ID, DocNo, FDate, Conditions, SL_AccDocPatternType_InvoiceReturnH_ID, _
                                              RowDesc, _
                                              UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}


            ' Parallel to FieldsNameArr_ above; both have fourteen entries and the order must
            ' match.
            Dim FieldsValueArr_() As Object = {GN_Person_GN_Fix_PersonType_ID_Customer_, GN_Person_GN_Fix_PersonType_ID_Marketer_, _
                                              SL_SaleCenter_ID_, SL_DeliveryPlace_ID_, DocNo_, FDate_, Conditions_, SL_AccDocPatternType_InvoiceReturnH_ID_, _
                                              RowDesc_, _
                                              SC_UserInfo_ID_Updated_, FDateUpdate_, FTimeUpdate_, UpdateServerDateTime_, RowUpdateVersion_}
            '-----------------------------------
            Command_ = Build_Update_Command(TableName_, FieldsNameArr_, FieldsValueArr_, "(" & RowID & " = @RowID)")
            '-------------------
            With Command_
                ' Uses the instance's connection and transaction so the update joins the caller's
                ' unit of work.
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                ' The WHERE text built above names the @RowID parameter, so it must be added here
                ' or the command fails for an undeclared variable.
                .Parameters.AddWithValue("@RowID", RowID_)
            End With


            ' A RowID_ that matches no row updates nothing and still returns True, because the
            ' affected count is not checked.
            Command_.ExecuteNonQuery()
            ' True only when the update ran without an exception.
            Result_ = True
        Catch Ex_SQL As SqlException
            ' Errors go to Err_ and the method returns False; nothing is rethrown.
            With Err_
                .ErrDesc = Ex_SQL.Message
                .ErrNumber = Information.Err.Number & "/" & Ex_SQL.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch Ex As Exception
            With Err_
                .ErrDesc = Information.Err.Description
                .ErrNumber = Information.Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            Command_.Dispose()
        End Try
        ' Returns the Boolean outcome; details of a failure are only in Err_.
        Return Result_
    End Function
    '---------------------------------------------------------------------------
    Function Update_Discount(ByVal RowID_ As Long, _
                             ByVal DiscountPercent_ As Decimal, _
                             ByVal DiscountTot_ As Decimal) As Boolean
        '-------------------------------------------------------------------
        Dim Result_ As Boolean = False
        ' Stores a discount as either a percent or a fixed amount, then has SL_InvoiceReturnD
        ' recompute the header summary so totals reflect the new discount.
        Dim Command_ As New SqlCommand
        '-------------------------------------------------------------------
        Try
            '-----------------------------------
            Dim SL_Fix_PercentOrPrice_ID_Discount_ As Object = DBNull.Value
            ' The mode comes from the inputs: a positive percent wins, so (5, 1200) stores Percent
            ' even though an amount was also passed.
            If DiscountPercent_ > 0 Then
                SL_Fix_PercentOrPrice_ID_Discount_ = Enums.SL_Fix_PercentOrPrice.Percent
            ElseIf DiscountPercent_ = 0 And DiscountTot_ > 0 Then
                ' With percent 0 and DiscountTot_ 1200 the mode is Price; with both 0, or with a
                ' negative percent, it stays DBNull, meaning no discount mode.
                SL_Fix_PercentOrPrice_ID_Discount_ = Enums.SL_Fix_PercentOrPrice.Price
            End If
            '----------------------------------
            Dim SC_UserInfo_ID_Updated_ As Integer = CurrentUserInfo_.RowID
            '-----------------------------------
            Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
            ' Update audit values follow the same pattern as Update_: client date and time plus
            ' server GETDATE() and version increment.
            Dim FTimeUpdate_ As String = MyFormatTime()
            '-----------------------
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            ' Increments the row version on the server, the same as every other update method
            ' here.
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
            '-----------------------------------
            Dim FieldsNameArr_() As Object = {DiscountPercent, DiscountTot, SL_Fix_PercentOrPrice_ID_Discount, _
                                              UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
            ' Values line up with the eight column names above, with the computed mode in the
            ' third position.
            Dim FieldsValueArr_() As Object = {DiscountPercent_, DiscountTot_, SL_Fix_PercentOrPrice_ID_Discount_, _
                                              SC_UserInfo_ID_Updated_, FDateUpdate_, FTimeUpdate_, UpdateServerDateTime_, RowUpdateVersion_}
            '-----------------------------------
            Command_ = Build_Update_Command(TableName_, FieldsNameArr_, FieldsValueArr_, "(" & RowID & " = @RowID)")
            '-------------------
            With Command_
                ' Must share the caller's transaction so the following detail summarization sees
                ' this uncommitted update on the same connection.
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                ' Supplies the @RowID named in the WHERE text passed to Build_Update_Command.
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            ' The header's discount columns are now changed inside the transaction, before the
            ' totals are recomputed.
            Command_.ExecuteNonQuery()
            '----------------------------------
            Dim SL_InvoiceReturnD_ As New SL_InvoiceReturnD(Transaction_, Connection_)
            ' Summaries are rebuilt after the discount is stored; if this returns False the method
            ' returns False, but the header update above has already run, so the caller must roll
            ' back to discard it.
            If SL_InvoiceReturnD_.Update_SummurizeInHeader(RowID_) = False Then Exit Try

            ' True only when both the discount update and the summary refresh succeeded.
            Result_ = True
        Catch Ex_SQL As SqlException
            ' Any exception in either step leaves Result_ False and details in Err_.
            With Err_
                .ErrDesc = Ex_SQL.Message
                .ErrNumber = Information.Err.Number & "/" & Ex_SQL.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch Ex As Exception
            With Err_
                .ErrDesc = Information.Err.Description
                .ErrNumber = Information.Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            Command_.Dispose()
        End Try
        ' Returns False if the update or the summarization failed.
        Return Result_
    End Function
    '---------------------------------------------------------------------------
    Function Update_Tax(ByVal RowID_ As Long, _
                        ByVal TaxPercent_ As Decimal, _
                        ByVal TaxTot_ As Decimal) As Boolean
        '-------------------------------------------------------------------
        Dim Result_ As Boolean = False
        ' Counterpart of Update_Discount for tax: stores percent or amount, derives the tax mode,
        ' then recomputes header totals through SL_InvoiceReturnD.
        Dim Command_ As New SqlCommand
        '-------------------------------------------------------------------
        Try
            '-----------------------------------
            Dim SL_Fix_PercentOrPrice_ID_Tax_ As Object = DBNull.Value
            ' A positive TaxPercent_ selects Percent regardless of TaxTot_; for example (9, 500)
            ' stores Percent.
            If TaxPercent_ > 0 Then
                SL_Fix_PercentOrPrice_ID_Tax_ = Enums.SL_Fix_PercentOrPrice.Percent
            ElseIf TaxPercent_ = 0 And TaxTot_ > 0 Then
                ' Percent 0 with TaxTot_ 500 selects Price; both zero, or a negative percent,
                ' leaves the mode NULL.
                SL_Fix_PercentOrPrice_ID_Tax_ = Enums.SL_Fix_PercentOrPrice.Price
            End If
            '----------------------------------
            Dim SC_UserInfo_ID_Updated_ As Integer = CurrentUserInfo_.RowID
            '-----------------------------------
            Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = MyFormatTime()
            '-----------------------
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            ' Version increment and server timestamp are SQL expressions, as in the other update
            ' methods.
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
            '-----------------------------------
            Dim FieldsNameArr_() As Object = {TaxPercent, TaxTot, SL_Fix_PercentOrPrice_ID_Tax, _
                                              UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
            ' Values aligned with TaxPercent, TaxTot, the tax mode and the audit columns in the
            ' names array.
            Dim FieldsValueArr_() As Object = {TaxPercent_, TaxTot_, SL_Fix_PercentOrPrice_ID_Tax_, _
                                              SC_UserInfo_ID_Updated_, FDateUpdate_, FTimeUpdate_, UpdateServerDateTime_, RowUpdateVersion_}
            '-----------------------------------
            Command_ = Build_Update_Command(TableName_, FieldsNameArr_, FieldsValueArr_, "(" & RowID & " = @RowID)")
            '-------------------
            With Command_
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            ' The tax columns are written before the totals are recomputed, so the summarization
            ' can use them.
            Command_.ExecuteNonQuery()
            '----------------------------------
            Dim SL_InvoiceReturnD_ As New SL_InvoiceReturnD(Transaction_, Connection_)
            ' Same ordering rule as Update_Discount: on a False result here the tax update is
            ' already applied in the transaction and only a rollback undoes it.
            If SL_InvoiceReturnD_.Update_SummurizeInHeader(RowID_) = False Then Exit Try

            ' Set only when both the tax update and the summary refresh completed.
            Result_ = True
        Catch Ex_SQL As SqlException
            With Err_
                .ErrDesc = Ex_SQL.Message
                .ErrNumber = Information.Err.Number & "/" & Ex_SQL.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch Ex As Exception
            With Err_
                .ErrDesc = Information.Err.Description
                .ErrNumber = Information.Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            Command_.Dispose()
        End Try
        ' Returns the combined success of the tax update and the summarization.
        Return Result_
    End Function
    '---------------------------------------------------------------------------
    ''' <summary>
    ''' تعیین کنندۀ اتصال به یک فاکتور فروش تسویه شده
    ''' </summary>
    Function Update_SL_InvoiceH_ID(ByVal RowID_ As Long, _
                                   ByVal SL_InvoiceH_ID_ As Object) As Boolean
        '-------------------------------------------------------------------
        Dim Result_ As Boolean = False
        ' Sets or clears the link from this header to an SL_InvoiceH row; -1 clears it, any other
        ' value is stored as given.
        Dim Command_ As New SqlCommand
        '-------------------------------------------------------------------
        Try
            '---------------------------------------------------------------
            If SL_InvoiceH_ID_ = -1 Then SL_InvoiceH_ID_ = DBNull.Value
            '----------------------------------
            Dim SC_UserInfo_ID_Updated_ As Integer = CurrentUserInfo_.RowID
            '-----------------------------------
            Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = MyFormatTime()
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            ' Even a link change bumps RowUpdateVersion and the update timestamps.
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
            '-----------------------------------
            Dim FieldsNameArr_() As Object = {SL_InvoiceH_ID, _
                                              UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
            ' A single data column plus the standard five update audit values.
            Dim FieldsValueArr_() As Object = {SL_InvoiceH_ID_, _
                                              SC_UserInfo_ID_Updated_, FDateUpdate_, FTimeUpdate_, UpdateServerDateTime_, RowUpdateVersion_}
            '-----------------------------------
            Command_ = Build_Update_Command(TableName_, FieldsNameArr_, FieldsValueArr_, "(" & RowID & " = @RowID)")
            '-------------------
            With Command_
                ' Runs on the instance's transaction, like every write method in this class.
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                ' Binds the @RowID placeholder used in the WHERE text.
                .Parameters.AddWithValue("@RowID", RowID_)
            End With


            ' A RowID_ that matches no row still yields True, since the affected count is not
            ' checked.
            Command_.ExecuteNonQuery()
            Result_ = True
        Catch Ex_SQL As SqlException
            With Err_
                .ErrDesc = Ex_SQL.Message
                .ErrNumber = Information.Err.Number & "/" & Ex_SQL.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_SL_InvoiceH_ID"
            End With
        Catch Ex As Exception
            With Err_
                .ErrDesc = Information.Err.Description
                .ErrNumber = Information.Err.Number
                .ErrRutine = ClassFullName_ & "Update_SL_InvoiceH_ID"
            End With
        Finally
            Command_.Dispose()
        End Try
        ' False means an exception was caught and recorded in Err_.
        Return Result_
    End Function
    '---------------------------------------------------------------------------
    ''' <summary>
    ''' تعیین کنندۀ اتصال به سند دریافت یا پرداخت
    ''' </summary>
    Function Update_TR_RecPayH_ID(ByVal RowID_ As Long, _
                                  ByVal TR_RecPayH_ID_ As Object) As Boolean
        '-------------------------------------------------------------------
        Dim Result_ As Boolean = False
        ' Sets or clears the link from this header to a TR_RecPayH row, with -1 clearing it to
        ' NULL.
        Dim Command_ As New SqlCommand
        '-------------------------------------------------------------------
        Try
            '---------------------------------------------------------------
            If TR_RecPayH_ID_ = -1 Then TR_RecPayH_ID_ = DBNull.Value
            '----------------------------------
            Dim SC_UserInfo_ID_Updated_ As Integer = CurrentUserInfo_.RowID
            '-----------------------------------
            Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
            ' Client date and time for the audit columns, paired with the server timestamp below.
            Dim FTimeUpdate_ As String = MyFormatTime()
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
            '----------------------------------
            Dim FieldsNameArr_() As Object = {TR_RecPayH_ID, _
                                              UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
            ' One data value and the standard audit values, aligned with the names array.
            Dim FieldsValueArr_() As Object = {TR_RecPayH_ID_, _
                                              SC_UserInfo_ID_Updated_, FDateUpdate_, FTimeUpdate_, UpdateServerDateTime_, RowUpdateVersion_}
            '-----------------------------------
            Command_ = Build_Update_Command(TableName_, FieldsNameArr_, FieldsValueArr_, "(" & RowID & " = @RowID)")
            '-------------------
            With Command_
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                ' Supplies the @RowID placeholder for the WHERE text.
                .Parameters.AddWithValue("@RowID", RowID_)
            End With


            ' Executes inside the caller's transaction; the change persists only on commit.
            Command_.ExecuteNonQuery()
            Result_ = True
        Catch Ex_SQL As SqlException
            With Err_
                .ErrDesc = Ex_SQL.Message
                .ErrNumber = Information.Err.Number & "/" & Ex_SQL.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_TR_RecPayH_ID"
            End With
        Catch Ex As Exception
            With Err_
                .ErrDesc = Information.Err.Description
                .ErrNumber = Information.Err.Number
                .ErrRutine = ClassFullName_ & "Update_TR_RecPayH_ID"
            End With
        Finally
            Command_.Dispose()
        End Try
        ' Reports only success or a caught exception, not whether a row matched.
        Return Result_
    End Function
    '---------------------------------------------------------------------------
    ''' <summary>
    ''' حذف رکورد از پایگاه داده
    ''' </summary>
    Function Delete_(ByVal RowID_ As Long) As Boolean
        '-------------------------------------------------------------------
        Dim Result_ As Boolean = False
        ' Deletes a header with its dependents, in order: appendix records, then detail rows, then
        ' the header itself; each step runs on the same transaction so a caller can roll back all
        ' of them.
        Dim Command_ As New SqlCommand
        '-------------------------------------------------------------------
        Try
            '---------------------------------------------------------------
            Dim GN_Appendix_ As New General.GN_Appendix(Transaction_, Connection_)
            ' Appendices of type SL_InvoiceReturnH attached to this row go first; a False result
            ' stops the delete before the details or header are touched.
            If GN_Appendix_.Delete_(Enums.GN_Fix_AppendixType.SL_InvoiceReturnH, RowID_) = False Then Exit Try
            '----------------------------------
            Dim SL_InvoiceReturnD_ As New SL_InvoiceReturnD(Transaction_, Connection_)
            ' Detail rows are removed before the header; if details reference the header, deleting
            ' the header first would fail or leave orphans, so this order matters.
            If SL_InvoiceReturnD_.Delete_4(RowID_) = False Then Exit Try
            '-----------------------------------
            Dim FieldsName_() As Object = {SL_InvoiceReturnH.RowID}
            ' Single-column key: the delete is built to match only the row whose RowID equals
            ' RowID_.
            Dim FieldsValue_() As Object = {RowID_}
            '-----------------------------------
            Command_ = Build_Delete_Command(TableName_, FieldsName_, FieldsValue_)
            '------------------------------------------
            With Command_
                ' Same connection and transaction as the appendix and detail deletions above, so
                ' all three steps commit or roll back together.
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With

            ' Deleting the header is the last step, after every dependent removal has reported
            ' success.
            Command_.ExecuteNonQuery()
            ' True only after all three steps succeeded.
            Result_ = True
        Catch Ex_SQL As SqlException
            ' When an earlier step already ran, a False result leaves its work pending in the
            ' transaction, and the caller is the one to roll it back.
            With Err_
                .ErrDesc = Ex_SQL.Message
                .ErrNumber = Information.Err.Number & "/" & Ex_SQL.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch Ex As Exception
            With Err_
                .ErrDesc = Information.Err.Description
                .ErrNumber = Information.Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            Command_.Dispose()
        End Try
        ' False also results from an Exit Try after a failed appendix or detail deletion; in that
        ' case Err_ holds whatever the called method recorded.
        Return Result_
    End Function
    '---------------------------------------------------------------------------
    ''' <summary>
    ''' بر اساس مقدار کد یکتا رکورد مورد نظر از پایگاه داده خوانده می شود
    ''' </summary>
    Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        '--------------------------------
        Dim DataSet_ As New DataSet
        ' Returns the full header row for one RowID as a DataTable, empty when no row matches;
        ' unlike the write methods it opens a separate connection and does not join the instance's
        ' transaction.
        Dim Adapter_ As New SqlDataAdapter
        ' Local connection from CnString, hiding the Connection_ field, so reads never use or
        ' disturb the caller's connection.
        Dim Connection_ As New SqlConnection(CnString)
        Dim Command_ As New SqlCommand
        '--------------------------------
        Try
            '---------------------
            Connection_.Open()

            ' Build_SelectAll_Command is given the table and a filter text using @RowID, which is
            ' supplied as a parameter below.
            Command_ = Build_SelectAll_Command(TableName_, "RowID = @RowID")
            '---------------------
            With Command_
                .Connection = Connection_
                ' Read commands allow up to 2000 seconds, about 33 minutes, compared with 300
                ' seconds for writes.
                .CommandTimeout = 2000
                ' RowID_ is passed as a parameter, not concatenated into the filter text.
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            '-------------------
            Adapter_.SelectCommand = Command_
            '-------------------
            Adapter_.Fill(DataSet_)
            '--------------------------------
        Catch Ex_Sql As SqlException
            With Err_
                .ErrDesc = Ex_Sql.Message
                .ErrNumber = Information.Err.Number & "/" & Ex_Sql.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
            ' Unlike the write methods, failures are recorded in Err_ and then rethrown, so
            ' callers such as CanEdit and CanDelete see the exception.
            Throw
        Catch Ex As Exception
            With Err_
                .ErrDesc = Information.Err.Description
                .ErrNumber = Information.Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
            ' Non-SQL failures are recorded and rethrown in the same way.
            Throw
        Finally
            Command_.Dispose()
            Adapter_.Dispose()
            ' Closes the connection only when it actually opened; a failure in Open leaves it
            ' closed.
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        ' Reached only without an exception; Fill always creates the first table here, so
        ' Tables(0) exists even when it has no rows.
        Return DataSet_.Tables(0)
    End Function
    '---------------------------------------------------------------------------
    Function Select_All(ByVal GN_Person_GN_Fix_PersonType_ID_Customer_ As Long, _
                        ByVal GN_Person_GN_Fix_PersonType_ID_Marketer_ As Long, _
                        ByVal SL_SaleCenter_ID_ As Long, _
                        ByVal SL_DeliveryPlace_ID_ As Long, _
                        ByVal FDate_1_ As String, _
                        ByVal FDate_2_ As String, _
                        ByVal DocNo_1_ As Long, _
                        ByVal DocNo_2_ As Long, _
                        ByVal SearchDocs_ As Enums.SearchDocs, _
                        ByVal Where_ As String) As DataTable
        '--------------------------------
        Dim DataSet_ As New DataSet
        ' Lists headers of the current company with display columns from joined tables, optional
        ' equality filters, a date or number range, and a caller-supplied extra condition applied
        ' to the outer query.
        Dim Adapter_ As New SqlDataAdapter
        Dim Connection_ As New SqlConnection(CnString)
        Dim Command_ As New SqlCommand
        '--------------------------------
        Try
            '------------------------------------
            Dim SQL_ As String = ""
            ' Inner query: A.* plus code and name columns from the joined person, center, place,
            ' payment document, accounting document and user tables.
            SQL_ &= "SELECT A.*" & vbCrLf
            SQL_ &= ",PFPT_1.RowCode AS GN_Person_GN_Fix_PersonType_ID_Customer_C" & vbCrLf
            SQL_ &= ",P_1.RowName AS GN_Person_ID_Customer_N" & vbCrLf
            SQL_ &= ",PFPT_2.RowCode AS GN_Person_GN_Fix_PersonType_ID_Marketer_C" & vbCrLf
            SQL_ &= ",P_2.RowName AS GN_Person_ID_Marketer_N" & vbCrLf
            SQL_ &= ",SC.RowCode AS SL_SaleCenter_ID_C" & vbCrLf
            SQL_ &= ",SC.RowName AS SL_SaleCenter_ID_N" & vbCrLf
            SQL_ &= ",DP.RowName AS SL_DeliveryPlace_ID_N" & vbCrLf
            ' Document number of the linked TR_RecPayH row, NULL when no link is set.
            SQL_ &= ",RPH.DocNo AS RPH_DocNo" & vbCrLf
            SQL_ &= vbCrLf
            ' Accounting columns come from AC_DocD, AC_DocH and AC_FinancialYear, joined further
            ' below.
            SQL_ &= ",DD.AC_DocH_ID " & vbCrLf
            SQL_ &= ",DH.DocNo AS DocH_DocNo" & vbCrLf
            SQL_ &= ",FY.RowName AS AC_FinancialYear_ID_N" & vbCrLf
            SQL_ &= ",DH.AC_FinancialYear_ID" & vbCrLf
            SQL_ &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            SQL_ &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
            ' All joins are LEFT JOINs, so a header appears even when its references are NULL or
            ' point nowhere; the looked-up columns are then NULL.
            SQL_ &= "FROM SL_InvoiceReturnH A " & vbCrLf
            ' Customer and marketer each go through GN_Person_GN_Fix_PersonType to GN_Person,
            ' which is why two alias pairs exist (PFPT_1/P_1 and PFPT_2/P_2).
            SQL_ &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_1 ON A.GN_Person_GN_Fix_PersonType_ID_Customer = PFPT_1.RowID" & vbCrLf
            SQL_ &= "LEFT JOIN GN_Person P_1 ON PFPT_1.GN_Person_ID = P_1.RowID" & vbCrLf
            SQL_ &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_2 ON A.GN_Person_GN_Fix_PersonType_ID_Marketer = PFPT_2.RowID" & vbCrLf
            SQL_ &= "LEFT JOIN GN_Person P_2 ON PFPT_2.GN_Person_ID = P_2.RowID" & vbCrLf
            SQL_ &= "LEFT JOIN SL_SaleCenter SC ON A.SL_SaleCenter_ID = SC.RowID" & vbCrLf
            SQL_ &= "LEFT JOIN SL_DeliveryPlace DP ON A.SL_DeliveryPlace_ID = DP.RowID" & vbCrLf
            ' Payment document join, source of RPH_DocNo.
            SQL_ &= "LEFT JOIN TR_RecPayH RPH ON A.TR_RecPayH_ID = RPH.RowID" & vbCrLf
            SQL_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            SQL_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf

            ' Detail rows of AC_DocD whose AutoDocID equals this header's RowID, filtered by the
            ' fixed values 33 in AC_Fix_AutoDoc_ID and 1 in AutoDoc_Recognition; each matching
            ' detail row yields its own output row.
            SQL_ &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 33 AND DD.AutoDoc_Recognition = 1" & vbCrLf
            ' Reaches the accounting header and then its financial year through the detail row;
            ' all these columns are NULL when no detail row matched.
            SQL_ &= "LEFT JOIN AC_DocH DH ON DD.AC_DocH_ID = DH.RowID" & vbCrLf
            SQL_ &= "LEFT JOIN AC_FinancialYear FY ON DH.AC_FinancialYear_ID = FY.RowID" & vbCrLf

            ' Company scope is always applied, using the current company's RowID.
            SQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf

            ' -1 means "no filter": for example, customer 57 adds an equality condition, while -1
            ' leaves the condition out and lists every customer.
            If GN_Person_GN_Fix_PersonType_ID_Customer_ <> -1 Then _
               SQL_ &= "AND (A.GN_Person_GN_Fix_PersonType_ID_Customer = @GN_Person_GN_Fix_PersonType_ID_Customer)" & vbCrLf
            ' Same -1 convention for the marketer filter.
            If GN_Person_GN_Fix_PersonType_ID_Marketer_ <> -1 Then _
               SQL_ &= "AND (A.GN_Person_GN_Fix_PersonType_ID_Marketer = @GN_Person_GN_Fix_PersonType_ID_Marketer)" & vbCrLf
            ' Same -1 convention for the sale center filter.
            If SL_SaleCenter_ID_ <> -1 Then _
               SQL_ &= "AND (A.SL_SaleCenter_ID = @SL_SaleCenter_ID)" & vbCrLf
            ' Same -1 convention for the delivery place filter.
            If SL_DeliveryPlace_ID_ <> -1 Then _
               SQL_ &= "AND (A.SL_DeliveryPlace_ID = @SL_DeliveryPlace_ID)" & vbCrLf
            '------------------------
            Select Case SearchDocs_
                ' All adds no range; the date and number parameters are still sent below but go
                ' unused.
                Case Enums.SearchDocs.All
                    'DO NOTHING
                Case Enums.SearchDocs.FDate
                    ' Inclusive date range on the stored text: FDate_1_ and FDate_2_ both count,
                    ' compared in string order.
                    SQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
                ' Inclusive document number range; for example 10 to 20 returns both number 10 and
                ' number 20.
                Case Enums.SearchDocs.DocNo
                    SQL_ &= "AND (A.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf
            End Select
            '------------------------
            SQL_ &= vbCrLf
            '-----------------------
            Dim SQL_Main_ As String = ""
            ' The whole batch runs under READ UNCOMMITTED, so the list can include rows other
            ' transactions have written but not yet committed.
            SQL_Main_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' Wrapping the inner query as Q lets Where_ refer to the computed aliases, such as
            ' DocH_DocNo, that do not exist in the base table.
            SQL_Main_ &= "SELECT * FROM " & vbCrLf
            ' Closing the subquery under the alias Q, which SQL Server requires for a derived
            ' table.
            SQL_Main_ &= "(" & SQL_ & ")Q" & vbCrLf
            ' WHERE (1=1) lets Where_ be empty or start with AND; for example Where_ = "AND
            ' (DocH_DocNo IS NULL)" keeps only headers without an accounting document.
            SQL_Main_ &= "WHERE (1=1) " & vbCrLf
            ' Where_ is inserted into the SQL text as written, not as a parameter, so it must
            ' already be valid SQL starting with AND or be empty.
            SQL_Main_ &= Where_ & vbCrLf
            SQL_Main_ &= vbCrLf
            '-------------------
            Connection_.Open()
            '---------------------
            With Command_
                .Connection = Connection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQL_Main_
                '------------------------------
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                ' Every filter parameter is added whether or not its condition was appended; SQL
                ' Server accepts parameters that the text never references.
                .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Customer", GN_Person_GN_Fix_PersonType_ID_Customer_)
                ' Marketer parameter, used only when the matching AND condition was appended
                ' above.
                .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Marketer", GN_Person_GN_Fix_PersonType_ID_Marketer_)
                ' Sale center parameter, same conditional use.
                .Parameters.AddWithValue("@SL_SaleCenter_ID", SL_SaleCenter_ID_)
                ' Delivery place parameter, same conditional use.
                .Parameters.AddWithValue("@SL_DeliveryPlace_ID", SL_DeliveryPlace_ID_)
                '--
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                ' Range bounds are sent even for SearchDocs.All, where the text ignores them.
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
                '--
                .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                ' Upper document number bound, used only in the DocNo case.
                .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
            End With
            '-------------------
            Adapter_.SelectCommand = Command_
            '-------------------
            Adapter_.Fill(DataSet_)
            '--------------------------------
        Catch Ex_Sql As SqlException
            With Err_
                .ErrDesc = Ex_Sql.Message
                .ErrNumber = Information.Err.Number & "/" & Ex_Sql.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
            ' The exception goes to the caller after Err_ is filled, so no DataTable is returned
            ' on failure.
            Throw
        Catch Ex As Exception
            With Err_
                .ErrDesc = Information.Err.Description
                .ErrNumber = Information.Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
            Throw
        Finally
            Command_.Dispose()
            Adapter_.Dispose()
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        ' Rows are returned in whatever order the server produces, since the query has no ORDER
        ' BY.
        Return DataSet_.Tables(0)
    End Function
    '---------------------------------------------------------------------------
    ''' <summary>
    ''' آیا شماره سند وارد شده یکتا است
    ''' </summary>
    Function IsUnique_DocNo(ByVal DocNo_ As Long, ByVal RowID_ As Long) As Boolean
        '--------------------------------
        Dim Connection_ As New SqlConnection(CnString)
        ' Counts other rows of the current company with the same DocNo, skipping RowID_ itself,
        ' and returns True only when the count is zero.
        Dim Command_ As New SqlCommand
        ' Starts False, so any caught error reports "not unique" rather than "unique".
        Dim Result_ As Boolean = False
        '--------------------------------
        Try
            '------------------------------------
            Dim SQL_ As String = ""
            ' Runs under READ UNCOMMITTED, so a number used by another transaction's uncommitted
            ' insert also counts as taken.
            SQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL_ &= "SELECT COUNT(*) " & vbCrLf
            SQL_ &= "FROM SL_InvoiceReturnH A" & vbCrLf
            SQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' Numbers are compared only within the current company; the same DocNo in another
            ' company does not conflict.
            SQL_ &= "AND (A.DocNo = @DocNo)" & vbCrLf
            ' Excluding RowID_ lets an edited row keep its own number: editing row 7 with DocNo 15
            ' counts only other rows holding 15. For a new header, pass a RowID that matches no
            ' row.
            SQL_ &= "AND (A.RowID <> @RowID)" & vbCrLf
            SQL_ &= vbCrLf
            '-------------------
            Connection_.Open()
            '---------------------
            With Command_
                .Connection = Connection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQL_
                '------------------------------
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@DocNo", DocNo_)
                ' Supplies the row to exclude from the count.
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            '----------------------------------------
            Dim Count_ As Long = 0
            ' COUNT(*) always returns one value; 0 is the fallback given to GetNumericValue, and
            ' CLng turns the result into a Long.
            Count_ = CLng(GetNumericValue(Command_.ExecuteScalar, 0))
            '----------------------------------------
            If Count_ = 0 Then
                ' Zero rows with that number means it is free to use.
                Result_ = True
            Else
                Result_ = False
            End If
            '--------------------------------
        Catch Ex_Sql As SqlException
            ' SQL errors are recorded and the method returns False, the same answer as for a
            ' duplicate number.
            With Err_
                .ErrDesc = Ex_Sql.Message
                .ErrNumber = Information.Err.Number & "/" & Ex_Sql.ErrorCode
                .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
            End With
        Catch Ex As Exception
            With Err_
                .ErrDesc = Information.Err.Description
                .ErrNumber = Information.Err.Number
                .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
            End With
        Finally
            ' The command is only released here, not disposed; the connection is closed below when
            ' it opened.
            Command_ = Nothing
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        ' True means unique, False means a duplicate or a caught error; Err_ distinguishes the
        ' two.
        Return Result_
    End Function
    '-------------------------------------------------------------------
    Function Get_New_DocNo() As Long
        '--------------------------------
        Dim Connection_ As New SqlConnection(CnString)
        ' Proposes the next document number for the current company as one more than the highest
        ' used; nothing is reserved, so two callers can receive the same value.
        Dim Command_ As New SqlCommand
        ' 1 is the default, kept if the query fails and also the first number for a company with
        ' no rows.
        Dim Result_ As Long = 1
        '--------------------------------
        Try
            '------------------------------------
            Dim SQL_ As String = ""
            SQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' ISNULL covers the empty case: with no rows MAX is NULL and the result is 0 + 1 = 1;
            ' with 41 as the highest number it returns 42.
            SQL_ &= "SELECT ISNULL(MAX(A.DocNo),0) + 1" & vbCrLf
            SQL_ &= "FROM SL_InvoiceReturnH A" & vbCrLf
            ' Scoped to the current company, matching the scope IsUnique_DocNo checks.
            SQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SQL_ &= vbCrLf
            '-------------------
            Connection_.Open()
            '---------------------
            With Command_
                .Connection = Connection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQL_
                '------------------------------
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
            End With
            '----------------------------------------
            Result_ = CLng(GetNumericValue(Command_.ExecuteScalar, 1))
            '--------------------------------
        Catch Ex_Sql As SqlException
            ' On error the result stays 1, so callers cannot tell a failure from an empty table
            ' without looking at Err_.
            With Err_
                .ErrDesc = Ex_Sql.Message
                .ErrNumber = Information.Err.Number & "/" & Ex_Sql.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_New_DocNo"
            End With
        Catch Ex As Exception
            With Err_
                .ErrDesc = Information.Err.Description
                .ErrNumber = Information.Err.Number
                .ErrRutine = ClassFullName_ & "Get_New_DocNo"
            End With
        Finally
            ' Releases the reference; the connection is closed in the next line when it opened.
            Command_ = Nothing
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        ' The proposed number, or 1 after a caught error.
        Return Result_
    End Function
    '---------------------------------------------------------------------------
    Function Get_SumItemTot(ByVal RowID_ As Long) As Decimal
        '--------------------------------
        Dim Connection_ As New SqlConnection(CnString)
        ' Reads the stored SumItemTot of one header as kept by the summarization, without
        ' recomputing it from the detail rows.
        Dim Command_ As New SqlCommand
        ' 0 is returned when the query fails, and it is also the fallback given to
        ' GetNumericValue.
        Dim Result_ As Decimal = 0
        '--------------------------------
        Try
            '------------------------------------
            Dim SQL_ As String = ""
            SQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' Reads the stored column only; a value set by summarization still uncommitted in
            ' another transaction is visible here because of READ UNCOMMITTED.
            SQL_ &= "SELECT SumItemTot " & vbCrLf
            SQL_ &= "FROM SL_InvoiceReturnH A" & vbCrLf
            ' Looked up by RowID alone with no company filter, unlike the list queries.
            SQL_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SQL_ &= vbCrLf
            '-------------------
            Connection_.Open()
            '---------------------
            With Command_
                .Connection = Connection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQL_
                '------------------------------
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            '----------------------------------------
            Result_ = GetNumericValue(Command_.ExecuteScalar, 0)
            '--------------------------------
        Catch Ex_Sql As SqlException
            With Err_
                .ErrDesc = Ex_Sql.Message
                .ErrNumber = Information.Err.Number & "/" & Ex_Sql.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_SumItemTot"
            End With
        Catch Ex As Exception
            With Err_
                .ErrDesc = Information.Err.Description
                .ErrNumber = Information.Err.Number
                .ErrRutine = ClassFullName_ & "Get_SumItemTot"
            End With
        Finally
            Command_ = Nothing
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        ' The stored total, or 0 after a caught error.
        Return Result_
    End Function
    '---------------------------------------------------------------------------
    Function Get_GN_Person_GN_Fix_PersonType_ID_Customer(ByVal RowID_ As Long) As Long
        '--------------------------------
        Dim Connection_ As New SqlConnection(CnString)
        ' Returns the customer reference of one header; -1 means no value came back.
        Dim Command_ As New SqlCommand
        ' -1 is the initial result, kept on error, and matches the -1 "none" convention the write
        ' methods accept.
        Dim Result_ As Long = -1
        '--------------------------------
        Try
            '------------------------------------
            Dim SQL_ As String = ""
            SQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' Single-column read by RowID, under the READ UNCOMMITTED setting at the top of the
            ' batch.
            SQL_ &= "SELECT GN_Person_GN_Fix_PersonType_ID_Customer " & vbCrLf
            SQL_ &= "FROM SL_InvoiceReturnH A" & vbCrLf
            SQL_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SQL_ &= vbCrLf
            '-------------------
            Connection_.Open()
            '---------------------
            With Command_
                .Connection = Connection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQL_
                '------------------------------
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            '----------------------------------------
            Result_ = CLng(GetNumericValue(Command_.ExecuteScalar, -1))
            '--------------------------------
        Catch Ex_Sql As SqlException
            With Err_
                .ErrDesc = Ex_Sql.Message
                .ErrNumber = Information.Err.Number & "/" & Ex_Sql.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_GN_Person_GN_Fix_PersonType_ID_Customer"
            End With
        Catch Ex As Exception
            With Err_
                .ErrDesc = Information.Err.Description
                .ErrNumber = Information.Err.Number
                .ErrRutine = ClassFullName_ & "Get_GN_Person_GN_Fix_PersonType_ID_Customer"
            End With
        Finally
            Command_ = Nothing
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        ' The customer reference, or -1 on error.
        Return Result_
    End Function
    '---------------------------------------------------------------------------
    Function Get_GN_Person_GN_Fix_PersonType_ID_Marketer(ByVal RowID_ As Long) As Long
        '--------------------------------
        Dim Connection_ As New SqlConnection(CnString)
        ' Returns the marketer reference of one header; -1 is the fallback given to
        ' GetNumericValue and the value kept on error.
        Dim Command_ As New SqlCommand
        ' Initial -1, kept when an exception is caught.
        Dim Result_ As Long = -1
        '--------------------------------
        Try
            '------------------------------------
            Dim SQL_ As String = ""
            SQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL_ &= "SELECT GN_Person_GN_Fix_PersonType_ID_Marketer " & vbCrLf
            SQL_ &= "FROM SL_InvoiceReturnH A" & vbCrLf
            SQL_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SQL_ &= vbCrLf
            '-------------------
            Connection_.Open()
            '---------------------
            With Command_
                .Connection = Connection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQL_
                '------------------------------
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            '----------------------------------------
            Result_ = CLng(GetNumericValue(Command_.ExecuteScalar, -1))
            '--------------------------------
        Catch Ex_Sql As SqlException
            With Err_
                .ErrDesc = Ex_Sql.Message
                .ErrNumber = Information.Err.Number & "/" & Ex_Sql.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_GN_Person_GN_Fix_PersonType_ID_Marketer"
            End With
        Catch Ex As Exception
            With Err_
                .ErrDesc = Information.Err.Description
                .ErrNumber = Information.Err.Number
                .ErrRutine = ClassFullName_ & "Get_GN_Person_GN_Fix_PersonType_ID_Marketer"
            End With
        Finally
            Command_ = Nothing
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        ' -1 also matches the value that Insert_ and Update_ turn into NULL, so a caller can pass
        ' it straight back.
        Return Result_
    End Function
    '---------------------------------------------------------------------------
    Function Get_TR_RecPayH_ID(ByVal RowID_ As Long) As Long
        '--------------------------------
        Dim Connection_ As New SqlConnection(CnString)
        ' Returns the payment document linked by Update_TR_RecPayH_ID; -1 is the fallback and the
        ' error value.
        Dim Command_ As New SqlCommand
        ' Initial -1, kept when an exception is caught.
        Dim Result_ As Long = -1
        '--------------------------------
        Try
            '------------------------------------
            Dim SQL_ As String = ""
            SQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' Reads the link column set only by Update_TR_RecPayH_ID.
            SQL_ &= "SELECT TR_RecPayH_ID " & vbCrLf
            SQL_ &= "FROM SL_InvoiceReturnH A" & vbCrLf
            SQL_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SQL_ &= vbCrLf
            '-------------------
            Connection_.Open()
            '---------------------
            With Command_
                .Connection = Connection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQL_
                '------------------------------
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            '----------------------------------------
            Result_ = CLng(GetNumericValue(Command_.ExecuteScalar, -1))
            '--------------------------------
        Catch Ex_Sql As SqlException
            With Err_
                .ErrDesc = Ex_Sql.Message
                .ErrNumber = Information.Err.Number & "/" & Ex_Sql.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_TR_RecPayH_ID"
            End With
        Catch Ex As Exception
            With Err_
                .ErrDesc = Information.Err.Description
                .ErrNumber = Information.Err.Number
                .ErrRutine = ClassFullName_ & "Get_TR_RecPayH_ID"
            End With
        Finally
            Command_ = Nothing
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        ' A -1 result can be passed to Update_TR_RecPayH_ID, which stores it as NULL.
        Return Result_
    End Function
    '---------------------------------------------------------------------------
    Function Get_SL_SaleCenter_ID(ByVal RowID_ As Long) As Long
        '--------------------------------
        Dim Connection_ As New SqlConnection(CnString)
        ' Returns the sale center reference of one header, with -1 as the fallback and error
        ' value.
        Dim Command_ As New SqlCommand
        ' Initial -1, kept when an exception is caught.
        Dim Result_ As Long = -1
        '--------------------------------
        Try
            '------------------------------------
            Dim SQL_ As String = ""
            SQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL_ &= "SELECT SL_SaleCenter_ID " & vbCrLf
            SQL_ &= "FROM SL_InvoiceReturnH A" & vbCrLf
            SQL_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SQL_ &= vbCrLf
            '-------------------
            Connection_.Open()
            '---------------------
            With Command_
                .Connection = Connection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQL_
                '------------------------------
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            '----------------------------------------
            Result_ = CLng(GetNumericValue(Command_.ExecuteScalar, -1))
            '--------------------------------
        Catch Ex_Sql As SqlException
            With Err_
                .ErrDesc = Ex_Sql.Message
                .ErrNumber = Information.Err.Number & "/" & Ex_Sql.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_SL_SaleCenter_ID"
            End With
        Catch Ex As Exception
            With Err_
                .ErrDesc = Information.Err.Description
                .ErrNumber = Information.Err.Number
                .ErrRutine = ClassFullName_ & "Get_SL_SaleCenter_ID"
            End With
        Finally
            Command_ = Nothing
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        ' The sale center reference, or -1.
        Return Result_
    End Function
    '---------------------------------------------------------------------------
    Function Get_SL_DeliveryPlace_ID(ByVal RowID_ As Long) As Long
        '--------------------------------
        Dim Connection_ As New SqlConnection(CnString)
        ' Returns the delivery place reference of one header, with -1 as the fallback and error
        ' value.
        Dim Command_ As New SqlCommand
        ' Initial -1, kept when an exception is caught.
        Dim Result_ As Long = -1
        '--------------------------------
        Try
            '------------------------------------
            Dim SQL_ As String = ""
            SQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL_ &= "SELECT SL_DeliveryPlace_ID " & vbCrLf
            SQL_ &= "FROM SL_InvoiceReturnH A" & vbCrLf
            SQL_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SQL_ &= vbCrLf
            '-------------------
            Connection_.Open()
            '---------------------
            With Command_
                .Connection = Connection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQL_
                '------------------------------
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            '----------------------------------------
            Result_ = CLng(GetNumericValue(Command_.ExecuteScalar, -1))
            '--------------------------------
        Catch Ex_Sql As SqlException
            With Err_
                .ErrDesc = Ex_Sql.Message
                .ErrNumber = Information.Err.Number & "/" & Ex_Sql.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_SL_DeliveryPlace_ID"
            End With
        Catch Ex As Exception
            With Err_
                .ErrDesc = Information.Err.Description
                .ErrNumber = Information.Err.Number
                .ErrRutine = ClassFullName_ & "Get_SL_DeliveryPlace_ID"
            End With
        Finally
            Command_ = Nothing
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        ' The delivery place reference, or -1.
        Return Result_
    End Function
    '---------------------------------------------------------------------------
    Function Get_SL_InvoiceH_ID(ByVal RowID_ As Long) As Long
        '--------------------------------
        Dim Connection_ As New SqlConnection(CnString)
        ' Returns the SL_InvoiceH row linked by Update_SL_InvoiceH_ID; -1 is the fallback and
        ' error value.
        Dim Command_ As New SqlCommand
        ' Initial -1, kept when an exception is caught.
        Dim Result_ As Long = -1
        '--------------------------------
        Try
            '------------------------------------
            Dim SQL_ As String = ""
            SQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL_ &= "SELECT SL_InvoiceH_ID " & vbCrLf
            SQL_ &= "FROM SL_InvoiceReturnH A" & vbCrLf
            SQL_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SQL_ &= vbCrLf
            '-------------------
            Connection_.Open()
            '---------------------
            With Command_
                .Connection = Connection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQL_
                '------------------------------
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            '----------------------------------------
            Result_ = CLng(GetNumericValue(Command_.ExecuteScalar, -1))
            '--------------------------------
        Catch Ex_Sql As SqlException
            With Err_
                .ErrDesc = Ex_Sql.Message
                .ErrNumber = Information.Err.Number & "/" & Ex_Sql.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_SL_InvoiceH_ID"
            End With
        Catch Ex As Exception
            With Err_
                .ErrDesc = Information.Err.Description
                .ErrNumber = Information.Err.Number
                .ErrRutine = ClassFullName_ & "Get_SL_InvoiceH_ID"
            End With
        Finally
            Command_ = Nothing
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        ' The linked invoice header reference, or -1.
        Return Result_
    End Function
    '---------------------------------------------------------------------------
    ''' <summary>
    ''' تاریخ سند
    ''' </summary>
    Function Get_FDate(ByVal RowID_ As Long) As String
        '--------------------------------
        Dim Connection_ As New SqlConnection(CnString)
        ' Returns the stored document date text of one header.
        Dim Command_ As New SqlCommand
        ' An empty string is kept when the query fails.
        Dim Result_ As String = ""
        '--------------------------------
        Try
            '------------------------------------
            Dim SQL_ As String = ""
            SQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' Reads FDate by RowID, the same column the list queries filter with BETWEEN.
            SQL_ &= "SELECT FDate " & vbCrLf
            SQL_ &= "FROM SL_InvoiceReturnH A" & vbCrLf
            SQL_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SQL_ &= vbCrLf
            '-------------------
            Connection_.Open()
            '---------------------
            With Command_
                .Connection = Connection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQL_
                '------------------------------
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            '----------------------------------------
            Result_ = GetStringValue(Command_.ExecuteScalar, 0)
            '--------------------------------
        Catch Ex_Sql As SqlException
            With Err_
                .ErrDesc = Ex_Sql.Message
                .ErrNumber = Information.Err.Number & "/" & Ex_Sql.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_FDate"
            End With
        Catch Ex As Exception
            With Err_
                .ErrDesc = Information.Err.Description
                .ErrNumber = Information.Err.Number
                .ErrRutine = ClassFullName_ & "Get_FDate"
            End With
        Finally
            Command_ = Nothing
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        ' The stored date text, or the initial empty string after an error.
        Return Result_
    End Function
    '---------------------------------------------------------------------------
    Function Select_For_AutoDoc(ByVal Where_ As String) As DataTable
        '--------------------------------
        Dim DataSet_ As New DataSet
        ' Lists company headers that have no matching accounting detail row, using the same
        ' columns and joins as Select_All, plus the caller's extra Where_ condition.
        Dim Adapter_ As New SqlDataAdapter
        ' Own connection from CnString, separate from the instance's transaction.
        Dim Connection_ As New SqlConnection(CnString)
        Dim Command_ As New SqlCommand
        '--------------------------------
        Try
            '------------------------------------
            Dim SQL_ As String = ""
            ' Same column list as Select_All, so callers can reuse one set of column names for
            ' both results.
            SQL_ &= "SELECT A.*" & vbCrLf
            SQL_ &= ",PFPT_1.RowCode AS GN_Person_GN_Fix_PersonType_ID_Customer_C" & vbCrLf
            SQL_ &= ",P_1.RowName AS GN_Person_ID_Customer_N" & vbCrLf
            SQL_ &= ",PFPT_2.RowCode AS GN_Person_GN_Fix_PersonType_ID_Marketer_C" & vbCrLf
            SQL_ &= ",P_2.RowName AS GN_Person_ID_Marketer_N" & vbCrLf
            SQL_ &= ",SC.RowCode AS SL_SaleCenter_ID_C" & vbCrLf
            SQL_ &= ",SC.RowName AS SL_SaleCenter_ID_N" & vbCrLf
            SQL_ &= ",DP.RowName AS SL_DeliveryPlace_ID_N" & vbCrLf
            SQL_ &= ",RPH.DocNo AS RPH_DocNo" & vbCrLf
            SQL_ &= vbCrLf
            SQL_ &= ",DD.AC_DocH_ID " & vbCrLf
            SQL_ &= ",DH.DocNo AS DocH_DocNo" & vbCrLf
            SQL_ &= ",FY.RowName AS AC_FinancialYear_ID_N" & vbCrLf
            SQL_ &= ",DH.AC_FinancialYear_ID" & vbCrLf
            SQL_ &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            SQL_ &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
            SQL_ &= "FROM SL_InvoiceReturnH A " & vbCrLf
            SQL_ &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_1 ON A.GN_Person_GN_Fix_PersonType_ID_Customer = PFPT_1.RowID" & vbCrLf
            SQL_ &= "LEFT JOIN GN_Person P_1 ON PFPT_1.GN_Person_ID = P_1.RowID" & vbCrLf
            SQL_ &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_2 ON A.GN_Person_GN_Fix_PersonType_ID_Marketer = PFPT_2.RowID" & vbCrLf
            SQL_ &= "LEFT JOIN GN_Person P_2 ON PFPT_2.GN_Person_ID = P_2.RowID" & vbCrLf
            SQL_ &= "LEFT JOIN SL_SaleCenter SC ON A.SL_SaleCenter_ID = SC.RowID" & vbCrLf
            SQL_ &= "LEFT JOIN SL_DeliveryPlace DP ON A.SL_DeliveryPlace_ID = DP.RowID" & vbCrLf
            SQL_ &= "LEFT JOIN TR_RecPayH RPH ON A.TR_RecPayH_ID = RPH.RowID" & vbCrLf
            SQL_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            SQL_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            ' Same AC_DocD join as Select_All, with the fixed values 33 and 1; here it is used to
            ' find headers that have no such detail row.
            SQL_ &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 33 AND DD.AutoDoc_Recognition = 1" & vbCrLf
            SQL_ &= "LEFT JOIN AC_DocH DH ON DD.AC_DocH_ID = DH.RowID" & vbCrLf
            SQL_ &= "LEFT JOIN AC_FinancialYear FY ON DH.AC_FinancialYear_ID = FY.RowID" & vbCrLf
            ' Keeping only rows where the joined DD.RowID is NULL leaves headers with no matching
            ' accounting detail, so the DocH and financial year columns are always NULL in this
            ' result.
            SQL_ &= "WHERE (DD.RowID IS NULL)" & vbCrLf
            ' Company scope applied inside the inner query, before Where_ is added outside it.
            SQL_ &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SQL_ &= vbCrLf
            '-----------------------
            Dim SQL_Main_ As String = ""
            ' Whole batch under READ UNCOMMITTED, as in Select_All.
            SQL_Main_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL_Main_ &= "SELECT * FROM " & vbCrLf
            ' The derived table Q lets Where_ refer to the alias names produced by the inner
            ' select.
            SQL_Main_ &= "(" & SQL_ & ")Q" & vbCrLf
            SQL_Main_ &= "WHERE (1=1) " & vbCrLf
            ' Appended as SQL text after WHERE (1=1), so it must be empty or begin with AND.
            SQL_Main_ &= Where_ & vbCrLf
            SQL_Main_ &= vbCrLf
            '-------------------
            Connection_.Open()
            '---------------------
            With Command_
                .Connection = Connection_
                ' Read timeout of 2000 seconds, the same as the other list queries.
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQL_Main_
                '------------------------------
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
            End With
            '-------------------
            Adapter_.SelectCommand = Command_
            '-------------------
            Adapter_.Fill(DataSet_)
            '--------------------------------
        Catch Ex_Sql As SqlException
            With Err_
                .ErrDesc = Ex_Sql.Message
                .ErrNumber = Information.Err.Number & "/" & Ex_Sql.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
            ' Rethrows after recording, so no DataTable is returned on failure.
            Throw
        Catch Ex As Exception
            With Err_
                .ErrDesc = Information.Err.Description
                .ErrNumber = Information.Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
            Throw
        Finally
            Command_.Dispose()
            Adapter_.Dispose()
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        ' The first table of the filled DataSet, which holds no rows when every header already has
        ' an accounting detail.
        Return DataSet_.Tables(0)
    End Function
    '---------------------------------------------------------------------------
    Function CanEdit(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
        ' Decides whether a header may be edited: the row must exist, and any accounting document
        ' linked to it must be neither locked nor in another financial year. It shows Err_ when
        ' asked to and returns True or False.
        Dim Result_ As Boolean = False
        '-------------------------------------------------------------------
        Err_.ClearErr()
        '-------------------------------------------------------------------
        Dim Dt_ As DataTable = Select_By_RowID(RowID_)
        ' Select_By_RowID rethrows its errors, so a database failure surfaces here as an exception
        ' rather than as False.
        If Dt_.Rows.Count <= 0 Then
            ' Sets the not-found message that MsgErr shows when IsShowErrMsg_ is True.
            Err_.ErrDesc = "رکورد انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد"
            ' Jumps to the shared exit, leaving Result_ False.
            GoTo End_Function
        End If
        '-----------------------------------------------------
        Dim AC_DocD_ As New ERP_DatabaseLayer.Accounting.AC_DocD()
        ' Both helpers are created without a transaction, so these checks read through their own
        ' connections.
        Dim AC_DocH_ As New ERP_DatabaseLayer.Accounting.AC_DocH()
        ' Looks up the accounting header for this invoice return through AC_DocD; -1 means none
        ' was found, and then only the existence check applies.
        Dim AC_DocH_ID_ As Long = AC_DocD_.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.SL_InvoiceReturnH, RowID_)
        ' Without a linked accounting document there is nothing further to check, and editing is
        ' allowed.
        If AC_DocH_ID_ <> -1 Then
            ' Reads the accounting header to learn its financial year.
            Dim Dt_2 As DataTable = AC_DocH_.Select_By_RowID(AC_DocH_ID_)
            Dim AC_FinancialYear_ID_ As Long = -1
            ' If the accounting header row is missing the year stays -1, which then differs from
            ' the current year and blocks editing.
            If Dt_2.Rows.Count > 0 Then AC_FinancialYear_ID_ = GetNumericValue(Dt_2.Rows(0)(AC_DocH.AC_FinancialYear_ID), -1)
            ' Lock check first: a locked accounting document blocks editing whatever its year is.
            If ERP_DatabaseLayer.General.Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID_, False) Then
                ' Sets the locked-document message for MsgErr.
                Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                GoTo End_Function
            ElseIf AC_FinancialYear_ID_ <> CurrentFinancialYearInfo_.RowID Then
                ' Example: a document in financial year 3 while year 4 is current cannot be
                ' edited.
                Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان ویرایش وجود ندارد"
                GoTo End_Function
            End If
        End If
        '------------------------------
        Result_ = True
' Common exit for every path; the GoTo jumps above land here with Result_ still False.
End_Function:
        '-------------------
        If Result_ = False And IsShowErrMsg_ = True Then Err_.MsgErr()
        ' True only when every check passed; Err_ holds the reason otherwise.
        Return Result_
    End Function
    '---------------------------------------------------------------------------
    Function CanDelete(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
        ' Same checks as CanEdit, plus a refusal when a warehouse input document already exists
        ' for this header; messages refer to deleting instead of editing.
        Dim Result_ As Boolean = False
        '-------------------------------------------------------------------
        Err_.ClearErr()
        '-------------------------------------------------------------------
        Dim Dt_ As DataTable = Select_By_RowID(RowID_)
        ' A missing row blocks deletion, and Select_By_RowID exceptions propagate to the caller.
        If Dt_.Rows.Count <= 0 Then
            Err_.ErrDesc = "رکورد انتخاب شده در پایگاه داده یافت نشد، امکان حذف وجود ندارد"
            GoTo End_Function
        End If
        '---------------------------------------------------------
        Dim WH_InputDocH_ As New ERP_DatabaseLayer.Warehouse.WH_InputDocH
        ' Looks for a WH_InputDocH tied to this header using the type value 10, the same value
        ' Select_For_WH_InputDocH uses in its WH_Fix_InputDocHType_ID join; -1 means none.
        Dim WH_InputDocH_ID_ As Long = WH_InputDocH_.Get_RowID(10, RowID_, False)
        ' The warehouse check runs before the accounting checks, so its message wins when both
        ' conditions hold.
        If WH_InputDocH_ID_ <> -1 Then
            ' Sets the message for MsgErr and leaves Result_ False.
            Err_.ErrDesc = "برای این فاکتور رسید انبار ثبت شده است، امکان حذف وجود ندارد"
            GoTo End_Function
        End If
        '-----------------------------------------------------
        Dim AC_DocD_ As New ERP_DatabaseLayer.Accounting.AC_DocD()
        Dim AC_DocH_ As New ERP_DatabaseLayer.Accounting.AC_DocH()
        ' Same accounting document lookup as CanEdit; -1 skips the lock and year checks.
        Dim AC_DocH_ID_ As Long = AC_DocD_.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.SL_InvoiceReturnH, RowID_)
        If AC_DocH_ID_ <> -1 Then
            Dim Dt_2 As DataTable = AC_DocH_.Select_By_RowID(AC_DocH_ID_)
            Dim AC_FinancialYear_ID_ As Long = -1
            ' A missing accounting header leaves the year at -1, which blocks deletion as it
            ' blocks editing.
            If Dt_2.Rows.Count > 0 Then AC_FinancialYear_ID_ = GetNumericValue(Dt_2.Rows(0)(AC_DocH.AC_FinancialYear_ID), -1)
            ' A locked accounting document blocks deletion before the year is compared.
            If ERP_DatabaseLayer.General.Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID_, False) Then
                Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                GoTo End_Function
            ElseIf AC_FinancialYear_ID_ <> CurrentFinancialYearInfo_.RowID Then
                ' A document outside the current financial year cannot be deleted.
                Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                GoTo End_Function
            End If
        End If
        '------------------------------
        Result_ = True
' Shared exit reached by every refusal and by the success path.
End_Function:
        '-------------------
        If Result_ = False And IsShowErrMsg_ = True Then Err_.MsgErr()
        ' True only when no warehouse document exists and the accounting checks passed.
        Return Result_
    End Function
    '---------------------------------------------------------------------------
    Function Select_For_WH_InputDocH(ByVal GN_Person_GN_Fix_PersonType_ID_Customer_ As Long, _
                                     ByVal GN_Person_GN_Fix_PersonType_ID_Marketer_ As Long, _
                                     ByVal SL_SaleCenter_ID_ As Long, _
                                     ByVal SL_DeliveryPlace_ID_ As Long, _
                                     ByVal FDate_1_ As String, _
                                     ByVal FDate_2_ As String, _
                                     ByVal DocNo_1_ As Long, _
                                     ByVal DocNo_2_ As Long, _
                                     ByVal SearchDocs_ As Enums.SearchDocs, _
                                     ByVal Where_ As String) As DataTable
        '--------------------------------
        Dim DataSet_ As New DataSet
        ' Lists company headers that have no warehouse input document of type 10 yet, with the
        ' same optional filters and Where_ handling as Select_All, but without the accounting
        ' columns.
        Dim Adapter_ As New SqlDataAdapter
        Dim Connection_ As New SqlConnection(CnString)
        Dim Command_ As New SqlCommand
        '--------------------------------
        Try
            '------------------------------------
            Dim SQL_ As String = ""
            ' Column list drops the AC_DocD, AC_DocH and financial year fields that Select_All
            ' includes.
            SQL_ &= "SELECT A.*" & vbCrLf
            SQL_ &= ",PFPT_1.RowCode AS GN_Person_GN_Fix_PersonType_ID_Customer_C" & vbCrLf
            SQL_ &= ",P_1.RowName AS GN_Person_ID_Customer_N" & vbCrLf
            SQL_ &= ",PFPT_2.RowCode AS GN_Person_GN_Fix_PersonType_ID_Marketer_C" & vbCrLf
            SQL_ &= ",P_2.RowName AS GN_Person_ID_Marketer_N" & vbCrLf
            SQL_ &= ",SC.RowCode AS SL_SaleCenter_ID_C" & vbCrLf
            SQL_ &= ",SC.RowName AS SL_SaleCenter_ID_N" & vbCrLf
            SQL_ &= ",DP.RowName AS SL_DeliveryPlace_ID_N" & vbCrLf
            SQL_ &= ",RPH.DocNo AS RPH_DocNo" & vbCrLf
            ' User names for the insert and update audit columns.
            SQL_ &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            SQL_ &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
            SQL_ &= "FROM SL_InvoiceReturnH A " & vbCrLf
            SQL_ &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_1 ON A.GN_Person_GN_Fix_PersonType_ID_Customer = PFPT_1.RowID" & vbCrLf
            SQL_ &= "LEFT JOIN GN_Person P_1 ON PFPT_1.GN_Person_ID = P_1.RowID" & vbCrLf
            SQL_ &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_2 ON A.GN_Person_GN_Fix_PersonType_ID_Marketer = PFPT_2.RowID" & vbCrLf
            SQL_ &= "LEFT JOIN GN_Person P_2 ON PFPT_2.GN_Person_ID = P_2.RowID" & vbCrLf
            SQL_ &= "LEFT JOIN SL_SaleCenter SC ON A.SL_SaleCenter_ID = SC.RowID" & vbCrLf
            SQL_ &= "LEFT JOIN SL_DeliveryPlace DP ON A.SL_DeliveryPlace_ID = DP.RowID" & vbCrLf
            SQL_ &= "LEFT JOIN TR_RecPayH RPH ON A.TR_RecPayH_ID = RPH.RowID" & vbCrLf
            ' Joins warehouse input headers whose AutoDocID equals this header's RowID and whose
            ' type is 10; it is used only to exclude headers that already have one.
            SQL_ &= "LEFT JOIN WH_InputDocH WIDH ON A.RowID = WIDH.AutoDocID AND WIDH.WH_Fix_InputDocHType_ID = 10" & vbCrLf
            SQL_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            SQL_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf

            ' Company scope, the same as in the other list queries.
            SQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' Keeps only headers with no matching warehouse input document, the same condition
            ' that CanDelete checks through WH_InputDocH.Get_RowID.
            SQL_ &= "AND (WIDH.RowID IS NULL)" & vbCrLf

            ' -1 disables each optional equality filter, as in Select_All.
            If GN_Person_GN_Fix_PersonType_ID_Customer_ <> -1 Then _
               SQL_ &= "AND (A.GN_Person_GN_Fix_PersonType_ID_Customer = @GN_Person_GN_Fix_PersonType_ID_Customer)" & vbCrLf
            If GN_Person_GN_Fix_PersonType_ID_Marketer_ <> -1 Then _
               SQL_ &= "AND (A.GN_Person_GN_Fix_PersonType_ID_Marketer = @GN_Person_GN_Fix_PersonType_ID_Marketer)" & vbCrLf
            If SL_SaleCenter_ID_ <> -1 Then _
               SQL_ &= "AND (A.SL_SaleCenter_ID = @SL_SaleCenter_ID)" & vbCrLf
            If SL_DeliveryPlace_ID_ <> -1 Then _
               SQL_ &= "AND (A.SL_DeliveryPlace_ID = @SL_DeliveryPlace_ID)" & vbCrLf
            '------------------------
            Select Case SearchDocs_
                ' All adds no range condition; the unused range parameters are still sent.
                Case Enums.SearchDocs.All
                    'DO NOTHING
                Case Enums.SearchDocs.FDate
                    ' Inclusive FDate range compared as text.
                    SQL_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
                Case Enums.SearchDocs.DocNo
                    SQL_ &= "AND (A.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf
            End Select
            '------------------------
            SQL_ &= vbCrLf
            '-----------------------
            Dim SQL_Main_ As String = ""
            ' Whole batch under READ UNCOMMITTED, so headers inserted but not yet committed by
            ' other transactions can appear.
            SQL_Main_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL_Main_ &= "SELECT * FROM " & vbCrLf
            ' Wrapped as Q so Where_ can use the inner aliases.
            SQL_Main_ &= "(" & SQL_ & ")Q" & vbCrLf
            SQL_Main_ &= "WHERE (1=1) " & vbCrLf
            ' Caller's condition appended as SQL text; it must be empty or begin with AND.
            SQL_Main_ &= Where_ & vbCrLf
            SQL_Main_ &= vbCrLf
            '-------------------
            Connection_.Open()
            '---------------------
            With Command_
                .Connection = Connection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQL_Main_
                '------------------------------
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                ' All filter parameters are sent unconditionally; the unreferenced ones are
                ' ignored by the server.
                .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Customer", GN_Person_GN_Fix_PersonType_ID_Customer_)
                .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Marketer", GN_Person_GN_Fix_PersonType_ID_Marketer_)
                .Parameters.AddWithValue("@SL_SaleCenter_ID", SL_SaleCenter_ID_)
                .Parameters.AddWithValue("@SL_DeliveryPlace_ID", SL_DeliveryPlace_ID_)
                '--
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
                '--
                .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
            End With
            '-------------------
            Adapter_.SelectCommand = Command_
            '-------------------
            Adapter_.Fill(DataSet_)
            '--------------------------------
        Catch Ex_Sql As SqlException
            With Err_
                .ErrDesc = Ex_Sql.Message
                .ErrNumber = Information.Err.Number & "/" & Ex_Sql.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_For_WH_InputDocH"
            End With
            ' Rethrows after recording in Err_, like the other table queries.
            Throw
        Catch Ex As Exception
            With Err_
                .ErrDesc = Information.Err.Description
                .ErrNumber = Information.Err.Number
                .ErrRutine = ClassFullName_ & "Select_For_WH_InputDocH"
            End With
            Throw
        Finally
            Command_.Dispose()
            Adapter_.Dispose()
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        ' The first table of the filled DataSet, with no ORDER BY applied.
        Return DataSet_.Tables(0)
    End Function
End Class
End Namespace
