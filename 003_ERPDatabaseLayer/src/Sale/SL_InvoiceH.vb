' Reads and writes rows of the SL_InvoiceH sales-invoice header table, and runs lookups that join
' it to people, sale centers, delivery places, payment headers, users, accounting documents,
' invoice returns and warehouse output documents. The write methods (Insert_, the Update_ family
' and Delete_) run on the Connection_ and Transaction_ the caller supplies, so they and the
' SL_InvoiceD and GN_Appendix calls they make commit or roll back together. The read methods
' ignore that pair: each opens its own short-lived connection from PublicVariables.CnString and
' reads under READ UNCOMMITTED. Every method records failures in the shared PublicVariables.Err_
' object. Writers and scalar getters then return False or a fallback value, while the DataTable
' queries also rethrow. CanEdit and CanDelete hold the pre-checks for the accounting link, locks,
' fiscal year and warehouse documents; the writers perform none of these checks themselves.
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common

Namespace Sale
''' <summary>
''' An instance holds no state except the connection and transaction pair used by the writers, so
''' one instance can serve many calls. Readers and CanEdit/CanDelete work the same on an instance
''' built with the parameterless constructor.
''' </summary>
Public Class SL_InvoiceH
  'Const
  Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Sale.SL_InvoiceH."
  ''' <summary>
  ''' Used as the table name both for the commands built by SQL_Builder and for the hand-written
  ''' SELECT text, so the two always target the same table.
  ''' </summary>
  Public Const TableName_ As String = "SL_InvoiceH"

  'Variables
  Public Const RowID As String = "RowID"
  Public Const GN_Company_ID As String = "GN_Company_ID"
  ''' <summary>
  ''' The customer and marketer columns hold RowIDs of GN_Person_GN_Fix_PersonType rows. The select
  ''' queries resolve each one to a GN_Person row through that row's GN_Person_ID to get the
  ''' person's name.
  ''' </summary>
  Public Const GN_Person_GN_Fix_PersonType_ID_Customer As String = "GN_Person_GN_Fix_PersonType_ID_Customer"
  Public Const GN_Person_GN_Fix_PersonType_ID_Marketer As String = "GN_Person_GN_Fix_PersonType_ID_Marketer"
  Public Const SL_SaleCenter_ID As String = "SL_SaleCenter_ID"
  Public Const SL_DeliveryPlace_ID As String = "SL_DeliveryPlace_ID"
  ''' <summary>
  ''' The discount and tax type columns are written as NULL by Insert_ and later set only by
  ''' Update_Discount and Update_Tax. Those methods store the Percent or Price member of
  ''' SL_Fix_PercentOrPrice, or NULL when neither rule applies.
  ''' </summary>
  Public Const SL_Fix_PercentOrPrice_ID_Discount As String = "SL_Fix_PercentOrPrice_ID_Discount"
  Public Const SL_Fix_PercentOrPrice_ID_Tax As String = "SL_Fix_PercentOrPrice_ID_Tax"
  ''' <summary>
  ''' Changed only through Update_SL_BeforeInvoiceH_ID, and read back with Get_SL_BeforeInvoiceH_ID.
  ''' Neither Insert_ nor Update_ writes this column.
  ''' </summary>
  Public Const SL_BeforeInvoiceH_ID As String = "SL_BeforeInvoiceH_ID"
  ''' <summary>
  ''' Changed only through Update_TR_RecPayH_ID. The select queries join TR_RecPayH on it to expose
  ''' RPH_DocNo.
  ''' </summary>
  Public Const TR_RecPayH_ID As String = "TR_RecPayH_ID"
  Public Const SL_AccDocPatternType_InvoiceH_ID As String = "SL_AccDocPatternType_InvoiceH_ID"
  Public Const DocNo As String = "DocNo"
  Public Const FDate As String = "FDate"
  Public Const Conditions As String = "Conditions"
  Public Const DiscountPercent As String = "DiscountPercent"
  Public Const DiscountTot As String = "DiscountTot"
  Public Const TaxPercent As String = "TaxPercent"
  Public Const TaxTot As String = "TaxTot"
  ''' <summary>
  ''' Insert_ writes zero into CountDetail, the Sum* columns and PayableTot, and nothing in this
  ''' class computes them. After changing discount or tax, the class hands recalculation to
  ''' SL_InvoiceD.Update_SummurizeInHeader.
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
  ''' Insert_ fills InsertedBy, FDateInsert and FTimeInsert. Every update method fills UpdatedBy,
  ''' FDateUpdate, FTimeUpdate and UpdateServerDateTime, and bumps RowUpdateVersion.
  ''' InsertServerDateTime is never written by this class.
  ''' </summary>
  Public Const InsertedBy As String = "InsertedBy"
  Public Const UpdatedBy As String = "UpdatedBy"
  Public Const FDateInsert As String = "FDateInsert"
  Public Const FDateUpdate As String = "FDateUpdate"
  Public Const FTimeInsert As String = "FTimeInsert"
  Public Const FTimeUpdate As String = "FTimeUpdate"
  Public Const InsertServerDateTime As String = "InsertServerDateTime"
  Public Const UpdateServerDateTime As String = "UpdateServerDateTime"
  ''' <summary>
  ''' Every update method raises this column by exactly one, computed on the server from the stored
  ''' value. A reader that saw version 4 will find 5 after any single update.
  ''' </summary>
  Public Const RowUpdateVersion As String = "RowUpdateVersion"
  Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

#Region " Constructor & Destructor "
  ''' <summary>
  ''' Shared by all write methods. It stays Nothing when the parameterless constructor is used. In
  ''' that case ExecuteNonQuery fails for lack of a connection, the general catch records the error,
  ''' and the writer returns False.
  ''' </summary>
  Private Transaction_ As SqlTransaction
  Private Connection_ As SqlConnection
  ''' <summary>
  ''' Settable after construction, so one instance can be pointed at a new transaction without being
  ''' rebuilt. The setter performs no check that this transaction belongs to Connection_.
  ''' </summary>
  Public Property Transaction() As SqlTransaction
    Get
      Return Transaction_
    End Get
    Set(ByVal value As SqlTransaction)
      Transaction_ = value
    End Set
  End Property
  Public Property Connection() As SqlConnection
    Get
      Return Connection_
    End Get
    Set(ByVal value As SqlConnection)
      Connection_ = value
    End Set
  End Property
  ''' <summary>
  ''' Use this constructor for writes. The caller keeps ownership of both objects: nothing in this
  ''' class opens, commits, rolls back or closes them.
  ''' </summary>
  Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
    Transaction_ = _Transaction
    Connection_ = _Connection
  End Sub
  ''' <summary>
  ''' Leaves Connection_ and Transaction_ as Nothing. This is enough for the read methods, CanEdit
  ''' and CanDelete, which never touch that pair.
  ''' </summary>
  Public Sub New()
    'Constructor
  End Sub
#End Region

#Region " Sql Command "
  ''' <summary>
  ''' Adds one header row for the current company and user. It returns True only after
  ''' ExecuteNonQuery finishes without an exception. The new RowID is not returned; the caller gets
  ''' only the stored UniqueIdentifierValue_ it passed in. Marketer, sale center and delivery place
  ''' take -1 to mean none.
  ''' </summary>
  Public Function Insert_(ByVal SL_AccDocPatternType_InvoiceH_ID_ As Long, ByVal GN_Person_GN_Fix_PersonType_ID_Customer_ As Long, ByVal GN_Person_GN_Fix_PersonType_ID_Marketer_ As Object, ByVal SL_SaleCenter_ID_ As Object, ByVal SL_DeliveryPlace_ID_ As Object, ByVal DocNo_ As Long, ByVal FDate_ As String, ByVal Conditions_ As String, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
    Dim Sql As New System.Data.SqlClient.SqlCommand
    ' The result starts as False, so any exception caught below leaves the function returning
    ' False. Err_ then holds the details.
    Insert_ = False
    Dim _
    Columns() As Object,
    Values() As Object,
    SL_Fix_PercentOrPrice_ID_Discount_ As Object,
    SL_Fix_PercentOrPrice_ID_Tax_ As Object,
    CompanyID As Integer,
    InsertedBy_ As Integer,
    CurrentFDate As String,
    CurrentFTime As String,
    CountDetail_ As Integer,
    SumItemTot_ As Decimal,
    SumDiscountItemTot_ As Decimal,
    SumTaxItemTot_ As Decimal,
    SumInvoiceIncreaseTot_ As Decimal,
    SumInvoiceDecreaseTot_ As Decimal,
    PayableTot_ As Decimal,
    DiscountPercent_ As Decimal,
    DiscountTot_ As Decimal,
    TaxPercent_ As Decimal,
    TaxTot_ As Decimal

    ' The -1 checks sit inside Try because they compare Object parameters under late binding. A
    ' value that cannot be compared with -1 raises an exception, which is caught and reported like
    ' any other failure.
    Try
      ' A -1 sentinel becomes DBNull.Value, so the column is stored as NULL rather than -1. Any
      ' other value passes through unchanged; for example, 0 is stored as 0. Only these three
      ' parameters are typed Object so they can carry DBNull.
      If GN_Person_GN_Fix_PersonType_ID_Marketer_ = -1 Then GN_Person_GN_Fix_PersonType_ID_Marketer_ = DBNull.Value
      If SL_SaleCenter_ID_ = -1 Then SL_SaleCenter_ID_ = DBNull.Value
      If SL_DeliveryPlace_ID_ = -1 Then SL_DeliveryPlace_ID_ = DBNull.Value

      ' The company and the inserting user come from the session state in PublicVariables, not
      ' from parameters. A caller therefore cannot insert a header for another company or user.
      CompanyID = PublicVariables.CurrentCompanyInfo_.RowID
      InsertedBy_ = PublicVariables.CurrentUserInfo_.RowID
      ' The insert date and time are taken on the client from FarsiDate.strFarsiDate and
      ' MyFormatTime. They are not taken from the server clock.
      CurrentFDate = WelmeviaLibrary.FarsiDate.strFarsiDate
      CurrentFTime = WelmeviaLibrary.Common.Common.MyFormatTime()

      ' A new header always starts with no details, zero totals, zero discount and zero tax. Later
      ' changes come through Update_Discount, Update_Tax and the detail summarization in
      ' SL_InvoiceD.
      CountDetail_ = 0

      SumItemTot_ = 0
      SumDiscountItemTot_ = 0
      SumTaxItemTot_ = 0
      SumInvoiceIncreaseTot_ = 0
      SumInvoiceDecreaseTot_ = 0
      PayableTot_ = 0

      ' Both type columns start as NULL, which matches the rule in Update_Discount and Update_Tax
      ' that a zero percent with a zero amount has no type.
      SL_Fix_PercentOrPrice_ID_Discount_ = DBNull.Value
      SL_Fix_PercentOrPrice_ID_Tax_ = DBNull.Value

      DiscountPercent_ = 0
      DiscountTot_ = 0

      TaxPercent_ = 0
      TaxTot_ = 0

      ' Columns and Values are parallel arrays with 27 entries each, paired by position.
      ' GN_Company_ID goes with CompanyID, and UniqueIdentifierValue goes with
      ' UniqueIdentifierValue_. Adding or moving a column means editing both arrays at the same
      ' index.
      Columns = New Object() {GN_Company_ID,
                              GN_Person_GN_Fix_PersonType_ID_Customer, GN_Person_GN_Fix_PersonType_ID_Marketer, SL_SaleCenter_ID, SL_DeliveryPlace_ID,
                              SL_Fix_PercentOrPrice_ID_Discount, SL_Fix_PercentOrPrice_ID_Tax,
                              DocNo, FDate, Conditions,
                              SL_AccDocPatternType_InvoiceH_ID,
                              DiscountPercent, DiscountTot, TaxPercent, TaxTot,
                              CountDetail, SumItemTot, SumDiscountItemTot, SumTaxItemTot, SumInvoiceIncreaseTot, SumInvoiceDecreaseTot, PayableTot,
                              RowDesc,
                              InsertedBy, FDateInsert, FTimeInsert,
                              UniqueIdentifierValue}
      Values = New Object() {CompanyID,
                             GN_Person_GN_Fix_PersonType_ID_Customer_, GN_Person_GN_Fix_PersonType_ID_Marketer_, SL_SaleCenter_ID_, SL_DeliveryPlace_ID_,
                             SL_Fix_PercentOrPrice_ID_Discount_, SL_Fix_PercentOrPrice_ID_Tax_,
                             DocNo_, FDate_, Conditions_,
                             SL_AccDocPatternType_InvoiceH_ID_,
                             DiscountPercent_, DiscountTot_, TaxPercent_, TaxTot_,
                             CountDetail_, SumItemTot_, SumDiscountItemTot_, SumTaxItemTot_, SumInvoiceIncreaseTot_, SumInvoiceDecreaseTot_, PayableTot_,
                             RowDesc_,
                             InsertedBy_, CurrentFDate, CurrentFTime,
                             UniqueIdentifierValue_}

      ' SQL_Builder returns a new command that replaces the one created at declaration.
      ' Connection, transaction and timeout are therefore set on the returned object, after this
      ' call.
      Sql = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Columns, Values)
      With Sql
        .Connection = Connection_
        .Transaction = Transaction_
        ' Write commands get 300 seconds, while the read queries in this class use 2000.
        .CommandTimeout = 300
      End With
      Sql.ExecuteNonQuery()
      Insert_ = True
    Catch ex As System.Data.SqlClient.SqlException
      ' For SQL errors, ErrNumber joins the VB Err.Number and the exception's ErrorCode with a
      ' slash, for example "5/-2146232060". ErrDesc takes the server message.
      With PublicVariables.Err_
        .ErrDesc = ex.Message
        .ErrNumber = Err.Number & "/" & ex.ErrorCode
        .ErrRutine = ClassFullName_ & "Insert_"
      End With
    Catch ex As Exception
      With PublicVariables.Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Insert_"
      End With
    Finally
      ' Disposes whichever command Sql points to at the time, which is the builder's command once
      ' the build succeeded.
      Sql.Dispose()
    End Try
  End Function

  ''' <summary>
  ''' Rewrites only the editable header fields and the update audit columns, matching the row by
  ''' RowID_. Company, insert audit, totals, discount, tax and the before-invoice and payment links
  ''' are left untouched. The -1 sentinel rules are the same as in Insert_.
  ''' </summary>
  Public Function Update_(ByVal RowID_ As Long, ByVal SL_AccDocPatternType_InvoiceH_ID_ As Long, ByVal GN_Person_GN_Fix_PersonType_ID_Customer_ As Long, ByVal GN_Person_GN_Fix_PersonType_ID_Marketer_ As Object, ByVal SL_SaleCenter_ID_ As Object, ByVal SL_DeliveryPlace_ID_ As Object, ByVal DocNo_ As Long, ByVal FDate_ As String, ByVal Conditions_ As String, ByVal RowDesc_ As String) As Boolean
    Dim Sql As New System.Data.SqlClient.SqlCommand
    Update_ = False
    Dim _
    Columns() As Object,
    Condition As String,
    Values() As Object,
    UpdatedBy_ As Integer,
    CurrentFDate As String,
    CurrentFTime As String,
    CurrentDateTime As String,
    CurrentRowUpdateVersion As String

    Try
      If GN_Person_GN_Fix_PersonType_ID_Marketer_ = -1 Then GN_Person_GN_Fix_PersonType_ID_Marketer_ = DBNull.Value
      If SL_SaleCenter_ID_ = -1 Then SL_SaleCenter_ID_ = DBNull.Value
      If SL_DeliveryPlace_ID_ = -1 Then SL_DeliveryPlace_ID_ = DBNull.Value

      UpdatedBy_ = PublicVariables.CurrentUserInfo_.RowID
      CurrentFDate = WelmeviaLibrary.FarsiDate.strFarsiDate
      CurrentFTime = WelmeviaLibrary.Common.Common.MyFormatTime()
      ' These two values are not client data. They are SQL text with a <<Sql_Keyword>> prefix,
      ' handed to SQL_Builder so that the update names GETDATE() and RowUpdateVersion + 1 instead
      ' of literal strings.
      CurrentDateTime = "<<Sql_Keyword>> GETDATE() "
      CurrentRowUpdateVersion = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

      Columns = New Object() {GN_Person_GN_Fix_PersonType_ID_Customer, GN_Person_GN_Fix_PersonType_ID_Marketer, SL_SaleCenter_ID, SL_DeliveryPlace_ID,
                              DocNo, FDate, Conditions,
                              SL_AccDocPatternType_InvoiceH_ID,
                              RowDesc,
                              UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
      Values = New Object() {GN_Person_GN_Fix_PersonType_ID_Customer_, GN_Person_GN_Fix_PersonType_ID_Marketer_, SL_SaleCenter_ID_, SL_DeliveryPlace_ID_,
                              DocNo_, FDate_, Conditions_,
                              SL_AccDocPatternType_InvoiceH_ID_,
                              RowDesc_,
                              UpdatedBy_, CurrentFDate, CurrentFTime, CurrentDateTime, CurrentRowUpdateVersion}

      ' The condition refers to @RowID by name only. Its value is bound after the command is
      ' built, so RowID_ never becomes part of the SQL text.
      Condition = "(" & RowID & " = @" & RowID & ")"
      Sql = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Columns, Values, Condition)
      With Sql
        .Connection = Connection_
        .Transaction = Transaction_
        .CommandTimeout = 300
        ' If no row has this RowID, ExecuteNonQuery affects zero rows without an exception, and
        ' the function still returns True.
        .Parameters.AddWithValue("@" & RowID, RowID_)
      End With
      Sql.ExecuteNonQuery()
      Update_ = True
    Catch ex As System.Data.SqlClient.SqlException
      With PublicVariables.Err_
        .ErrDesc = ex.Message
        .ErrNumber = Err.Number & "/" & ex.ErrorCode
        .ErrRutine = ClassFullName_ & "Update_"
      End With
    Catch ex As Exception
      With PublicVariables.Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Update_"
      End With
    Finally
      Sql.Dispose()
    End Try
  End Function

  ''' <summary>
  ''' Stores the header's discount percent and amount, derives the discount type from them, and then
  ''' asks SL_InvoiceD to recompute the header summary. Both steps run in the caller's transaction.
  ''' </summary>
  Public Function Update_Discount(ByVal RowID_ As Long _
                                  , ByVal DiscountPercent_ As Decimal _
                                  , ByVal DiscountTot_ As Decimal _
                                  ) As Boolean
    Dim Sql As New System.Data.SqlClient.SqlCommand
    Update_Discount = False
    Dim _
    SL_InvoiceD_ As SL_InvoiceD,
    Columns() As Object,
    Condition As String,
    SL_Fix_PercentOrPrice_ID As Object,
    Values() As Object,
    UpdatedBy_ As Integer,
    CurrentFDate As String,
    CurrentFTime As String,
    CurrentDateTime As String,
    CurrentRowUpdateVersion As String

    Try
      ' The type starts as NULL and is changed only by the two rules below. Any other combination,
      ' such as a negative percent or both values at zero, leaves it NULL.
      SL_Fix_PercentOrPrice_ID = DBNull.Value
      ' Percent wins whenever it is positive, even if an amount is also given. For example, (10,
      ' 5000) stores Percent, (0, 5000) stores Price, and (0, 0) stores NULL.
      If DiscountPercent_ > 0 Then
        SL_Fix_PercentOrPrice_ID = ERP_Common.Enums.SL_Fix_PercentOrPrice.Percent
      ElseIf DiscountPercent_ = 0 And DiscountTot_ > 0 Then
        SL_Fix_PercentOrPrice_ID = ERP_Common.Enums.SL_Fix_PercentOrPrice.Price
      End If

      UpdatedBy_ = PublicVariables.CurrentUserInfo_.RowID
      CurrentFDate = WelmeviaLibrary.FarsiDate.strFarsiDate
      CurrentFTime = WelmeviaLibrary.Common.Common.MyFormatTime()
      CurrentDateTime = "<<Sql_Keyword>> GETDATE() "
      CurrentRowUpdateVersion = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

      ' Apart from the three discount columns, only the update audit columns change, so tax and
      ' the editable fields keep their stored values.
      Columns = New Object() {DiscountPercent, DiscountTot, SL_Fix_PercentOrPrice_ID_Discount,
                              UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
      Values = New Object() {DiscountPercent_, DiscountTot_, SL_Fix_PercentOrPrice_ID,
                              UpdatedBy_, CurrentFDate, CurrentFTime, CurrentDateTime, CurrentRowUpdateVersion}

      Condition = "(" & RowID & " = @" & RowID & ")"
      Sql = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Columns, Values, Condition)
      With Sql
        .Connection = Connection_
        .Transaction = Transaction_
        .CommandTimeout = 300
        .Parameters.AddWithValue("@" & RowID, RowID_)
      End With
      Sql.ExecuteNonQuery()

      ' The summary step runs after the header update and on the same connection and transaction.
      ' Anything it reads from this header therefore already includes the new discount values.
      SL_InvoiceD_ = New SL_InvoiceD(Transaction_, Connection_)
      ' When the summary step returns False, the function exits with False, but the header update
      ' above has already executed. Only a rollback of the caller's transaction undoes it. This
      ' path does not write to Err_ in this method.
      If Not SL_InvoiceD_.Update_SummurizeInHeader(RowID_) Then Exit Function


      Update_Discount = True
    Catch ex As System.Data.SqlClient.SqlException
      With PublicVariables.Err_
        .ErrDesc = ex.Message
        .ErrNumber = Err.Number & "/" & ex.ErrorCode
        ' Both catch blocks record the routine as "Update_" followed by the class prefix, so the
        ' stored text does not distinguish this method from Update_.
        .ErrRutine = ClassFullName_ & "Update_"
      End With
    Catch ex As Exception
      With PublicVariables.Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Update_"
      End With
    Finally
      Sql.Dispose()
    End Try
  End Function

  ''' <summary>
  ''' Works the same way as Update_Discount for the tax columns: it stores percent and amount,
  ''' derives the tax type, and then lets SL_InvoiceD recompute the header summary in the same
  ''' transaction.
  ''' </summary>
  Public Function Update_Tax(ByVal RowID_ As Long _
                            , ByVal TaxPercent_ As Decimal _
                            , ByVal TaxTot_ As Decimal _
                            ) As Boolean
    Dim Sql As New System.Data.SqlClient.SqlCommand
    Update_Tax = False
    Dim _
    SL_InvoiceD_ As SL_InvoiceD,
    Columns() As Object,
    Condition As String,
    Values() As Object,
    UpdatedBy_ As Integer,
    CurrentFDate As String,
    CurrentFTime As String,
    CurrentDateTime As String,
    CurrentRowUpdateVersion As String,
    SL_Fix_PercentOrPrice_ID As Object

    Try
      SL_Fix_PercentOrPrice_ID = DBNull.Value
      ' The same precedence applies as for discounts. For example, (9, 0) stores Percent, (0,
      ' 1200) stores Price, and (0, 0) or (-1, 50) stores NULL.
      If TaxPercent_ > 0 Then
        SL_Fix_PercentOrPrice_ID = ERP_Common.Enums.SL_Fix_PercentOrPrice.Percent
      ElseIf TaxPercent_ = 0 And TaxTot_ > 0 Then
        SL_Fix_PercentOrPrice_ID = ERP_Common.Enums.SL_Fix_PercentOrPrice.Price
      End If

      UpdatedBy_ = PublicVariables.CurrentUserInfo_.RowID
      CurrentFDate = WelmeviaLibrary.FarsiDate.strFarsiDate
      CurrentFTime = WelmeviaLibrary.Common.Common.MyFormatTime()
      CurrentDateTime = "<<Sql_Keyword>> GETDATE() "
      CurrentRowUpdateVersion = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

      Columns = New Object() {TaxPercent, TaxTot, SL_Fix_PercentOrPrice_ID_Tax,
                              UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
      Values = New Object() {TaxPercent_, TaxTot_, SL_Fix_PercentOrPrice_ID,
                              UpdatedBy_, CurrentFDate, CurrentFTime, CurrentDateTime, CurrentRowUpdateVersion}

      Condition = "(" & RowID & " = @" & RowID & ")"
      Sql = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Columns, Values, Condition)
      With Sql
        .Connection = Connection_
        .Transaction = Transaction_
        .CommandTimeout = 300
        .Parameters.AddWithValue("@" & RowID, RowID_)
      End With
      Sql.ExecuteNonQuery()

      SL_InvoiceD_ = New SL_InvoiceD(Transaction_, Connection_)
      ' A False result returns False with the tax columns already written in the open transaction,
      ' exactly as in Update_Discount.
      If Not SL_InvoiceD_.Update_SummurizeInHeader(RowID_) Then Exit Function


      Update_Tax = True
    Catch ex As System.Data.SqlClient.SqlException
      With PublicVariables.Err_
        .ErrDesc = ex.Message
        .ErrNumber = Err.Number & "/" & ex.ErrorCode
        .ErrRutine = ClassFullName_ & "Update_"
      End With
    Catch ex As Exception
      With PublicVariables.Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Update_"
      End With
    Finally
      Sql.Dispose()
    End Try
  End Function


  ''' <summary>
  ''' Sets or clears the header's SL_BeforeInvoiceH_ID and records the update audit. Passing -1
  ''' clears the link to NULL; any other value is stored as given.
  ''' </summary>
  Public Function Update_SL_BeforeInvoiceH_ID(ByVal RowID_ As Long, ByVal SL_BeforeInvoiceH_ID_ As Object) As Boolean
    Dim Sql As New System.Data.SqlClient.SqlCommand
    Update_SL_BeforeInvoiceH_ID = False
    Dim _
    Columns() As Object,
    Condition As String,
    Values() As Object,
    UpdatedBy_ As Integer,
    CurrentFDate As String,
    CurrentFTime As String,
    CurrentDateTime As String,
    CurrentRowUpdateVersion As String

    Try
      ' The parameter is Object so that it can be replaced by DBNull.Value. The comparison with -1
      ' uses late binding and runs inside Try.
      If SL_BeforeInvoiceH_ID_ = -1 Then SL_BeforeInvoiceH_ID_ = DBNull.Value

      UpdatedBy_ = PublicVariables.CurrentUserInfo_.RowID
      CurrentFDate = WelmeviaLibrary.FarsiDate.strFarsiDate
      CurrentFTime = WelmeviaLibrary.Common.Common.MyFormatTime()
      CurrentDateTime = "<<Sql_Keyword>> GETDATE() "
      CurrentRowUpdateVersion = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

      Columns = New Object() {SL_BeforeInvoiceH_ID,
                              UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
      Values = New Object() {SL_BeforeInvoiceH_ID_,
                              UpdatedBy_, CurrentFDate, CurrentFTime, CurrentDateTime, CurrentRowUpdateVersion}

      Condition = "(" & RowID & " = @" & RowID & ")"
      Sql = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Columns, Values, Condition)
      With Sql
        .Connection = Connection_
        .Transaction = Transaction_
        .CommandTimeout = 300
        .Parameters.AddWithValue("@" & RowID, RowID_)
      End With
      Sql.ExecuteNonQuery()
      Update_SL_BeforeInvoiceH_ID = True
    Catch ex As System.Data.SqlClient.SqlException
      With PublicVariables.Err_
        .ErrDesc = ex.Message
        .ErrNumber = Err.Number & "/" & ex.ErrorCode
        .ErrRutine = ClassFullName_ & "Update_SL_BeforeInvoiceH_ID"
      End With
    Catch ex As Exception
      With PublicVariables.Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Update_SL_BeforeInvoiceH_ID"
      End With
    Finally
      Sql.Dispose()
    End Try
  End Function

  ''' <summary>
  ''' Sets or clears the header's TR_RecPayH_ID. Passing -1 stores NULL, after which the select
  ''' queries show a NULL RPH_DocNo for this invoice.
  ''' </summary>
  Public Function Update_TR_RecPayH_ID(ByVal RowID_ As Long, ByVal TR_RecPayH_ID_ As Object) As Boolean
    Dim Sql As New System.Data.SqlClient.SqlCommand
    Update_TR_RecPayH_ID = False
    Dim _
    Columns() As Object,
    Condition As String,
    Values() As Object,
    UpdatedBy_ As Integer,
    CurrentFDate As String,
    CurrentFTime As String,
    CurrentDateTime As String,
    CurrentRowUpdateVersion As String

    Try
      ' Same sentinel rule as the other update methods: -1 becomes NULL, and any other value is
      ' written unchanged.
      If TR_RecPayH_ID_ = -1 Then TR_RecPayH_ID_ = DBNull.Value

      UpdatedBy_ = PublicVariables.CurrentUserInfo_.RowID
      CurrentFDate = WelmeviaLibrary.FarsiDate.strFarsiDate
      CurrentFTime = WelmeviaLibrary.Common.Common.MyFormatTime()
      CurrentDateTime = "<<Sql_Keyword>> GETDATE() "
      CurrentRowUpdateVersion = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

      Columns = New Object() {TR_RecPayH_ID,
                              UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
      Values = New Object() {TR_RecPayH_ID_,
                              UpdatedBy_, CurrentFDate, CurrentFTime, CurrentDateTime, CurrentRowUpdateVersion}

      Condition = "(" & RowID & " = @" & RowID & ")"
      Sql = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Columns, Values, Condition)
      With Sql
        .Connection = Connection_
        .Transaction = Transaction_
        .CommandTimeout = 300
        .Parameters.AddWithValue("@" & RowID, RowID_)
      End With
      Sql.ExecuteNonQuery()
      Update_TR_RecPayH_ID = True
    Catch ex As System.Data.SqlClient.SqlException
      With PublicVariables.Err_
        .ErrDesc = ex.Message
        .ErrNumber = Err.Number & "/" & ex.ErrorCode
        .ErrRutine = ClassFullName_ & "Update_TR_RecPayH_ID"
      End With
    Catch ex As Exception
      With PublicVariables.Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Update_TR_RecPayH_ID"
      End With
    Finally
      Sql.Dispose()
    End Try
  End Function

  ''' <summary>
  ''' Removes an invoice header and its dependants in a fixed order inside the caller's transaction.
  ''' Appendices go first, then the SL_InvoiceD details, and the header row last. A False from any
  ''' step stops the sequence and returns False, leaving earlier deletions pending in the
  ''' transaction.
  ''' </summary>
  Public Function Delete_(ByVal RowID_ As Long) As Boolean
    Dim Sql As New System.Data.SqlClient.SqlCommand
    Delete_ = False
    Dim _
    GN_Appendix_ As ERP_DatabaseLayer.General.GN_Appendix,
    SL_InvoiceD_ As SL_InvoiceD,
    Columns() As Object,
    Values() As Object

    Try
      GN_Appendix_ = New ERP_DatabaseLayer.General.GN_Appendix(Transaction_, Connection_)
      ' Removes the appendix rows recorded under the SL_InvoiceH appendix type for this RowID. It
      ' runs on the same connection and transaction as the rest of the delete.
      If Not GN_Appendix_.Delete_(ERP_Common.Enums.GN_Fix_AppendixType.SL_InvoiceH, RowID_) Then Exit Function


      SL_InvoiceD_ = New SL_InvoiceD(Transaction_, Connection_)
      ' Detail rows are removed before the header so that no detail rows remain pointing at a
      ' deleted header within this transaction.
      If Not SL_InvoiceD_.Delete_4(RowID_) Then Exit Function

      ' The delete is keyed on RowID alone, passed to SQL_Builder as a single column and value
      ' pair.
      Columns = New Object() {RowID}
      Values = New Object() {RowID_}
      Sql = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, Columns, Values)
      With Sql
        .Connection = Connection_
        .Transaction = Transaction_
        .CommandTimeout = 300
      End With
      Sql.ExecuteNonQuery()
      Delete_ = True
    Catch ex As System.Data.SqlClient.SqlException
      With PublicVariables.Err_
        .ErrDesc = ex.Message
        .ErrNumber = Err.Number & "/" & ex.ErrorCode
        .ErrRutine = ClassFullName_ & "Delete_"
      End With
    Catch ex As Exception
      With PublicVariables.Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Delete_"
      End With
    Finally
      Sql.Dispose()
    End Try
  End Function

  ''' <summary>
  ''' Returns every column of one header row as a DataTable. It uses its own connection rather than
  ''' Connection_ and Transaction_, so it runs outside any transaction the instance holds. A missing
  ''' RowID gives a table with zero rows, not an error.
  ''' </summary>
  Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
    Dim Sql As New System.Data.SqlClient.SqlCommand
    Dim SqlConnection_ = New SqlConnection(PublicVariables.CnString)
    Dim Data_Adapter As New SqlDataAdapter
    Dim DS As New DataSet

    Try
      SqlConnection_.Open()

      Sql = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)

      With Sql
        .Connection = SqlConnection_
        ' Read commands allow 2000 seconds, compared with 300 for writes.
        .CommandTimeout = 2000
        .Parameters.AddWithValue("@" & RowID, RowID_)
      End With


      Data_Adapter.SelectCommand = Sql
      Data_Adapter.Fill(DS)
    Catch ex As SqlException
      With PublicVariables.Err_
        .ErrDesc = ex.Message
        .ErrNumber = Err.Number & "/" & ex.ErrorCode
        .ErrRutine = ClassFullName_ & "Select_By_RowID"
      End With
      ' Unlike the writers, this method records the error and then rethrows it, so callers such as
      ' CanEdit receive the exception itself.
      Throw
    Catch ex As Exception
      With PublicVariables.Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Select_By_RowID"
      End With
      Throw
    Finally
      Sql.Dispose()
      Data_Adapter.Dispose()
      ' The connection is closed in Finally whether the fill succeeded or threw. The State check
      ' avoids closing a connection that never opened.
      If SqlConnection_.State = ConnectionState.Open Then SqlConnection_.Close()
    End Try
    ' Reached only when Fill succeeded. Fill creates the result table even for zero rows, so
    ' Tables(0) exists and its Rows.Count tells whether the row was found.
    Return DS.Tables(0)
  End Function

  ''' <summary>
  ''' Lists the current company's invoice headers with display names and any linked accounting
  ''' document. Each of customer, marketer, sale center and delivery place is filtered only when its
  ''' argument is not -1. SearchDocs_ adds an optional date or document-number range, and Where_ is
  ''' appended as extra conditions on the outer query.
  ''' </summary>
  Public Function Select_All(ByVal GN_Person_GN_Fix_PersonType_ID_Customer_ As Long, ByVal GN_Person_GN_Fix_PersonType_ID_Marketer_ As Long, ByVal SL_SaleCenter_ID_ As Long, ByVal SL_DeliveryPlace_ID_ As Long, ByVal FDate_1_ As String, ByVal FDate_2_ As String, ByVal DocNo_1_ As Long, ByVal DocNo_2_ As Long, ByVal SearchDocs_ As ERP_Common.Enums.SearchDocs, ByVal Where_ As String) As DataTable
    Dim Sql As New System.Data.SqlClient.SqlCommand
    Dim SqlConnection_ = New SqlConnection(PublicVariables.CnString)
    Dim Data_Adapter As New SqlDataAdapter
    Dim DS As New DataSet

    Try
      Dim SQl_, Qry As String

      SQl_ = ""
      SQl_ &= "SELECT A.*" & vbCrLf
      ' Display columns follow a naming pattern: the ID column name plus "_C" for a code and "_N"
      ' for a name. For example, SL_SaleCenter_ID gives SL_SaleCenter_ID_C and SL_SaleCenter_ID_N.
      ' The person names use the fixed aliases GN_Person_ID_Customer_N and
      ' GN_Person_ID_Marketer_N.
      SQl_ &= ",PFPT_1.RowCode AS " & GN_Person_GN_Fix_PersonType_ID_Customer & "_C" & vbCrLf
      SQl_ &= ",P_1.RowName AS GN_Person_ID_Customer_N" & vbCrLf
      SQl_ &= ",PFPT_2.RowCode AS " & GN_Person_GN_Fix_PersonType_ID_Marketer & "_C" & vbCrLf
      SQl_ &= ",P_2.RowName AS GN_Person_ID_Marketer_N" & vbCrLf
      SQl_ &= ",SC.RowCode AS " & SL_SaleCenter_ID & "_C" & vbCrLf
      SQl_ &= ",SC.RowName AS " & SL_SaleCenter_ID & "_N" & vbCrLf
      SQl_ &= ",DP.RowName AS " & SL_DeliveryPlace_ID & "_N" & vbCrLf
      SQl_ &= ",RPH.DocNo AS RPH_DocNo" & vbCrLf
      SQl_ &= vbCrLf
      SQl_ &= ",DD.AC_DocH_ID " & vbCrLf
      SQl_ &= ",DH.DocNo AS DocH_DocNo" & vbCrLf
      SQl_ &= ",FY.RowName AS AC_FinancialYear_ID_N" & vbCrLf
      SQl_ &= ",DH.AC_FinancialYear_ID" & vbCrLf
      SQl_ &= ",U1.RowName AS " & InsertedBy & "_N" & vbCrLf
      SQl_ &= ",U2.RowName AS " & UpdatedBy & "_N" & vbCrLf
      SQl_ &= "FROM " & TableName_ & " A " & vbCrLf
      ' All joins are LEFT JOINs, so an invoice with NULL or unmatched foreign keys is still
      ' listed, with NULL display columns.
      SQl_ &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_1 ON A." & GN_Person_GN_Fix_PersonType_ID_Customer & " = PFPT_1.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN GN_Person P_1 ON PFPT_1.GN_Person_ID = P_1.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_2 ON A." & GN_Person_GN_Fix_PersonType_ID_Marketer & " = PFPT_2.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN GN_Person P_2 ON PFPT_2.GN_Person_ID = P_2.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN SL_SaleCenter SC ON A." & SL_SaleCenter_ID & " = SC.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN SL_DeliveryPlace DP ON A." & SL_DeliveryPlace_ID & " = DP.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN TR_RecPayH RPH ON A." & TR_RecPayH_ID & " = RPH.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN SC_UserInfo U1 ON A." & InsertedBy & " = U1.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN SC_UserInfo U2 ON A." & UpdatedBy & " = U2.RowID" & vbCrLf
      ' This join matches only AC_DocD rows whose AutoDocID equals the invoice RowID and whose
      ' AC_Fix_AutoDoc_ID and AutoDoc_Recognition equal the constants written here. If more than
      ' one detail row matches, the invoice appears once per match.
      SQl_ &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 32 AND DD.AutoDoc_Recognition = 1" & vbCrLf
      SQl_ &= "LEFT JOIN AC_DocH DH ON DD.AC_DocH_ID = DH.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN AC_FinancialYear FY ON DH.AC_FinancialYear_ID = FY.RowID" & vbCrLf
      ' The company filter is applied unconditionally, using the session's current company rather
      ' than a parameter.
      SQl_ &= "WHERE (A." & GN_Company_ID & " = @" & GN_Company_ID & ")" & vbCrLf
      ' A -1 argument means no filter. For example, customer 57 with marketer -1 adds only "AND
      ' (A.GN_Person_GN_Fix_PersonType_ID_Customer = @GN_Person_GN_Fix_PersonType_ID_Customer)".
      If GN_Person_GN_Fix_PersonType_ID_Customer_ <> -1 Then SQl_ &= "AND (A." & GN_Person_GN_Fix_PersonType_ID_Customer & " = @" & GN_Person_GN_Fix_PersonType_ID_Customer & ")" & vbCrLf
      If GN_Person_GN_Fix_PersonType_ID_Marketer_ <> -1 Then SQl_ &= "AND (A." & GN_Person_GN_Fix_PersonType_ID_Marketer & " = @" & GN_Person_GN_Fix_PersonType_ID_Marketer & ")" & vbCrLf
      If SL_SaleCenter_ID_ <> -1 Then SQl_ &= "AND (A." & SL_SaleCenter_ID & " = @" & SL_SaleCenter_ID & ")" & vbCrLf
      If SL_DeliveryPlace_ID_ <> -1 Then SQl_ &= "AND (A." & SL_DeliveryPlace_ID & " = @" & SL_DeliveryPlace_ID & ")" & vbCrLf
      ' All adds no range. The other two add an inclusive BETWEEN, so DocNo_1_ = 10 and DocNo_2_ =
      ' 20 return documents 10 through 20, both ends included. A start greater than the end
      ' returns nothing. Any other enum value adds no range, just like All.
      Select Case SearchDocs_
        Case ERP_Common.Enums.SearchDocs.All
        Case ERP_Common.Enums.SearchDocs.SearchByFDate
          SQl_ &= "AND (A." & FDate & " BETWEEN @" & FDate & "_1 AND @" & FDate & "_2 )" & vbCrLf
        Case ERP_Common.Enums.SearchDocs.SearchByDocNo
          SQl_ &= "AND (A." & DocNo & " BETWEEN @" & DocNo & "_1 AND @" & DocNo & "_2 )" & vbCrLf
      End Select
      SQl_ &= vbCrLf

      Qry = ""
      ' The whole batch reads under READ UNCOMMITTED, so rows from other sessions' uncommitted
      ' transactions can appear and shared locks do not block the read.
      Qry &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
      Qry &= "SELECT * FROM " & vbCrLf
      ' The inner query is wrapped as derived table Q so that Where_ can filter on the computed
      ' aliases, such as SL_SaleCenter_ID_N. Because it follows "WHERE (1=1)", Where_ must be
      ' empty or begin with AND or OR.
      Qry &= "(" & SQl_ & ")Q" & vbCrLf
      Qry &= "WHERE (1=1) " & vbCrLf
      Qry &= Where_ & vbCrLf
      Qry &= vbCrLf

      SqlConnection_.Open()
      With Sql
        .Connection = SqlConnection_
        .CommandTimeout = 2000
        .CommandType = CommandType.Text
        .CommandText = Qry
        ' All nine parameters are bound on every call, even those whose conditions were not
        ' appended. Parameters that the text never references do not change the result.
        .Parameters.AddWithValue("@" & GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
        .Parameters.AddWithValue("@" & GN_Person_GN_Fix_PersonType_ID_Customer, GN_Person_GN_Fix_PersonType_ID_Customer_)
        .Parameters.AddWithValue("@" & GN_Person_GN_Fix_PersonType_ID_Marketer, GN_Person_GN_Fix_PersonType_ID_Marketer_)
        .Parameters.AddWithValue("@" & SL_SaleCenter_ID, SL_SaleCenter_ID_)
        .Parameters.AddWithValue("@" & SL_DeliveryPlace_ID, SL_DeliveryPlace_ID_)
        .Parameters.AddWithValue("@" & FDate & "_1", FDate_1_)
        .Parameters.AddWithValue("@" & FDate & "_2", FDate_2_)
        .Parameters.AddWithValue("@" & DocNo & "_1", DocNo_1_)
        .Parameters.AddWithValue("@" & DocNo & "_2", DocNo_2_)
      End With

      Data_Adapter.SelectCommand = Sql
      Data_Adapter.Fill(DS)
    Catch ex As SqlException
      With PublicVariables.Err_
        .ErrDesc = ex.Message
        .ErrNumber = Err.Number & "/" & ex.ErrorCode
        .ErrRutine = ClassFullName_ & "Select_All"
      End With
      Throw
    Catch ex As Exception
      With PublicVariables.Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Select_All"
      End With
      Throw
    Finally
      Sql.Dispose()
      Data_Adapter.Dispose()
      If SqlConnection_.State = ConnectionState.Open Then SqlConnection_.Close()
    End Try
    Return DS.Tables(0)
  End Function

  ''' <summary>
  ''' Reports whether DocNo_ is unused by any other header of the current company. RowID_ is the row
  ''' to ignore, so an edited invoice does not collide with itself. A new invoice can pass any RowID
  ''' that matches no row, such as -1.
  ''' </summary>
  Public Function IsUnique_DocNo(ByVal DocNo_ As Long _
                                      , ByVal RowID_ As Long _
                                      ) As Boolean
    Dim SqlConnection_ = New SqlConnection(PublicVariables.CnString)
    Dim Sql As New System.Data.SqlClient.SqlCommand
    IsUnique_DocNo = False
    Try
      Dim Count_ As Long, SQl_ As String

      SQl_ = ""
      SQl_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
      SQl_ &= "SELECT COUNT(*) " & vbCrLf
      SQl_ &= "FROM " & TableName_ & " A" & vbCrLf
      SQl_ &= "WHERE (A." & GN_Company_ID & " = @" & GN_Company_ID & ")" & vbCrLf
      SQl_ &= "AND (A." & DocNo & " = @" & DocNo & ")" & vbCrLf
      ' Excluding RowID_ is what allows an unchanged number on the same row to count as unique.
      SQl_ &= "AND (A.RowID <> @RowID)" & vbCrLf
      SQl_ &= vbCrLf

      SqlConnection_.Open()
      With Sql
        .Connection = SqlConnection_
        .CommandTimeout = 2000
        .CommandType = CommandType.Text
        .CommandText = SQl_
        .Parameters.AddWithValue("@" & GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
        .Parameters.AddWithValue("@" & DocNo, DocNo_)
        .Parameters.AddWithValue("@RowID", RowID_)
      End With
      Count_ = 0
      ' For example, if DocNo 15 exists only on row 7, checking (15, 7) counts 0 and returns True,
      ' while checking (15, -1) counts 1 and returns False. Any error leaves the initial False in
      ' place.
      Count_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Sql.ExecuteScalar, 0))
      If Count_ = 0 Then
        IsUnique_DocNo = True
      Else
        IsUnique_DocNo = False
      End If
    Catch ex As SqlException
      With PublicVariables.Err_
        .ErrDesc = ex.Message
        .ErrNumber = Err.Number & "/" & ex.ErrorCode
        .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
      End With
    Catch ex As Exception
      With PublicVariables.Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
      End With
    Finally
      Sql = Nothing
      If SqlConnection_.State = ConnectionState.Open Then SqlConnection_.Close()
    End Try
  End Function

  ''' <summary>
  ''' Proposes the next document number for the current company as the highest stored DocNo plus
  ''' one. For example, a company whose highest number is 41 gets 42. A company with no invoices
  ''' gets 1, through the ISNULL(..., 0) + 1.
  ''' </summary>
  Public Function Get_New_DocNo() As Long
    Dim SqlConnection_ = New SqlConnection(PublicVariables.CnString)
    Dim Sql As New System.Data.SqlClient.SqlCommand
    ' The result starts at 1, so a failed query also yields 1, with the error recorded in Err_.
    Get_New_DocNo = 1
    Try
      Dim SQl_ As String

      SQl_ = ""
      ' The maximum is read under READ UNCOMMITTED on a separate connection, so it reflects other
      ' sessions' pending inserts, but no lock is held on the number it returns.
      SQl_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
      SQl_ &= "SELECT ISNULL(MAX(A." & DocNo & "),0) + 1" & vbCrLf
      SQl_ &= "FROM " & TableName_ & " A" & vbCrLf
      SQl_ &= "WHERE (A." & GN_Company_ID & " = @" & GN_Company_ID & ")" & vbCrLf
      SQl_ &= vbCrLf

      SqlConnection_.Open()
      With Sql
        .Connection = SqlConnection_
        .CommandTimeout = 2000
        .CommandType = CommandType.Text
        .CommandText = SQl_
        .Parameters.AddWithValue("@" & GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
      End With
      Get_New_DocNo = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Sql.ExecuteScalar, 1))

    Catch ex As SqlException
      With PublicVariables.Err_
        .ErrDesc = ex.Message
        .ErrNumber = Err.Number & "/" & ex.ErrorCode
        .ErrRutine = ClassFullName_ & "Get_New_DocNo"
      End With
    Catch ex As Exception
      With PublicVariables.Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Get_New_DocNo"
      End With
    Finally
      Sql = Nothing
      If SqlConnection_.State = ConnectionState.Open Then SqlConnection_.Close()
    End Try
  End Function

  ''' <summary>
  ''' Returns the stored SumItemTot of one header, which is the value last written there. It returns
  ''' 0 when the row does not exist, when the column is NULL, or when the query fails.
  ''' </summary>
  Public Function Get_SumItemTot(ByVal RowID_ As Long _
                                ) As Decimal
    Dim SqlConnection_ = New SqlConnection(PublicVariables.CnString)
    Dim Sql As New System.Data.SqlClient.SqlCommand
    Get_SumItemTot = 0
    Try
      Dim SQl_ As String

      SQl_ = ""
      SQl_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
      SQl_ &= "SELECT " & SumItemTot & " " & vbCrLf
      SQl_ &= "FROM " & TableName_ & " A" & vbCrLf
      SQl_ &= "WHERE (A." & RowID & " = @" & RowID & ")" & vbCrLf
      SQl_ &= vbCrLf

      SqlConnection_.Open()
      With Sql
        .Connection = SqlConnection_
        .CommandTimeout = 2000
        .CommandType = CommandType.Text
        .CommandText = SQl_
        .Parameters.AddWithValue("@" & RowID, RowID_)
      End With
      ' ExecuteScalar gives Nothing when no row matches and DBNull when the column is NULL. In
      ' both cases the 0 passed to GetNumericValue is the fallback expected.
      Get_SumItemTot = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Sql.ExecuteScalar, 0)
    Catch ex As SqlException
      With PublicVariables.Err_
        .ErrDesc = ex.Message
        .ErrNumber = Err.Number & "/" & ex.ErrorCode
        .ErrRutine = ClassFullName_ & "Get_SumItemTot"
      End With
    Catch ex As Exception
      With PublicVariables.Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Get_SumItemTot"
      End With
    Finally
      Sql = Nothing
      If SqlConnection_.State = ConnectionState.Open Then SqlConnection_.Close()
    End Try
  End Function

  ''' <summary>
  ''' Reads the customer column of one header. It returns -1 when the row is missing, the column is
  ''' NULL, or the query fails. This mirrors the -1 sentinel that Insert_ and Update_ accept for
  ''' optional links.
  ''' </summary>
  Public Function Get_GN_Person_GN_Fix_PersonType_ID_Customer(ByVal RowID_ As Long) As Long
    Dim SqlConnection_ = New SqlConnection(PublicVariables.CnString)
    Dim Sql As New System.Data.SqlClient.SqlCommand
    Get_GN_Person_GN_Fix_PersonType_ID_Customer = -1
    Try
      Dim SQl_ As String

      SQl_ = ""
      SQl_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
      SQl_ &= "SELECT " & GN_Person_GN_Fix_PersonType_ID_Customer & " " & vbCrLf
      SQl_ &= "FROM " & TableName_ & " A" & vbCrLf
      SQl_ &= "WHERE (A." & RowID & " = @" & RowID & ")" & vbCrLf
      SQl_ &= vbCrLf

      SqlConnection_.Open()
      With Sql
        .Connection = SqlConnection_
        .CommandTimeout = 2000
        .CommandType = CommandType.Text
        .CommandText = SQl_
        .Parameters.AddWithValue("@" & RowID, RowID_)
      End With
      ' The value goes through GetNumericValue with -1 as the fallback and is then converted to
      ' Long, so a NULL column and a missing row both come back as -1.
      Get_GN_Person_GN_Fix_PersonType_ID_Customer = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Sql.ExecuteScalar, -1))
    Catch ex As SqlException
      With PublicVariables.Err_
        .ErrDesc = ex.Message
        .ErrNumber = Err.Number & "/" & ex.ErrorCode
        .ErrRutine = ClassFullName_ & "Get_GN_Person_GN_Fix_PersonType_ID_Customer"
      End With
    Catch ex As Exception
      With PublicVariables.Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Get_GN_Person_GN_Fix_PersonType_ID_Customer"
      End With
    Finally
      Sql = Nothing
      If SqlConnection_.State = ConnectionState.Open Then SqlConnection_.Close()
    End Try
  End Function

  ''' <summary>
  ''' Reads the marketer column of one header. A NULL marketer, stored when -1 was passed to Insert_
  ''' or Update_, comes back as -1 here, as do a missing row and a failed query.
  ''' </summary>
  Public Function Get_GN_Person_GN_Fix_PersonType_ID_Marketer(ByVal RowID_ As Long) As Long
    Dim SqlConnection_ = New SqlConnection(PublicVariables.CnString)
    Dim Sql As New System.Data.SqlClient.SqlCommand
    Get_GN_Person_GN_Fix_PersonType_ID_Marketer = -1
    Try
      Dim SQl_ As String

      SQl_ = ""
      SQl_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
      SQl_ &= "SELECT " & GN_Person_GN_Fix_PersonType_ID_Marketer & " " & vbCrLf
      SQl_ &= "FROM " & TableName_ & " A" & vbCrLf
      SQl_ &= "WHERE (A." & RowID & " = @" & RowID & ")" & vbCrLf
      SQl_ &= vbCrLf

      SqlConnection_.Open()
      With Sql
        .Connection = SqlConnection_
        .CommandTimeout = 2000
        .CommandType = CommandType.Text
        .CommandText = SQl_
        .Parameters.AddWithValue("@" & RowID, RowID_)
      End With
      Get_GN_Person_GN_Fix_PersonType_ID_Marketer = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Sql.ExecuteScalar, -1))
    Catch ex As SqlException
      With PublicVariables.Err_
        .ErrDesc = ex.Message
        .ErrNumber = Err.Number & "/" & ex.ErrorCode
        .ErrRutine = ClassFullName_ & "Get_GN_Person_GN_Fix_PersonType_ID_Marketer"
      End With
    Catch ex As Exception
      With PublicVariables.Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Get_GN_Person_GN_Fix_PersonType_ID_Marketer"
      End With
    Finally
      Sql = Nothing
      If SqlConnection_.State = ConnectionState.Open Then SqlConnection_.Close()
    End Try
  End Function

  ''' <summary>
  ''' Reads the TR_RecPayH_ID link of one header. It returns -1 when no payment header is linked,
  ''' and also when the row is missing or the query fails.
  ''' </summary>
  Public Function Get_TR_RecPayH_ID(ByVal RowID_ As Long) As Long
    Dim SqlConnection_ = New SqlConnection(PublicVariables.CnString)
    Dim Sql As New System.Data.SqlClient.SqlCommand
    Get_TR_RecPayH_ID = -1
    Try
      Dim SQl_ As String

      SQl_ = ""
      SQl_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
      SQl_ &= "SELECT " & TR_RecPayH_ID & " " & vbCrLf
      SQl_ &= "FROM " & TableName_ & " A" & vbCrLf
      SQl_ &= "WHERE (A." & RowID & " = @" & RowID & ")" & vbCrLf
      SQl_ &= vbCrLf

      SqlConnection_.Open()
      With Sql
        .Connection = SqlConnection_
        .CommandTimeout = 2000
        .CommandType = CommandType.Text
        .CommandText = SQl_
        .Parameters.AddWithValue("@" & RowID, RowID_)
      End With
      Get_TR_RecPayH_ID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Sql.ExecuteScalar, -1))
    Catch ex As SqlException
      With PublicVariables.Err_
        .ErrDesc = ex.Message
        .ErrNumber = Err.Number & "/" & ex.ErrorCode
        .ErrRutine = ClassFullName_ & "Get_TR_RecPayH_ID"
      End With
    Catch ex As Exception
      With PublicVariables.Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Get_TR_RecPayH_ID"
      End With
    Finally
      Sql = Nothing
      If SqlConnection_.State = ConnectionState.Open Then SqlConnection_.Close()
    End Try
  End Function

  ''' <summary>
  ''' Reads the sale center column of one header. The -1 fallback covers a NULL column, a missing
  ''' row and a failed query alike.
  ''' </summary>
  Public Function Get_SL_SaleCenter_ID(ByVal RowID_ As Long) As Long
    Dim SqlConnection_ = New SqlConnection(PublicVariables.CnString)
    Dim Sql As New System.Data.SqlClient.SqlCommand
    Get_SL_SaleCenter_ID = -1
    Try
      Dim SQl_ As String

      SQl_ = ""
      SQl_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
      SQl_ &= "SELECT " & SL_SaleCenter_ID & " " & vbCrLf
      SQl_ &= "FROM " & TableName_ & " A" & vbCrLf
      SQl_ &= "WHERE (A." & RowID & " = @" & RowID & ")" & vbCrLf
      SQl_ &= vbCrLf

      SqlConnection_.Open()
      With Sql
        .Connection = SqlConnection_
        .CommandTimeout = 2000
        .CommandType = CommandType.Text
        .CommandText = SQl_
        .Parameters.AddWithValue("@" & RowID, RowID_)
      End With
      Get_SL_SaleCenter_ID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Sql.ExecuteScalar, -1))
    Catch ex As SqlException
      With PublicVariables.Err_
        .ErrDesc = ex.Message
        .ErrNumber = Err.Number & "/" & ex.ErrorCode
        .ErrRutine = ClassFullName_ & "Get_SL_SaleCenter_ID"
      End With
    Catch ex As Exception
      With PublicVariables.Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Get_SL_SaleCenter_ID"
      End With
    Finally
      Sql = Nothing
      If SqlConnection_.State = ConnectionState.Open Then SqlConnection_.Close()
    End Try
  End Function

  ''' <summary>
  ''' Reads the delivery place column of one header. It returns -1 when the column is NULL, the row
  ''' is missing, or the query fails.
  ''' </summary>
  Public Function Get_SL_DeliveryPlace_ID(ByVal RowID_ As Long) As Long
    Dim SqlConnection_ = New SqlConnection(PublicVariables.CnString)
    Dim Sql As New System.Data.SqlClient.SqlCommand
    Get_SL_DeliveryPlace_ID = -1
    Try
      Dim SQl_ As String

      SQl_ = ""
      SQl_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
      SQl_ &= "SELECT " & SL_DeliveryPlace_ID & " " & vbCrLf
      SQl_ &= "FROM " & TableName_ & " A" & vbCrLf
      SQl_ &= "WHERE (A." & RowID & " = @" & RowID & ")" & vbCrLf
      SQl_ &= vbCrLf

      SqlConnection_.Open()
      With Sql
        .Connection = SqlConnection_
        .CommandTimeout = 2000
        .CommandType = CommandType.Text
        .CommandText = SQl_
        .Parameters.AddWithValue("@" & RowID, RowID_)
      End With
      Get_SL_DeliveryPlace_ID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Sql.ExecuteScalar, -1))
    Catch ex As SqlException
      With PublicVariables.Err_
        .ErrDesc = ex.Message
        .ErrNumber = Err.Number & "/" & ex.ErrorCode
        .ErrRutine = ClassFullName_ & "Get_SL_DeliveryPlace_ID"
      End With
    Catch ex As Exception
      With PublicVariables.Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Get_SL_DeliveryPlace_ID"
      End With
    Finally
      Sql = Nothing
      If SqlConnection_.State = ConnectionState.Open Then SqlConnection_.Close()
    End Try
  End Function

  ''' <summary>
  ''' Reads the SL_BeforeInvoiceH_ID link of one header. It returns -1 when the link was cleared
  ''' through Update_SL_BeforeInvoiceH_ID, and also on a missing row or a failed query.
  ''' </summary>
  Public Function Get_SL_BeforeInvoiceH_ID(ByVal RowID_ As Long) As Long
    Dim SqlConnection_ = New SqlConnection(PublicVariables.CnString)
    Dim Sql As New System.Data.SqlClient.SqlCommand
    Get_SL_BeforeInvoiceH_ID = -1
    Try
      Dim SQl_ As String

      SQl_ = ""
      SQl_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
      SQl_ &= "SELECT " & SL_BeforeInvoiceH_ID & " " & vbCrLf
      SQl_ &= "FROM " & TableName_ & " A" & vbCrLf
      SQl_ &= "WHERE (A." & RowID & " = @" & RowID & ")" & vbCrLf
      SQl_ &= vbCrLf

      SqlConnection_.Open()
      With Sql
        .Connection = SqlConnection_
        .CommandTimeout = 2000
        .CommandType = CommandType.Text
        .CommandText = SQl_
        .Parameters.AddWithValue("@" & RowID, RowID_)
      End With
      Get_SL_BeforeInvoiceH_ID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Sql.ExecuteScalar, -1))
    Catch ex As SqlException
      With PublicVariables.Err_
        .ErrDesc = ex.Message
        .ErrNumber = Err.Number & "/" & ex.ErrorCode
        .ErrRutine = ClassFullName_ & "Get_SL_BeforeInvoiceH_ID"
      End With
    Catch ex As Exception
      With PublicVariables.Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Get_SL_BeforeInvoiceH_ID"
      End With
    Finally
      Sql = Nothing
      If SqlConnection_.State = ConnectionState.Open Then SqlConnection_.Close()
    End Try
  End Function

  ''' <summary>
  ''' Returns the stored FDate text of one header. It returns an empty string when the row is
  ''' missing, the column is NULL, or the query fails, so callers cannot tell those cases apart by
  ''' the result alone.
  ''' </summary>
  Public Function Get_FDate(ByVal RowID_ As Long) As String
    Dim SqlConnection_ = New SqlConnection(PublicVariables.CnString)
    Dim Sql As New System.Data.SqlClient.SqlCommand
    Get_FDate = ""
    Try
      Dim SQl_ As String

      SQl_ = ""
      SQl_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
      SQl_ &= "SELECT " & FDate & " " & vbCrLf
      SQl_ &= "FROM " & TableName_ & " A" & vbCrLf
      SQl_ &= "WHERE (A." & RowID & " = @" & RowID & ")" & vbCrLf
      SQl_ &= vbCrLf

      SqlConnection_.Open()
      With Sql
        .Connection = SqlConnection_
        .CommandTimeout = 2000
        .CommandType = CommandType.Text
        .CommandText = SQl_
        .Parameters.AddWithValue("@" & RowID, RowID_)
      End With
      Get_FDate = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Sql.ExecuteScalar, "")
    Catch ex As SqlException
      With PublicVariables.Err_
        .ErrDesc = ex.Message
        .ErrNumber = Err.Number & "/" & ex.ErrorCode
        .ErrRutine = ClassFullName_ & "Get_FDate"
      End With
    Catch ex As Exception
      With PublicVariables.Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Get_FDate"
      End With
    Finally
      Sql = Nothing
      If SqlConnection_.State = ConnectionState.Open Then SqlConnection_.Close()
    End Try
  End Function

  ''' <summary>
  ''' Lists the current company's invoices that no SL_InvoiceReturnH row references yet, for one
  ''' customer and one sale center. Marketer and delivery place stay optional, with -1 meaning no
  ''' filter. The date and number range and Where_ work as in Select_All.
  ''' </summary>
  Public Function Select_For_SL_InvoiceReturnH(ByVal GN_Person_GN_Fix_PersonType_ID_Customer_ As Long, ByVal GN_Person_GN_Fix_PersonType_ID_Marketer_ As Long, ByVal SL_SaleCenter_ID_ As Long, ByVal SL_DeliveryPlace_ID_ As Long, ByVal FDate_1_ As String, ByVal FDate_2_ As String, ByVal DocNo_1_ As Long, ByVal DocNo_2_ As Long, ByVal SearchDocs_ As ERP_Common.Enums.SearchDocs, ByVal Where_ As String) As DataTable
    Dim Sql As New System.Data.SqlClient.SqlCommand
    Dim SqlConnection_ = New SqlConnection(PublicVariables.CnString)
    Dim Data_Adapter As New SqlDataAdapter
    Dim DS As New DataSet

    Try
      Dim SQl_, Qry As String

      SQl_ = ""
      SQl_ &= "SELECT A.*" & vbCrLf
      SQl_ &= ",PFPT_1.RowCode AS " & GN_Person_GN_Fix_PersonType_ID_Customer & "_C" & vbCrLf
      SQl_ &= ",P_1.RowName AS GN_Person_ID_Customer_N" & vbCrLf
      SQl_ &= ",PFPT_2.RowCode AS " & GN_Person_GN_Fix_PersonType_ID_Marketer & "_C" & vbCrLf
      SQl_ &= ",P_2.RowName AS GN_Person_ID_Marketer_N" & vbCrLf
      SQl_ &= ",SC.RowCode AS " & SL_SaleCenter_ID & "_C" & vbCrLf
      SQl_ &= ",SC.RowName AS " & SL_SaleCenter_ID & "_N" & vbCrLf
      SQl_ &= ",DP.RowName AS " & SL_DeliveryPlace_ID & "_N" & vbCrLf
      SQl_ &= ",RPH.DocNo AS RPH_DocNo" & vbCrLf
      SQl_ &= ",U1.RowName AS " & InsertedBy & "_N" & vbCrLf
      SQl_ &= ",U2.RowName AS " & UpdatedBy & "_N" & vbCrLf
      SQl_ &= "FROM " & TableName_ & " A " & vbCrLf
      SQl_ &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_1 ON A." & GN_Person_GN_Fix_PersonType_ID_Customer & " = PFPT_1.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN GN_Person P_1 ON PFPT_1.GN_Person_ID = P_1.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_2 ON A." & GN_Person_GN_Fix_PersonType_ID_Marketer & " = PFPT_2.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN GN_Person P_2 ON PFPT_2.GN_Person_ID = P_2.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN SL_SaleCenter SC ON A." & SL_SaleCenter_ID & " = SC.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN SL_DeliveryPlace DP ON A." & SL_DeliveryPlace_ID & " = DP.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN TR_RecPayH RPH ON A." & TR_RecPayH_ID & " = RPH.RowID" & vbCrLf
      ' Every SL_InvoiceReturnH row whose SL_InvoiceH_ID points at the invoice joins here. The IS
      ' NULL test below then keeps only invoices with no such row.
      SQl_ &= "LEFT JOIN SL_InvoiceReturnH IRH ON A.RowID = IRH.SL_InvoiceH_ID" & vbCrLf
      SQl_ &= "LEFT JOIN SC_UserInfo U1 ON A." & InsertedBy & " = U1.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN SC_UserInfo U2 ON A." & UpdatedBy & " = U2.RowID" & vbCrLf
      SQl_ &= "WHERE (A." & GN_Company_ID & " = @" & GN_Company_ID & ")" & vbCrLf
      SQl_ &= "AND (IRH.RowID IS NULL)" & vbCrLf
      ' Unlike Select_All, the customer filter has no -1 escape. Passing -1 matches only headers
      ' whose customer column holds -1 and does not remove the filter.
      SQl_ &= "AND (A." & GN_Person_GN_Fix_PersonType_ID_Customer & " = @" & GN_Person_GN_Fix_PersonType_ID_Customer & ")" & vbCrLf
      If GN_Person_GN_Fix_PersonType_ID_Marketer_ <> -1 Then SQl_ &= "AND (A." & GN_Person_GN_Fix_PersonType_ID_Marketer & " = @" & GN_Person_GN_Fix_PersonType_ID_Marketer & ")" & vbCrLf
      ' The sale center filter is also mandatory here. A header with a NULL sale center never
      ' satisfies the equality, so it is never listed.
      SQl_ &= "AND (A." & SL_SaleCenter_ID & " = @" & SL_SaleCenter_ID & ")" & vbCrLf
      If SL_DeliveryPlace_ID_ <> -1 Then SQl_ &= "AND (A." & SL_DeliveryPlace_ID & " = @" & SL_DeliveryPlace_ID & ")" & vbCrLf
      Select Case SearchDocs_
        Case ERP_Common.Enums.SearchDocs.All
        Case ERP_Common.Enums.SearchDocs.SearchByFDate
          SQl_ &= "AND (A." & FDate & " BETWEEN @" & FDate & "_1 AND @" & FDate & "_2 )" & vbCrLf
        Case ERP_Common.Enums.SearchDocs.SearchByDocNo
          SQl_ &= "AND (A." & DocNo & " BETWEEN @" & DocNo & "_1 AND @" & DocNo & "_2 )" & vbCrLf
      End Select
      SQl_ &= vbCrLf

      Qry = ""
      Qry &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
      Qry &= "SELECT * FROM " & vbCrLf
      Qry &= "(" & SQl_ & ")Q" & vbCrLf
      Qry &= "WHERE (1=1) " & vbCrLf
      Qry &= Where_ & vbCrLf
      Qry &= vbCrLf

      SqlConnection_.Open()
      With Sql
        .Connection = SqlConnection_
        .CommandTimeout = 2000
        .CommandType = CommandType.Text
        .CommandText = Qry
        .Parameters.AddWithValue("@" & GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
        .Parameters.AddWithValue("@" & GN_Person_GN_Fix_PersonType_ID_Customer, GN_Person_GN_Fix_PersonType_ID_Customer_)
        .Parameters.AddWithValue("@" & GN_Person_GN_Fix_PersonType_ID_Marketer, GN_Person_GN_Fix_PersonType_ID_Marketer_)
        .Parameters.AddWithValue("@" & SL_SaleCenter_ID, SL_SaleCenter_ID_)
        .Parameters.AddWithValue("@" & SL_DeliveryPlace_ID, SL_DeliveryPlace_ID_)
        .Parameters.AddWithValue("@" & FDate & "_1", FDate_1_)
        .Parameters.AddWithValue("@" & FDate & "_2", FDate_2_)
        .Parameters.AddWithValue("@" & DocNo & "_1", DocNo_1_)
        .Parameters.AddWithValue("@" & DocNo & "_2", DocNo_2_)
      End With

      Data_Adapter.SelectCommand = Sql
      Data_Adapter.Fill(DS)
    Catch ex As SqlException
      With PublicVariables.Err_
        .ErrDesc = ex.Message
        .ErrNumber = Err.Number & "/" & ex.ErrorCode
        ' Both catch blocks record the routine as "Select_All" followed by the class prefix, so
        ' the stored text does not name this method.
        .ErrRutine = ClassFullName_ & "Select_All"
      End With
      Throw
    Catch ex As Exception
      With PublicVariables.Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Select_All"
      End With
      Throw
    Finally
      Sql.Dispose()
      Data_Adapter.Dispose()
      If SqlConnection_.State = ConnectionState.Open Then SqlConnection_.Close()
    End Try
    Return DS.Tables(0)
  End Function

  ''' <summary>
  ''' Lists the current company's invoices that have no matching accounting detail row under the
  ''' join constants, filtered further only by Where_. No customer, date or number arguments apply
  ''' here.
  ''' </summary>
  Public Function Select_For_AutoDoc(ByVal Where_ As String) As DataTable
    Dim Sql As New System.Data.SqlClient.SqlCommand
    Dim SqlConnection_ = New SqlConnection(PublicVariables.CnString)
    Dim Data_Adapter As New SqlDataAdapter
    Dim DS As New DataSet

    Try
      Dim SQl_, Qry As String

      SQl_ = ""
      SQl_ &= "SELECT A.*" & vbCrLf
      SQl_ &= ",PFPT_1.RowCode AS " & GN_Person_GN_Fix_PersonType_ID_Customer & "_C" & vbCrLf
      SQl_ &= ",P_1.RowName AS GN_Person_ID_Customer_N" & vbCrLf
      SQl_ &= ",PFPT_2.RowCode AS " & GN_Person_GN_Fix_PersonType_ID_Marketer & "_C" & vbCrLf
      SQl_ &= ",P_2.RowName AS GN_Person_ID_Marketer_N" & vbCrLf
      SQl_ &= ",SC.RowCode AS " & SL_SaleCenter_ID & "_C" & vbCrLf
      SQl_ &= ",SC.RowName AS " & SL_SaleCenter_ID & "_N" & vbCrLf
      SQl_ &= ",DP.RowName AS " & SL_DeliveryPlace_ID & "_N" & vbCrLf
      SQl_ &= ",RPH.DocNo AS RPH_DocNo" & vbCrLf
      SQl_ &= vbCrLf
      SQl_ &= ",DD.AC_DocH_ID " & vbCrLf
      SQl_ &= ",DH.DocNo AS DocH_DocNo" & vbCrLf
      SQl_ &= ",FY.RowName AS AC_FinancialYear_ID_N" & vbCrLf
      SQl_ &= ",DH.AC_FinancialYear_ID" & vbCrLf
      SQl_ &= ",U1.RowName AS " & InsertedBy & "_N" & vbCrLf
      SQl_ &= ",U2.RowName AS " & UpdatedBy & "_N" & vbCrLf
      SQl_ &= "FROM " & TableName_ & " A " & vbCrLf
      SQl_ &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_1 ON A." & GN_Person_GN_Fix_PersonType_ID_Customer & " = PFPT_1.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN GN_Person P_1 ON PFPT_1.GN_Person_ID = P_1.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_2 ON A." & GN_Person_GN_Fix_PersonType_ID_Marketer & " = PFPT_2.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN GN_Person P_2 ON PFPT_2.GN_Person_ID = P_2.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN SL_SaleCenter SC ON A." & SL_SaleCenter_ID & " = SC.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN SL_DeliveryPlace DP ON A." & SL_DeliveryPlace_ID & " = DP.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN TR_RecPayH RPH ON A." & TR_RecPayH_ID & " = RPH.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN SC_UserInfo U1 ON A." & InsertedBy & " = U1.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN SC_UserInfo U2 ON A." & UpdatedBy & " = U2.RowID" & vbCrLf
      ' The accounting joins are kept so that the result has the same columns as Select_All,
      ' including AC_DocH_ID, DocH_DocNo and the fiscal-year columns.
      SQl_ &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 32 AND DD.AutoDoc_Recognition = 1" & vbCrLf
      SQl_ &= "LEFT JOIN AC_DocH DH ON DD.AC_DocH_ID = DH.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN AC_FinancialYear FY ON DH.AC_FinancialYear_ID = FY.RowID" & vbCrLf
      ' Keeping only rows where DD.RowID is NULL means that DD.AC_DocH_ID, DocH_DocNo and both
      ' fiscal-year columns are NULL in every row this method returns.
      SQl_ &= "WHERE (DD.RowID IS NULL)" & vbCrLf
      SQl_ &= "AND (A." & GN_Company_ID & " = @" & GN_Company_ID & ")" & vbCrLf
      SQl_ &= vbCrLf

      Qry = ""
      Qry &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
      Qry &= "SELECT * FROM " & vbCrLf
      Qry &= "(" & SQl_ & ")Q" & vbCrLf
      Qry &= "WHERE (1=1) " & vbCrLf
      Qry &= Where_ & vbCrLf
      Qry &= vbCrLf

      SqlConnection_.Open()
      With Sql
        .Connection = SqlConnection_
        .CommandTimeout = 2000
        .CommandType = CommandType.Text
        .CommandText = Qry
        .Parameters.AddWithValue("@" & GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
      End With

      Data_Adapter.SelectCommand = Sql
      Data_Adapter.Fill(DS)
    Catch ex As SqlException
      With PublicVariables.Err_
        .ErrDesc = ex.Message
        .ErrNumber = Err.Number & "/" & ex.ErrorCode
        .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
      End With
      Throw
    Catch ex As Exception
      With PublicVariables.Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
      End With
      Throw
    Finally
      Sql.Dispose()
      Data_Adapter.Dispose()
      If SqlConnection_.State = ConnectionState.Open Then SqlConnection_.Close()
    End Try
    Return DS.Tables(0)
  End Function

  ''' <summary>
  ''' Decides whether an invoice may be edited and leaves the reason in Err_.ErrDesc when it may
  ''' not. The row must exist. If an accounting document is linked, that document must not be locked
  ''' and must belong to the current financial year. With no linked document, existence alone is
  ''' enough.
  ''' </summary>
  Public Function CanEdit(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
    Dim _
    Select_By_RowID_ As System.Data.DataTable,
    AC_DocD_ As ERP_DatabaseLayer.Accounting.AC_DocD,
    AC_DocH_ As ERP_DatabaseLayer.Accounting.AC_DocH,
    AC_DocH_ID_ As Long,
    AC_DocH_T As System.Data.DataTable,
    AC_FinancialYear_ID_ As Long

    CanEdit = False
    ' The error state is cleared first, so after a False result ErrDesc holds only the reason from
    ' this check.
    PublicVariables.Err_.ClearErr()

    ' Select_By_RowID rethrows database errors, so a failed read propagates out of CanEdit as an
    ' exception instead of a False result.
    Select_By_RowID_ = Select_By_RowID(RowID_)
    If Select_By_RowID_.Rows.Count <= 0 Then
      PublicVariables.Err_.ErrDesc = "رکورد انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد"
      GoTo ExitProcess
    End If

    AC_DocD_ = New ERP_DatabaseLayer.Accounting.AC_DocD
    AC_DocH_ = New ERP_DatabaseLayer.Accounting.AC_DocH
    ' Both accounting objects are built without a transaction. A result of -1 means that no
    ' accounting document is linked, which skips the lock and fiscal-year checks.
    AC_DocH_ID_ = AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.SL_InvoiceH, RowID_)
    If AC_DocH_ID_ <> -1 Then
      AC_DocH_T = AC_DocH_.Select_By_RowID(AC_DocH_ID_)
      AC_FinancialYear_ID_ = -1
      If AC_DocH_T.Rows.Count > 0 Then
        ' The fiscal year stays -1 when the accounting header row is not found. The year check
        ' below then fails unless the current financial year's RowID is itself -1.
        AC_FinancialYear_ID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(AC_DocH_T.Rows(0).Item("AC_FinancialYear_ID"), -1))
      End If
      ' A lock on the accounting document blocks editing, regardless of its fiscal year.
      If ERP_DatabaseLayer.General.Functions.IsLocked(ERP_Common.Enums.GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID_, False) Then
        PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
        GoTo ExitProcess
      End If
      ' The document's year must equal PublicVariables.CurrentFinancialYearInfo_.RowID exactly; a
      ' document from any other year is rejected.
      If AC_FinancialYear_ID_ <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
        PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان ویرایش وجود ندارد"
        GoTo ExitProcess
      End If
    End If

    CanEdit = True
' Every failing branch jumps here with CanEdit still False. The message box from MsgErr appears
' only when the caller passed IsShowErrMsg_ as True.
ExitProcess:
    If CanEdit = False And IsShowErrMsg_ = True Then PublicVariables.Err_.MsgErr()
  End Function

  ''' <summary>
  ''' Applies the CanEdit rules for deletion, with one extra check in between. The invoice must have
  ''' no warehouse output document. That check runs before the accounting checks, so an invoice that
  ''' fails both reports the warehouse reason.
  ''' </summary>
  Public Function CanDelete(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
    Dim _
    Select_By_RowID_ As System.Data.DataTable,
    AC_DocD_ As ERP_DatabaseLayer.Accounting.AC_DocD,
    AC_DocH_ As ERP_DatabaseLayer.Accounting.AC_DocH,
    WH_OutputDocH_ As ERP_DatabaseLayer.Warehouse.WH_OutputDocH,
    AC_DocH_ID_ As Long,
    AC_DocH_T As System.Data.DataTable,
    AC_FinancialYear_ID_ As Long,
    WH_OutputDocH_ID_ As Long

    CanDelete = False
    PublicVariables.Err_.ClearErr()

    Select_By_RowID_ = Select_By_RowID(RowID_)
    If Select_By_RowID_.Rows.Count <= 0 Then
      PublicVariables.Err_.ErrDesc = "رکورد انتخاب شده در پایگاه داده یافت نشد، امکان حذف وجود ندارد"
      GoTo ExitProcess
    End If

    WH_OutputDocH_ = New ERP_DatabaseLayer.Warehouse.WH_OutputDocH
    ' The first argument, 13, is the same constant that Select_For_WH_OutputDocH uses for
    ' WH_Fix_OutputDocHType_ID. An invoice listed there as having no output document therefore
    ' passes this check, and the reverse also holds.
    WH_OutputDocH_ID_ = WH_OutputDocH_.Get_RowID(13, RowID_, False)
    If WH_OutputDocH_ID_ <> -1 Then
      PublicVariables.Err_.ErrDesc = "برای این فاکتور حواله انبار ثبت شده است، امکان حذف وجود ندارد"
      GoTo ExitProcess
    End If

    AC_DocD_ = New ERP_DatabaseLayer.Accounting.AC_DocD
    AC_DocH_ = New ERP_DatabaseLayer.Accounting.AC_DocH
    AC_DocH_ID_ = AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.SL_InvoiceH, RowID_)
    ' From here on the steps match CanEdit: a lock on the accounting document and a fiscal-year
    ' mismatch each block the deletion.
    If AC_DocH_ID_ <> -1 Then
      AC_DocH_T = AC_DocH_.Select_By_RowID(AC_DocH_ID_)
      AC_FinancialYear_ID_ = -1
      If AC_DocH_T.Rows.Count > 0 Then
        AC_FinancialYear_ID_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(AC_DocH_T.Rows(0).Item("AC_FinancialYear_ID"), -1))
      End If
      If ERP_DatabaseLayer.General.Functions.IsLocked(ERP_Common.Enums.GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID_, False) Then
        PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
        GoTo ExitProcess
      End If
      If AC_FinancialYear_ID_ <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
        PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
        GoTo ExitProcess
      End If
    End If

    CanDelete = True
' As in CanEdit, the message box appears only for a failed check when IsShowErrMsg_ is True.
' Otherwise the reason is left in Err_ for the caller.
ExitProcess:
    If CanDelete = False And IsShowErrMsg_ = True Then PublicVariables.Err_.MsgErr()
  End Function

  ''' <summary>
  ''' Lists the current company's invoices that have no WH_OutputDocH row with the output type
  ''' written in the join. All four ID filters are optional, with -1 meaning none. The range and
  ''' Where_ behave as in Select_All.
  ''' </summary>
  Public Function Select_For_WH_OutputDocH(ByVal GN_Person_GN_Fix_PersonType_ID_Customer_ As Long, ByVal GN_Person_GN_Fix_PersonType_ID_Marketer_ As Long, ByVal SL_SaleCenter_ID_ As Long, ByVal SL_DeliveryPlace_ID_ As Long, ByVal FDate_1_ As String, ByVal FDate_2_ As String, ByVal DocNo_1_ As Long, ByVal DocNo_2_ As Long, ByVal SearchDocs_ As ERP_Common.Enums.SearchDocs, ByVal Where_ As String) As DataTable
    Dim Sql As New System.Data.SqlClient.SqlCommand
    Dim SqlConnection_ = New SqlConnection(PublicVariables.CnString)
    Dim Data_Adapter As New SqlDataAdapter
    Dim DS As New DataSet

    Try
      Dim SQl_, Qry As String

      SQl_ = ""
      SQl_ &= "SELECT A.*" & vbCrLf
      SQl_ &= ",PFPT_1.RowCode AS " & GN_Person_GN_Fix_PersonType_ID_Customer & "_C" & vbCrLf
      SQl_ &= ",P_1.RowName AS GN_Person_ID_Customer_N" & vbCrLf
      SQl_ &= ",PFPT_2.RowCode AS " & GN_Person_GN_Fix_PersonType_ID_Marketer & "_C" & vbCrLf
      SQl_ &= ",P_2.RowName AS GN_Person_ID_Marketer_N" & vbCrLf
      SQl_ &= ",SC.RowCode AS " & SL_SaleCenter_ID & "_C" & vbCrLf
      SQl_ &= ",SC.RowName AS " & SL_SaleCenter_ID & "_N" & vbCrLf
      SQl_ &= ",DP.RowName AS " & SL_DeliveryPlace_ID & "_N" & vbCrLf
      SQl_ &= ",RPH.DocNo AS RPH_DocNo" & vbCrLf
      SQl_ &= ",U1.RowName AS " & InsertedBy & "_N" & vbCrLf
      SQl_ &= ",U2.RowName AS " & UpdatedBy & "_N" & vbCrLf
      SQl_ &= "FROM " & TableName_ & " A " & vbCrLf
      SQl_ &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_1 ON A." & GN_Person_GN_Fix_PersonType_ID_Customer & " = PFPT_1.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN GN_Person P_1 ON PFPT_1.GN_Person_ID = P_1.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_2 ON A." & GN_Person_GN_Fix_PersonType_ID_Marketer & " = PFPT_2.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN GN_Person P_2 ON PFPT_2.GN_Person_ID = P_2.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN SL_SaleCenter SC ON A." & SL_SaleCenter_ID & " = SC.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN SL_DeliveryPlace DP ON A." & SL_DeliveryPlace_ID & " = DP.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN TR_RecPayH RPH ON A." & TR_RecPayH_ID & " = RPH.RowID" & vbCrLf
      ' An output document counts only when its AutoDocID equals the invoice RowID and its type
      ' equals the constant here. Output documents of other types do not exclude the invoice.
      SQl_ &= "LEFT JOIN WH_OutputDocH WODH ON A.RowID = WODH.AutoDocID AND WODH.WH_Fix_OutputDocHType_ID = 13" & vbCrLf
      SQl_ &= "LEFT JOIN SC_UserInfo U1 ON A." & InsertedBy & " = U1.RowID" & vbCrLf
      SQl_ &= "LEFT JOIN SC_UserInfo U2 ON A." & UpdatedBy & " = U2.RowID" & vbCrLf
      SQl_ &= "WHERE (A." & GN_Company_ID & " = @" & GN_Company_ID & ")" & vbCrLf
      ' This IS NULL test turns the LEFT JOIN into an exclusion, so only invoices without a
      ' matching output document are returned.
      SQl_ &= "AND (WODH.RowID IS NULL)" & vbCrLf
      If GN_Person_GN_Fix_PersonType_ID_Customer_ <> -1 Then SQl_ &= "AND (A." & GN_Person_GN_Fix_PersonType_ID_Customer & " = @" & GN_Person_GN_Fix_PersonType_ID_Customer & ")" & vbCrLf
      If GN_Person_GN_Fix_PersonType_ID_Marketer_ <> -1 Then SQl_ &= "AND (A." & GN_Person_GN_Fix_PersonType_ID_Marketer & " = @" & GN_Person_GN_Fix_PersonType_ID_Marketer & ")" & vbCrLf
      If SL_SaleCenter_ID_ <> -1 Then SQl_ &= "AND (A." & SL_SaleCenter_ID & " = @" & SL_SaleCenter_ID & ")" & vbCrLf
      If SL_DeliveryPlace_ID_ <> -1 Then SQl_ &= "AND (A." & SL_DeliveryPlace_ID & " = @" & SL_DeliveryPlace_ID & ")" & vbCrLf
      Select Case SearchDocs_
        Case ERP_Common.Enums.SearchDocs.All
        Case ERP_Common.Enums.SearchDocs.SearchByFDate
          SQl_ &= "AND (A." & FDate & " BETWEEN @" & FDate & "_1 AND @" & FDate & "_2 )" & vbCrLf
        Case ERP_Common.Enums.SearchDocs.SearchByDocNo
          SQl_ &= "AND (A." & DocNo & " BETWEEN @" & DocNo & "_1 AND @" & DocNo & "_2 )" & vbCrLf
      End Select
      SQl_ &= vbCrLf

      Qry = ""
      Qry &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
      Qry &= "SELECT * FROM " & vbCrLf
      Qry &= "(" & SQl_ & ")Q" & vbCrLf
      Qry &= "WHERE (1=1) " & vbCrLf
      Qry &= Where_ & vbCrLf
      Qry &= vbCrLf

      SqlConnection_.Open()
      With Sql
        .Connection = SqlConnection_
        .CommandTimeout = 2000
        .CommandType = CommandType.Text
        .CommandText = Qry
        .Parameters.AddWithValue("@" & GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
        .Parameters.AddWithValue("@" & GN_Person_GN_Fix_PersonType_ID_Customer, GN_Person_GN_Fix_PersonType_ID_Customer_)
        .Parameters.AddWithValue("@" & GN_Person_GN_Fix_PersonType_ID_Marketer, GN_Person_GN_Fix_PersonType_ID_Marketer_)
        .Parameters.AddWithValue("@" & SL_SaleCenter_ID, SL_SaleCenter_ID_)
        .Parameters.AddWithValue("@" & SL_DeliveryPlace_ID, SL_DeliveryPlace_ID_)
        .Parameters.AddWithValue("@" & FDate & "_1", FDate_1_)
        .Parameters.AddWithValue("@" & FDate & "_2", FDate_2_)
        .Parameters.AddWithValue("@" & DocNo & "_1", DocNo_1_)
        .Parameters.AddWithValue("@" & DocNo & "_2", DocNo_2_)
      End With

      Data_Adapter.SelectCommand = Sql
      Data_Adapter.Fill(DS)
    Catch ex As SqlException
      With PublicVariables.Err_
        .ErrDesc = ex.Message
        .ErrNumber = Err.Number & "/" & ex.ErrorCode
        .ErrRutine = ClassFullName_ & "Select_All"
      End With
      Throw
    Catch ex As Exception
      With PublicVariables.Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number
        .ErrRutine = ClassFullName_ & "Select_All"
      End With
      Throw
    Finally
      Sql.Dispose()
      Data_Adapter.Dispose()
      If SqlConnection_.State = ConnectionState.Open Then SqlConnection_.Close()
    End Try
    Return DS.Tables(0)
  End Function

#End Region
End Class
End Namespace
