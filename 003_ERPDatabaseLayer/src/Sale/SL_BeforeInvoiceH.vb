' Reads and writes the SL_BeforeInvoiceH header table through SqlCommand objects that SQL_Builder
' assembles from matching arrays of column names and values. Insert_, the Update_ variants and
' Delete_ run on the Connection and Transaction that the caller supplies, so they take part in the
' caller's unit of work. The select and lookup methods each open their own short-lived connection
' from CnString and read at READ UNCOMMITTED. Update_Discount and Update_Tax then call
' SL_BeforeInvoiceD to refresh the header's summary values, and Delete_ clears appendix and detail
' rows before it removes the header. Every method writes failures into the shared
' PublicVariables.Err_; the select methods also rethrow, while the others return False or their
' starting value.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.WelmeviaSQL
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_Common.PublicMethods
Imports ERP_Common.Enums

Namespace Sale

  ''' <summary>
  ''' One instance serves one caller's unit of work: the write methods depend on the Transaction and
  ''' Connection set on it, while the read methods ignore both.
  ''' </summary>
  Public Class SL_BeforeInvoiceH

#Region " Table "

    ''' <summary>
    ''' Prefix for Err_.ErrRutine, so a recorded error names this class followed by the failing
    ''' method, e.g. "ERP_DatabaseLayer.Sale.SL_BeforeInvoiceH.Insert_".
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Sale.SL_BeforeInvoiceH."
    ''' <summary>
    ''' Table name given to every SQL_Builder call in this class; the hand-written queries below
    ''' spell out "SL_BeforeInvoiceH" literally instead, so a rename must change both places.
    ''' </summary>
    Public Const TableName_ As String = "SL_BeforeInvoiceH"

    ''' <summary>
    ''' Column names used as the field lists for SQL_Builder; each entry in a strFields array must
    ''' line up by position with its entry in the matching Values array.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const GN_Person_GN_Fix_PersonType_ID_Customer As String = "GN_Person_GN_Fix_PersonType_ID_Customer"
    Public Const GN_Person_GN_Fix_PersonType_ID_Marketer As String = "GN_Person_GN_Fix_PersonType_ID_Marketer"
    Public Const SL_SaleCenter_ID As String = "SL_SaleCenter_ID"
    Public Const SL_DeliveryPlace_ID As String = "SL_DeliveryPlace_ID"
    Public Const SL_Fix_PercentOrPrice_ID_Discount As String = "SL_Fix_PercentOrPrice_ID_Discount"
    Public Const SL_Fix_PercentOrPrice_ID_Tax As String = "SL_Fix_PercentOrPrice_ID_Tax"
    Public Const DocNo As String = "DocNo"
    Public Const FDate As String = "FDate"
    Public Const Conditions As String = "Conditions"
    Public Const DiscountPercent As String = "DiscountPercent"
    Public Const DiscountTot As String = "DiscountTot"
    Public Const TaxPercent As String = "TaxPercent"
    Public Const TaxTot As String = "TaxTot"
    Public Const ExpirationDays As String = "ExpirationDays"
    Public Const ExpirationDate As String = "ExpirationDate"
    Public Const CountDetail As String = "CountDetail"
    Public Const SumItemTot As String = "SumItemTot"
    Public Const SumDiscountItemTot As String = "SumDiscountItemTot"
    Public Const SumTaxItemTot As String = "SumTaxItemTot"
    Public Const SumInvoiceIncreaseTot As String = "SumInvoiceIncreaseTot"
    Public Const SumInvoiceDecreaseTot As String = "SumInvoiceDecreaseTot"
    Public Const PayableTot As String = "PayableTot"

    ''' <summary>
    ''' Audit and concurrency columns: Insert_ fills InsertedBy, FDateInsert and FTimeInsert, and
    ''' the update methods fill the Updated/UpdateServerDateTime/RowUpdateVersion set.
    ''' </summary>
    Public Const RowDesc As String = "RowDesc"
    Public Const InsertedBy As String = "InsertedBy"
    Public Const UpdatedBy As String = "UpdatedBy"
    Public Const FDateInsert As String = "FDateInsert"
    Public Const FDateUpdate As String = "FDateUpdate"
    Public Const FTimeInsert As String = "FTimeInsert"
    Public Const FTimeUpdate As String = "FTimeUpdate"
    Public Const InsertServerDateTime As String = "InsertServerDateTime"
    Public Const UpdateServerDateTime As String = "UpdateServerDateTime"
    Public Const RowUpdateVersion As String = "RowUpdateVersion"
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

#End Region 'End Table

#Region "Properties"

    ''' <summary>
    ''' Transaction that Insert_, Update_, Update_Discount, Update_Tax and Delete_ attach to their
    ''' commands and pass on to the SL_BeforeInvoiceD and GN_Appendix helpers they create.
    ''' </summary>
    Private Transaction_ As System.Data.SqlClient.SqlTransaction
    Public Property Transaction() As System.Data.SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As System.Data.SqlClient.SqlTransaction)
            Transaction_ = value
        End Set
    End Property

    ''' <summary>
    ''' Open connection that pairs with Transaction_; the read methods never use it and build their
    ''' own connection from CnString.
    ''' </summary>
    Private Connection_ As System.Data.SqlClient.SqlConnection
    Public Property Connection() As System.Data.SqlClient.SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As System.Data.SqlClient.SqlConnection)
            Connection_ = value
        End Set
    End Property

#End Region 'End Properties

#Region "New"

    ''' <summary>
    ''' Use this constructor before any write; the transaction must belong to the connection, or
    ''' ADO.NET rejects the command when it executes.
    ''' </summary>
    Sub New(ByVal _Transaction As System.Data.SqlClient.SqlTransaction, _
            ByVal _Connection As System.Data.SqlClient.SqlConnection)

      Me.Transaction_ = _Transaction
      Me.Connection_ = _Connection

    End Sub

    ''' <summary>
    ''' Leaves Transaction_ and Connection_ as Nothing, which is enough for the read methods; a
    ''' write run on such an instance fails when it executes, is caught, and returns False.
    ''' </summary>
    Sub New()

    End Sub

#End Region 'End New

#Region "Insert"

    ''' <summary>
    ''' Adds one header row and returns True, or returns the default False after it records the
    ''' exception in Err_. Company, user, insert date and time are filled in here instead of being
    ''' taken from parameters, and every total starts at zero.
    ''' </summary>
    Public Function Insert_(ByVal GN_Person_GN_Fix_PersonType_ID_Customer_ As Int64, _
                            ByVal GN_Person_GN_Fix_PersonType_ID_Marketer_ As Object, _
                            ByVal SL_SaleCenter_ID_ As Object, _
                            ByVal SL_DeliveryPlace_ID_ As Object, _
                            ByVal ExpirationDays_ As Int32, ByVal ExpirationDate_ As String, _
                            ByVal DocNo_ As Int64, ByVal FDate_ As String, _
                            ByVal Conditions_ As String, ByVal RowDesc_ As String, _
                            ByVal UniqueIdentifierValue_ As String) As Boolean

      ' Created before Try so that Finally can dispose it on every path, even when building the
      ' command fails.
      Dim cmdInsert As New SqlCommand()
      Try
        ' -1 is the caller's "none" value for the optional references; it becomes DBNull so the
        ' column is stored as NULL. For example, a marketer of -1 is saved as NULL, while 42 is
        ' saved as 42.
        If GN_Person_GN_Fix_PersonType_ID_Marketer_ = -1 Then GN_Person_GN_Fix_PersonType_ID_Marketer_ = System.DBNull.Value
        If SL_SaleCenter_ID_ = -1 Then SL_SaleCenter_ID_ = System.DBNull.Value
        If SL_DeliveryPlace_ID_ = -1 Then SL_DeliveryPlace_ID_ = System.DBNull.Value
        '------------------------------
        Dim CmpRowID_ As Int32 = CurrentCompanyInfo_.RowID
        ' Company and user come from the session-wide CurrentCompanyInfo_ and CurrentUserInfo_, so
        ' every header is stamped with the logged-in company and user no matter who calls.
        Dim U_RowID_ As Int32 = CurrentUserInfo_.RowID
        ' The insert date is the string from FarsiDate.strFarsiDate and the time comes from
        ' Common.MyFormatTime, both produced on the client; InsertServerDateTime is not part of
        ' this insert.
        Dim FDateInsert_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
        Dim FTimeInsert_ As String = Common.MyFormatTime()
        '------------------------------
        Dim CountDetail_ As Int32 = 0
        ' These Decimals are never assigned, so they go in as 0; together with CountDetail_ = 0, a
        ' new header begins with all totals and percentages at zero until the detail and
        ' discount/tax methods change them.
        Dim SumItemTot_, SumInvoiceIncreaseTot_ As Decimal
        Dim SumDiscountItemTot_, SumTaxItemTot_ As Decimal
        Dim SumInvoiceDecreaseTot_ As Decimal
        Dim DiscountPercent_, TaxPercent_ As Decimal
        ' A fresh header has no discount or tax type; Update_Discount and Update_Tax set these
        ' later from the percent and amount they receive.
        Dim SL_Fix_PercentOrPrice_ID_Discount_ As Object = System.DBNull.Value
        Dim SL_Fix_PercentOrPrice_ID_Tax_ As Object = System.DBNull.Value
        Dim DiscountTot_, TaxTot_ As Decimal
        Dim PayableTot_ As Decimal
        '------------------------------
        Dim strFields() As String = {GN_Company_ID _
                                     , GN_Person_GN_Fix_PersonType_ID_Customer _
                                     , GN_Person_GN_Fix_PersonType_ID_Marketer _
                                     , SL_SaleCenter_ID _
                                     , SL_DeliveryPlace_ID _
                                     , SL_Fix_PercentOrPrice_ID_Discount _
                                     , SL_Fix_PercentOrPrice_ID_Tax _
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
                                     , UniqueIdentifierValue
                                   }
        ' Same order as strFields, one entry each. Inserting or moving a column in one array
        ' without doing the same in the other would write values into the wrong columns.
        Dim Values() As Object = {CmpRowID_ _
                                  , GN_Person_GN_Fix_PersonType_ID_Customer_ _
                                  , GN_Person_GN_Fix_PersonType_ID_Marketer_ _
                                  , SL_SaleCenter_ID_ _
                                  , SL_DeliveryPlace_ID_ _
                                  , SL_Fix_PercentOrPrice_ID_Discount_ _
                                  , SL_Fix_PercentOrPrice_ID_Tax_ _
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
                                  , U_RowID_ _
                                  , FDateInsert_ _
                                  , FTimeInsert_ _
                                  , UniqueIdentifierValue_
                                  }
        ' SQL_Builder produces the INSERT text from the table name and the two arrays; connection,
        ' transaction and timeout are set on the result afterwards.
        cmdInsert = SQL_Builder.Build_Insert_Command(TableName_, strFields, Values)
        With cmdInsert
          .Connection = Me.Connection_
          .Transaction = Me.Transaction_
          ' 300 seconds for writes inside the caller's transaction; the read methods use 2000.
          .CommandTimeout = 300
        End With
        ' The affected-row count is ignored; reaching the next line is taken as success.
        cmdInsert.ExecuteNonQuery()
        '------------------------------
        Return True
      Catch SqlExp As SqlClient.SqlException
        ' SQL Server failures record the message plus a combined "Err.Number/ErrorCode" text; the
        ' function then falls through and returns False.
        With PublicVariables.Err_
          .ErrDesc = SqlExp.Message
          .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
          .ErrRutine = ClassFullName_ & "Insert_"
        End With
      Catch Exp As Exception
        ' Any other exception is recorded from the VB Err object, and the function returns False
        ' as well.
        With PublicVariables.Err_
          .ErrDesc = Err.Description
          .ErrNumber = Err.Number
          .ErrRutine = ClassFullName_ & "Insert_"
        End With
      Finally
        ' Runs on success and on failure alike; the caller's connection and transaction remain
        ' open and stay the caller's to commit or roll back.
        cmdInsert.Dispose()
      End Try
    End Function

#End Region 'End Insert

#Region "Update"

    ''' <summary>
    ''' Rewrites the header's editable fields for RowID_, stamps the updating user and time, and
    ''' raises RowUpdateVersion by one. Company, totals, discount/tax fields and
    ''' UniqueIdentifierValue stay untouched. Returns True once the command runs, and False after it
    ''' records an exception.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Int64, _
                            ByVal GN_Person_GN_Fix_PersonType_ID_Customer_ As Int64, _
                            ByVal GN_Person_GN_Fix_PersonType_ID_Marketer_ As Object, _
                            ByVal SL_SaleCenter_ID_ As Object, _
                            ByVal SL_DeliveryPlace_ID_ As Object, _
                            ByVal ExpirationDays_ As Int32, ByVal ExpirationDate_ As String, _
                            ByVal DocNo_ As Int64, ByVal FDate_ As String, _
                            ByVal Conditions_ As String, ByVal RowDesc_ As String) As Boolean

      Dim cmdUpdate As New SqlCommand()
      Try
        ' The same -1 to DBNull mapping as Insert_, so an optional reference can be cleared by
        ' passing -1.
        If GN_Person_GN_Fix_PersonType_ID_Marketer_ = -1 Then GN_Person_GN_Fix_PersonType_ID_Marketer_ = System.DBNull.Value
        If SL_SaleCenter_ID_ = -1 Then SL_SaleCenter_ID_ = System.DBNull.Value
        If SL_DeliveryPlace_ID_ = -1 Then SL_DeliveryPlace_ID_ = System.DBNull.Value
        '-----------------------
        Dim U_RowID_ As Int32 = CurrentUserInfo_.RowID
        Dim FDateUpdate_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
        Dim FTimeUpdate_ As String = Common.MyFormatTime()
        ' These two values are SQL expression texts marked with the <<Sql_Keyword>> prefix and
        ' handed to Build_Update_Command next to ordinary values, so the server time and the
        ' version increment are taken from the database instead of from a client value.
        Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
        Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
        '-----------------------
        Dim strFields() As String = {GN_Person_GN_Fix_PersonType_ID_Customer _
                                     , GN_Person_GN_Fix_PersonType_ID_Marketer _
                                     , SL_SaleCenter_ID _
                                     , SL_DeliveryPlace_ID _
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
                                     , RowUpdateVersion
                                   }
        ' Parallel to strFields above; UpdatedBy is the current user's RowID.
        Dim Values() As Object = {GN_Person_GN_Fix_PersonType_ID_Customer_ _
                                  , GN_Person_GN_Fix_PersonType_ID_Marketer_ _
                                  , SL_SaleCenter_ID_ _
                                  , SL_DeliveryPlace_ID_ _
                                  , DocNo_ _
                                  , FDate_ _
                                  , Conditions_ _
                                  , ExpirationDays_ _
                                  , ExpirationDate_ _
                                  , RowDesc_ _
                                  , U_RowID_ _
                                  , FDateUpdate_ _
                                  , FTimeUpdate_ _
                                  , UpdateServerDateTime_ _
                                  , RowUpdateVersion_
                                  }
        ' The WHERE text names @RowID, and the value for it is added to the built command just
        ' below; only one header row can match.
        cmdUpdate = SQL_Builder.Build_Update_Command(TableName_, strFields, Values, "(RowID = @RowID)")
        With cmdUpdate
          .Connection = Me.Connection_
          .Transaction = Me.Transaction_
          .CommandTimeout = 300
          ' If no row has this RowID, nothing is updated and the method still returns True.
          .Parameters.AddWithValue("@RowID", RowID_)
        End With
        cmdUpdate.ExecuteNonQuery()

        Return True

      Catch SqlExp As SqlClient.SqlException
        With PublicVariables.Err_
          .ErrDesc = SqlExp.Message
          .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
          .ErrRutine = ClassFullName_ & "Update_"
        End With
      Catch Exp As Exception
        With PublicVariables.Err_
          .ErrDesc = Err.Description
          .ErrNumber = Err.Number
          .ErrRutine = ClassFullName_ & "Update_"
        End With
      Finally
        cmdUpdate.Dispose()
      End Try
    End Function
    '-----------------------------
    Public Function Update_Discount(ByVal RowID_ As Int64, ByVal DiscountPercent_ As Decimal, ByVal DiscountTot_ As Decimal) As Boolean

      ' Update_Discount stores a header-level discount and then has SL_BeforeInvoiceD refresh the
      ' header summaries within the same transaction. It returns True only when both steps
      ' succeed.
      Dim cmdUpdate As New SqlCommand()
      Try
        '-----------------------
        Dim SL_Fix_PercentOrPrice_ID_Discount_ As Object = System.DBNull.Value
        ' The discount type follows from the inputs. For example, (5, 1000) gives Percent because
        ' the percent wins; (0, 2000) gives Price; (0, 0) or a negative percent leaves DBNull.
        If DiscountPercent_ > 0 Then
          SL_Fix_PercentOrPrice_ID_Discount_ = Enums.SL_Fix_PercentOrPrice.Percent
        ElseIf DiscountPercent_ = 0 And DiscountTot_ > 0 Then
          SL_Fix_PercentOrPrice_ID_Discount_ = Enums.SL_Fix_PercentOrPrice.Price
        End If
        '-----------------------
        Dim U_RowID_ As Int32 = CurrentUserInfo_.RowID
        Dim FDateUpdate_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
        Dim FTimeUpdate_ As String = Common.MyFormatTime()
        ' Same server-side timestamp and version increment as Update_.
        Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
        Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
        '-----------------------
        Dim strFields() As String = {DiscountPercent _
                                     , DiscountTot _
                                     , SL_Fix_PercentOrPrice_ID_Discount _
                                     , UpdatedBy _
                                     , FDateUpdate _
                                     , FTimeUpdate _
                                     , UpdateServerDateTime _
                                     , RowUpdateVersion
                                   }
        Dim Values() As Object = {DiscountPercent_ _
                                  , DiscountTot_ _
                                  , SL_Fix_PercentOrPrice_ID_Discount_ _
                                  , U_RowID_ _
                                  , FDateUpdate_ _
                                  , FTimeUpdate_ _
                                  , UpdateServerDateTime_ _
                                  , RowUpdateVersion_
                                  }
        ' Updates only the discount columns and the audit columns of the row chosen by @RowID.
        cmdUpdate = SQL_Builder.Build_Update_Command(TableName_, strFields, Values, "(RowID = @RowID)")
        With cmdUpdate
          .Connection = Me.Connection_
          .Transaction = Me.Transaction_
          .CommandTimeout = 300
          .Parameters.AddWithValue("@RowID", RowID_)
        End With
        cmdUpdate.ExecuteNonQuery()
        ' The detail helper shares this instance's transaction and connection, so its summary
        ' refresh either commits or rolls back together with the discount change.
        Dim DB As New SL_BeforeInvoiceD(Transaction_, Connection_)
        ' If the refresh reports False, Exit Function returns the default False without writing
        ' anything to Err_ here; the discount row has already been updated inside the caller's
        ' transaction.
        If Not DB.Update_SummurizeInHeader(RowID_) Then Exit Function
        '--------------------
        Return True
      Catch SqlExp As SqlClient.SqlException
        With PublicVariables.Err_
          .ErrDesc = SqlExp.Message
          .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
          .ErrRutine = ClassFullName_ & "Update_"
        End With
      Catch Exp As Exception
        With PublicVariables.Err_
          .ErrDesc = Err.Description
          .ErrNumber = Err.Number
          .ErrRutine = ClassFullName_ & "Update_"
        End With
      Finally
        cmdUpdate.Dispose()
      End Try
    End Function
    '-----------------------------
    Public Function Update_Tax(ByVal RowID_ As Int64, ByVal TaxPercent_ As Decimal, ByVal TaxTot_ As Decimal) As Boolean

      ' Update_Tax mirrors Update_Discount for the tax columns: it stores the percent, amount and
      ' tax type, then asks SL_BeforeInvoiceD to refresh the header summaries within the same
      ' transaction.
      Dim cmdUpdate As New SqlCommand()
      Try
        '-----------------------
        Dim SL_Fix_PercentOrPrice_ID_Tax_ As Object = System.DBNull.Value
        ' The tax type is chosen the same way. For example, (9, 900) gives Percent, (0, 500) gives
        ' Price, and (0, 0) leaves DBNull.
        If TaxPercent_ > 0 Then
          SL_Fix_PercentOrPrice_ID_Tax_ = Enums.SL_Fix_PercentOrPrice.Percent
        ElseIf TaxPercent_ = 0 And TaxTot_ > 0 Then
          SL_Fix_PercentOrPrice_ID_Tax_ = Enums.SL_Fix_PercentOrPrice.Price
        End If
        '-----------------------
        Dim U_RowID_ As Int32 = CurrentUserInfo_.RowID
        Dim FDateUpdate_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
        Dim FTimeUpdate_ As String = Common.MyFormatTime()
        Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
        Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
        '-----------------------
        Dim strFields() As String = {TaxPercent _
                                     , TaxTot _
                                     , SL_Fix_PercentOrPrice_ID_Tax _
                                     , UpdatedBy _
                                     , FDateUpdate _
                                     , FTimeUpdate _
                                     , UpdateServerDateTime _
                                     , RowUpdateVersion
                                   }
        Dim Values() As Object = {TaxPercent_ _
                                  , TaxTot_ _
                                  , SL_Fix_PercentOrPrice_ID_Tax_ _
                                  , U_RowID_ _
                                  , FDateUpdate_ _
                                  , FTimeUpdate_ _
                                  , UpdateServerDateTime_ _
                                  , RowUpdateVersion_
                                  }
        ' Updates only the tax and audit columns of the row chosen by @RowID.
        cmdUpdate = SQL_Builder.Build_Update_Command(TableName_, strFields, Values, "(RowID = @RowID)")
        With cmdUpdate
          .Connection = Me.Connection_
          .Transaction = Me.Transaction_
          .CommandTimeout = 300
          .Parameters.AddWithValue("@RowID", RowID_)
        End With
        cmdUpdate.ExecuteNonQuery()
        ' Same summary refresh as in Update_Discount; a False result ends the method with False.
        Dim DB As New SL_BeforeInvoiceD(Transaction_, Connection_)
        If Not DB.Update_SummurizeInHeader(RowID_) Then Exit Function
        '--------------------
        Return True
      Catch SqlExp As SqlClient.SqlException
        With PublicVariables.Err_
          .ErrDesc = SqlExp.Message
          .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
          .ErrRutine = ClassFullName_ & "Update_"
        End With
      Catch Exp As Exception
        With PublicVariables.Err_
          .ErrDesc = Err.Description
          .ErrNumber = Err.Number
          .ErrRutine = ClassFullName_ & "Update_"
        End With
      Finally
        cmdUpdate.Dispose()
      End Try
    End Function

#End Region 'End Update

#Region "Delete"

    ''' <summary>
    ''' Deletes a header together with its dependants, in a fixed order: appendix entries of type
    ''' SL_BeforeInvoiceH, then detail rows through Delete_4, then the header row. A False from
    ''' either helper stops the method before the header is touched.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Int64) As Boolean

      Dim cmdDelete As New SqlCommand()
      Try
        ' The appendix helper receives the header RowID along with the SL_BeforeInvoiceH appendix
        ' type, and uses the same transaction.
        Dim DB As New ERP_DatabaseLayer.General.GN_Appendix(Transaction_, Connection_)
        If Not DB.Delete_(Enums.GN_Fix_AppendixType.SL_BeforeInvoiceH, RowID_) Then Exit Function
        ' Details are removed before the header, so the header row is deleted last.
        Dim DBD As New ERP_DatabaseLayer.Sale.SL_BeforeInvoiceD(Transaction_, Connection_)
        '------------------
        If Not DBD.Delete_4(RowID_) Then Return False
        '------------------
        Dim strFields() As String = {RowID}
        ' A single-field key array, so the built DELETE targets only this RowID.
        Dim Values() As Object = {RowID_}
        cmdDelete = SQL_Builder.Build_Delete_Command(TableName_, strFields, Values)
        With cmdDelete
          .Connection = Me.Connection_
          .Transaction = Me.Transaction_
          .CommandTimeout = 300
        End With
        cmdDelete.ExecuteNonQuery()
        ' True once all three steps have run; rolling back any partial work after a False or an
        ' exception is up to the caller's transaction.
        Return True
      Catch SqlExp As SqlClient.SqlException
        With PublicVariables.Err_
          .ErrDesc = SqlExp.Message
          .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
          .ErrRutine = ClassFullName_ & "Delete_"
        End With
      Catch Exp As Exception
        With PublicVariables.Err_
          .ErrDesc = Err.Description
          .ErrNumber = Err.Number
          .ErrRutine = ClassFullName_ & "Delete_"
        End With
      Finally
        cmdDelete.Dispose()
      End Try
    End Function

#End Region 'End Delete

#Region "Select"

    ''' <summary>
    ''' Returns every column of one header row as a DataTable, and rethrows any error after it
    ''' records it. The table has no rows when no header has this RowID.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
      Dim DS As New DataSet 'Create DataSet 
      Dim DA As New SqlDataAdapter 'Create Adapter
      ' A separate connection, so this read does not see uncommitted changes made in this
      ' instance's Transaction unless the server isolation level allows it.
      Dim Cn As New SqlClient.SqlConnection(CnString) 'Create a connect to DB
      Dim Cmd As New SqlClient.SqlCommand 'Create the command
      Try
        Cn.Open()
        Cmd = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")

        With Cmd
          .Connection = Cn
          ' Reads allow 2000 seconds, well beyond the 300 used for writes.
          .CommandTimeout = 2000
          .Parameters.AddWithValue("@RowID", RowID_)
        End With
        DA.SelectCommand = Cmd
        ' The DataSet here holds only the single table that Fill creates, and that table is what
        ' gets returned.
        DA.Fill(DS)
      Catch SqlExp As SqlClient.SqlException
        With PublicVariables.Err_
          .ErrDesc = SqlExp.Message
          .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
          .ErrRutine = ClassFullName_ & "Select_By_RowID"
        End With
        ' After Err_ is filled the exception is rethrown, so the caller sees the failure and the
        ' Return below does not run.
        Throw
      Catch Exp As Exception
        With PublicVariables.Err_
          .ErrDesc = Err.Description
          .ErrNumber = Err.Number
          .ErrRutine = ClassFullName_ & "Select_By_RowID"
        End With
        Throw
      Finally
        Cmd.Dispose()
        DA.Dispose()
        ' Closes the connection only if Open succeeded; disposing the command and the adapter does
        ' not close it.
        If Cn.State = ConnectionState.Open Then
          Cn.Close()
        End If
      End Try
      ' The single table that Fill produced; if the query returns no row, its row count is zero.
      Return DS.Tables(0)
    End Function
    '-----------------------------

    Public Function Select_All(ByVal GN_Person_GN_Fix_PersonType_ID_Customer_ As Int64, _
                               ByVal GN_Person_GN_Fix_PersonType_ID_Marketer_ As Int64, _
                               ByVal SL_SaleCenter_ID_ As Int64, _
                               ByVal SL_DeliveryPlace_ID_ As Int64, _
                               ByVal FDate_1_ As String, ByVal FDate_2_ As String, _
                               ByVal DocNo_1_ As Int64, ByVal DocNo_2_ As Int64, _
                               ByVal SearchDocs_ As Enums.SearchDocs, _
                               ByVal Where_ As String) As System.Data.DataTable

      ' Select_All lists the current company's headers with display codes and names for related
      ' records. Every numeric filter is skipped when it is -1, the date or document-number range
      ' depends on SearchDocs_, and the caller's Where_ text is appended to an outer query. It
      ' records and rethrows on failure.
      Dim DS As New DataSet 'Create DataSet 
      Dim DA As New SqlDataAdapter 'Create Adapter
      Dim Cn As New SqlClient.SqlConnection(CnString) 'Create a connect to DB
      Dim Cmd As New SqlClient.SqlCommand 'Create the command
      Try
        Dim Qry As String = ""
        ' The columns ending in _C and _N are display codes and names; the outer WHERE in Where_
        ' can filter on these aliases.
        Qry += "SELECT A.*" & vbCrLf
        Qry += ",PFPT_1.RowCode AS GN_Person_GN_Fix_PersonType_ID_Customer_C" & vbCrLf
        Qry += ",P_1.RowName AS GN_Person_ID_Customer_N" & vbCrLf
        Qry += ",PFPT_2.RowCode AS GN_Person_GN_Fix_PersonType_ID_Marketer_C" & vbCrLf
        Qry += ",P_2.RowName AS GN_Person_ID_Marketer_N" & vbCrLf
        Qry += ",SC.RowCode AS SL_SaleCenter_ID_C" & vbCrLf
        Qry += ",SC.RowName AS SL_SaleCenter_ID_N" & vbCrLf
        Qry += ",DP.RowName AS SL_DeliveryPlace_ID_N" & vbCrLf
        Qry += ",U1.RowName AS InsertedBy_N" & vbCrLf
        Qry += ",U2.RowName AS UpdatedBy_N" & vbCrLf
        '---------------------
        Qry += "FROM SL_BeforeInvoiceH A " & vbCrLf
        ' LEFT JOINs keep headers whose marketer, sale center, delivery place or updater is NULL;
        ' the joined names come back NULL for them.
        Qry += "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_1 ON A.GN_Person_GN_Fix_PersonType_ID_Customer = PFPT_1.RowID" & vbCrLf
        Qry += "LEFT JOIN GN_Person P_1 ON PFPT_1.GN_Person_ID = P_1.RowID" & vbCrLf
        Qry += "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_2 ON A.GN_Person_GN_Fix_PersonType_ID_Marketer = PFPT_2.RowID" & vbCrLf
        Qry += "LEFT JOIN GN_Person P_2 ON PFPT_2.GN_Person_ID = P_2.RowID" & vbCrLf
        Qry += "LEFT JOIN SL_SaleCenter SC ON A.SL_SaleCenter_ID = SC.RowID" & vbCrLf
        Qry += "LEFT JOIN SL_DeliveryPlace DP ON A.SL_DeliveryPlace_ID = DP.RowID" & vbCrLf
        Qry += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
        Qry += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
        '---------------------
        Qry += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
        ' Each filter is added only when its value is not -1. For example, customer 12 with every
        ' other filter at -1 yields company AND customer = 12.
        If GN_Person_GN_Fix_PersonType_ID_Customer_ <> -1 Then
          Qry += "AND (A.GN_Person_GN_Fix_PersonType_ID_Customer = @GN_Person_GN_Fix_PersonType_ID_Customer)" & vbCrLf
        End If
        If GN_Person_GN_Fix_PersonType_ID_Marketer_ <> -1 Then
          Qry += "AND (A.GN_Person_GN_Fix_PersonType_ID_Marketer = @GN_Person_GN_Fix_PersonType_ID_Marketer)" & vbCrLf
        End If
        If SL_SaleCenter_ID_ <> -1 Then
          Qry += "AND (A.SL_SaleCenter_ID = @SL_SaleCenter_ID)" & vbCrLf
        End If
        If SL_DeliveryPlace_ID_ <> -1 Then
          Qry += "AND (A.SL_DeliveryPlace_ID = @SL_DeliveryPlace_ID)" & vbCrLf
        End If
        ' Realted_To_All adds no range, Related_To_FDate adds an inclusive FDate range, and
        ' Evaluation_Related_To_DocNo adds an inclusive DocNo range; any other value adds nothing.
        Select Case SearchDocs_
          Case Enums.SearchDocs.Realted_To_All
          Case Enums.SearchDocs.Related_To_FDate
            ' FDate is compared as the stored string, so the range is correct only when both
            ' bounds use the same fixed-width date format as the column.
            Qry += "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
          Case Enums.SearchDocs.Evaluation_Related_To_DocNo
            Qry += "AND (A.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf
        End Select
        Qry += "" & vbCrLf
        '---------------------
        Dim Qry_Where As String = ""
        ' The whole batch reads at READ UNCOMMITTED, so rows from transactions that have not
        ' committed yet may appear.
        Qry_Where += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
        Qry_Where += "SELECT * FROM " & vbCrLf
        ' The inner query becomes the derived table Q, so Where_ can refer to computed aliases
        ' such as GN_Person_ID_Customer_N.
        Qry_Where += "(" & Qry & ")Q" & vbCrLf
        Qry_Where += "WHERE (1=1) " & vbCrLf
        ' Where_ follows "WHERE (1=1)", so it must be empty or begin with a connector such as "AND
        ' ...".
        Qry_Where += Where_ & vbCrLf
        Qry_Where += "" & vbCrLf
        '---------------------
        Cn.Open()
        With Cmd
          .Connection = Cn
          .CommandTimeout = 2000
          .CommandType = CommandType.Text
          .CommandText = Qry_Where
          ' All nine parameters are always added, including the ones for filters that were
          ' skipped, since SQL Server accepts parameters the text never uses.
          .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
          .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Customer", GN_Person_GN_Fix_PersonType_ID_Customer_)
          .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Marketer", GN_Person_GN_Fix_PersonType_ID_Marketer_)
          .Parameters.AddWithValue("@SL_SaleCenter_ID", SL_SaleCenter_ID_)
          .Parameters.AddWithValue("@SL_DeliveryPlace_ID", SL_DeliveryPlace_ID_)
          .Parameters.AddWithValue("@FDate_1", FDate_1_)
          .Parameters.AddWithValue("@FDate_2", FDate_2_)
          .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
          .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
        End With
        DA.SelectCommand = Cmd
        ' Fill runs the batch; the SET statement returns no rows, so the selected rows land in
        ' Tables(0).
        DA.Fill(DS)
      Catch SqlExp As SqlClient.SqlException
        With PublicVariables.Err_
          .ErrDesc = SqlExp.Message
          .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
          .ErrRutine = ClassFullName_ & "Select_All"
        End With
        ' The error is recorded for the UI and then rethrown; nothing is returned on failure.
        Throw
      Catch Exp As Exception
        With PublicVariables.Err_
          .ErrDesc = Err.Description
          .ErrNumber = Err.Number
          .ErrRutine = ClassFullName_ & "Select_All"
        End With
        Throw
      Finally
        Cmd.Dispose()
        DA.Dispose()
        If Cn.State = ConnectionState.Open Then
          Cn.Close()
        End If
      End Try
      Return DS.Tables(0)
    End Function

#End Region 'End Select

#Region "Other"

    ''' <summary>
    ''' IsUnique_DocNo returns True when no other header of the current company has DocNo_. Pass the
    ''' RowID of the row being edited so that it is not counted against itself; for a new row, any
    ''' RowID that no row has works.
    ''' </summary>
    Public Function IsUnique_DocNo(ByVal DocNo_ As Int64, ByVal RowID_ As Int64) As Boolean

      Dim cn As New System.Data.SqlClient.SqlConnection(CnString)
      Dim Cmd As New SqlCommand
      Try
        Dim qry As String = ""
        qry += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
        qry += "SELECT COUNT(*) " & vbCrLf
        qry += "FROM SL_BeforeInvoiceH A" & vbCrLf
        qry += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
        qry += "AND (A.DocNo = @DocNo)" & vbCrLf
        ' The row being edited is excluded. For example, editing RowID 7 with DocNo 15 returns
        ' True even though row 7 itself has DocNo 15.
        qry += "AND (A.RowID <> @RowID)" & vbCrLf
        qry += "" & vbCrLf
        '---------------------------------
        cn.Open()
        With Cmd
          .Connection = cn
          .CommandTimeout = 2000
          .CommandType = CommandType.Text
          .CommandText = qry
          .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
          .Parameters.AddWithValue("@DocNo", DocNo_)
          .Parameters.AddWithValue("@RowID", RowID_)
        End With
        Dim DraftSerial_ As Int64 = 0
        ' COUNT(*) of the clashing rows; 0 is given to GetNumericValue as its second argument.
        DraftSerial_ = Convert.ToInt64(Validating.GetNumericValue(Cmd.ExecuteScalar, 0))
        ' Zero clashes means unique; any positive count returns False.
        If DraftSerial_ = 0 Then
          Return True
        Else
          Return False
        End If
      Catch SqlExp As SqlClient.SqlException
        With PublicVariables.Err_
          .ErrDesc = SqlExp.Message
          .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
          .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
        End With
      Catch Exp As Exception
        With PublicVariables.Err_
          .ErrDesc = Err.Description
          .ErrNumber = Err.Number
          .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
        End With
      Finally
        ' The command is released by dropping the reference, not by Dispose, and the connection is
        ' closed when Open succeeded; after a caught exception the function returns the default
        ' False.
        Cmd = Nothing
        If cn.State = ConnectionState.Open Then
          cn.Close()
        End If
      End Try
    End Function
    '-------------------------------
    Public Function Get_New_DocNo() As Int64

      ' Starting value, which is also what the method returns if an exception is caught.
      Get_New_DocNo = 1
      Dim cn As New System.Data.SqlClient.SqlConnection(CnString)
      Dim Cmd As New SqlCommand
      Try
        Dim qry As String = ""
        qry += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
        ' The next number is the company's highest DocNo plus one. For example, a maximum of 57
        ' gives 58, and a company with no headers gets ISNULL(NULL,0)+1 = 1.
        qry += "SELECT ISNULL(MAX(A.DocNo),0) + 1" & vbCrLf
        qry += "FROM SL_BeforeInvoiceH A" & vbCrLf
        qry += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
        qry += "" & vbCrLf
        '---------------------------------
        cn.Open()
        With Cmd
          .Connection = cn
          .CommandTimeout = 2000
          .CommandType = CommandType.Text
          .CommandText = qry
          .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
        End With
        Dim DraftSerial_ As Int64 = 0
        ' 1 is given to GetNumericValue as its second argument, the same as the starting value.
        DraftSerial_ = Convert.ToInt64(Validating.GetNumericValue(Cmd.ExecuteScalar, 1))
        Return DraftSerial_
      Catch SqlExp As SqlClient.SqlException
        With PublicVariables.Err_
          .ErrDesc = SqlExp.Message
          .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
          .ErrRutine = ClassFullName_ & "Get_New_DocNo"
        End With
      Catch Exp As Exception
        With PublicVariables.Err_
          .ErrDesc = Err.Description
          .ErrNumber = Err.Number
          .ErrRutine = ClassFullName_ & "Get_New_DocNo"
        End With
      Finally
        Cmd = Nothing
        If cn.State = ConnectionState.Open Then
          cn.Close()
        End If
      End Try
    End Function
    '-------------------------------
    Public Function Get_SumItemTot(ByVal RowID_ As Int64) As Decimal

      ' Starting value, kept when an exception is caught.
      Get_SumItemTot = 0
      Dim cn As New System.Data.SqlClient.SqlConnection(CnString)
      Dim Cmd As New SqlCommand
      Try
        Dim qry As String = ""
        qry += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
        ' Filtered by RowID only, with no company condition, unlike the DocNo queries.
        qry += "SELECT SumItemTot " & vbCrLf
        qry += "FROM SL_BeforeInvoiceH A" & vbCrLf
        qry += "WHERE (A.RowID = @RowID)" & vbCrLf
        qry += "" & vbCrLf
        '---------------------------------
        cn.Open()
        With Cmd
          .Connection = cn
          .CommandTimeout = 2000
          .CommandType = CommandType.Text
          .CommandText = qry
          .Parameters.AddWithValue("@RowID", RowID_)
        End With
        ' The stored SumItemTot of that header; 0 is given to GetNumericValue as its second
        ' argument.
        Get_SumItemTot = Validating.GetNumericValue(Cmd.ExecuteScalar, 0)
      Catch SqlExp As SqlClient.SqlException
        With PublicVariables.Err_
          .ErrDesc = SqlExp.Message
          .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
          .ErrRutine = ClassFullName_ & "Get_SumItemTot"
        End With
      Catch Exp As Exception
        With PublicVariables.Err_
          .ErrDesc = Err.Description
          .ErrNumber = Err.Number
          .ErrRutine = ClassFullName_ & "Get_SumItemTot"
        End With
      Finally
        Cmd = Nothing
        If cn.State = ConnectionState.Open Then
          cn.Close()
        End If
      End Try
    End Function
    '-------------------------------
    Public Function Get_GN_Person_GN_Fix_PersonType_ID_Customer(ByVal RowID_ As Int64) As Int64
      ' -1 is this code's "none" value, and it is returned if the read fails.
      Get_GN_Person_GN_Fix_PersonType_ID_Customer = -1
      Dim cn As New System.Data.SqlClient.SqlConnection(CnString)
      Dim Cmd As New SqlCommand
      Try
        Dim qry As String = ""
        qry += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
        qry += "SELECT GN_Person_GN_Fix_PersonType_ID_Customer " & vbCrLf
        qry += "FROM SL_BeforeInvoiceH A" & vbCrLf
        qry += "WHERE (A.RowID = @RowID)" & vbCrLf
        qry += "" & vbCrLf
        '---------------------------------
        cn.Open()
        With Cmd
          .Connection = cn
          .CommandTimeout = 2000
          .CommandType = CommandType.Text
          .CommandText = qry
          .Parameters.AddWithValue("@RowID", RowID_)
        End With
        ' -1 goes to GetNumericValue as its second argument, matching the -1 convention that
        ' Insert_ and Select_All use for missing references.
        Get_GN_Person_GN_Fix_PersonType_ID_Customer = Convert.ToInt64(Validating.GetNumericValue(Cmd.ExecuteScalar, -1))
      Catch SqlExp As SqlClient.SqlException
        With PublicVariables.Err_
          .ErrDesc = SqlExp.Message
          .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
          .ErrRutine = ClassFullName_ & "Get_GN_Person_GN_Fix_PersonType_ID_Customer"
        End With
      Catch Exp As Exception
        With PublicVariables.Err_
          .ErrDesc = Err.Description
          .ErrNumber = Err.Number
          .ErrRutine = ClassFullName_ & "Get_GN_Person_GN_Fix_PersonType_ID_Customer"
        End With
      Finally
        Cmd = Nothing
        If cn.State = ConnectionState.Open Then
          cn.Close()
        End If
      End Try
    End Function
    '--------------------------------------------------------
    Public Function Get_GN_Person_GN_Fix_PersonType_ID_Marketer(ByVal RowID_ As Int64) As Int64
      ' -1 is returned on failure, the same value callers pass to Insert_ for "no marketer".
      Get_GN_Person_GN_Fix_PersonType_ID_Marketer = -1
      Dim cn As New System.Data.SqlClient.SqlConnection(CnString)
      Dim Cmd As New SqlCommand
      Try
        Dim qry As String = ""
        qry += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
        qry += "SELECT GN_Person_GN_Fix_PersonType_ID_Marketer " & vbCrLf
        qry += "FROM SL_BeforeInvoiceH A" & vbCrLf
        qry += "WHERE (A.RowID = @RowID)" & vbCrLf
        qry += "" & vbCrLf
        '---------------------------------
        cn.Open()
        With Cmd
          .Connection = cn
          .CommandTimeout = 2000
          .CommandType = CommandType.Text
          .CommandText = qry
          .Parameters.AddWithValue("@RowID", RowID_)
        End With
        ' The marketer column may be NULL, because Insert_ stores DBNull for -1; -1 is passed to
        ' GetNumericValue as its second argument.
        Get_GN_Person_GN_Fix_PersonType_ID_Marketer = Convert.ToInt64(Validating.GetNumericValue(Cmd.ExecuteScalar, -1))
      Catch SqlExp As SqlClient.SqlException
        With PublicVariables.Err_
          .ErrDesc = SqlExp.Message
          .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
          .ErrRutine = ClassFullName_ & "Get_GN_Person_GN_Fix_PersonType_ID_Marketer"
        End With
      Catch Exp As Exception
        With PublicVariables.Err_
          .ErrDesc = Err.Description
          .ErrNumber = Err.Number
          .ErrRutine = ClassFullName_ & "Get_GN_Person_GN_Fix_PersonType_ID_Marketer"
        End With
      Finally
        Cmd = Nothing
        If cn.State = ConnectionState.Open Then
          cn.Close()
        End If
      End Try
    End Function
    '--------------------------------------------------------
    Public Function Select_For_SL_InvoiceH(ByVal GN_Person_GN_Fix_PersonType_ID_Customer_ As Int64, _
                                          ByVal GN_Person_GN_Fix_PersonType_ID_Marketer_ As Int64, _
                                          ByVal SL_SaleCenter_ID_ As Int64, _
                                          ByVal SL_DeliveryPlace_ID_ As Int64, _
                                          ByVal FDate_1_ As String, ByVal FDate_2_ As String, _
                                          ByVal DocNo_1_ As Int64, ByVal DocNo_2_ As Int64, _
                                          ByVal SearchDocs_ As Enums.SearchDocs, _
                                          ByVal Where_ As String) As System.Data.DataTable

      ' Select_For_SL_InvoiceH lists the current company's headers that no SL_InvoiceH row
      ' references yet, for a given customer and sale center. Marketer and delivery place are
      ' optional filters, and the date or number range and the caller's Where_ text work as in
      ' Select_All.
      Dim DS As New DataSet 'Create DataSet 
      Dim DA As New SqlDataAdapter 'Create Adapter
      Dim Cn As New SqlClient.SqlConnection(CnString) 'Create a connect to DB
      Dim Cmd As New SqlClient.SqlCommand 'Create the command
      Try
        Dim Qry As String = ""
        Qry += "SELECT A.*" & vbCrLf
        Qry += ",PFPT_1.RowCode AS GN_Person_GN_Fix_PersonType_ID_Customer_C" & vbCrLf
        Qry += ",P_1.RowName AS GN_Person_ID_Customer_N" & vbCrLf
        Qry += ",PFPT_2.RowCode AS GN_Person_GN_Fix_PersonType_ID_Marketer_C" & vbCrLf
        Qry += ",P_2.RowName AS GN_Person_ID_Marketer_N" & vbCrLf
        Qry += ",SC.RowCode AS SL_SaleCenter_ID_C" & vbCrLf
        Qry += ",SC.RowName AS SL_SaleCenter_ID_N" & vbCrLf
        Qry += ",DP.RowName AS SL_DeliveryPlace_ID_N" & vbCrLf
        Qry += ",U1.RowName AS InsertedBy_N" & vbCrLf
        Qry += ",U2.RowName AS UpdatedBy_N" & vbCrLf
        '---------------------
        Qry += "FROM SL_BeforeInvoiceH A " & vbCrLf
        Qry += "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_1 ON A.GN_Person_GN_Fix_PersonType_ID_Customer = PFPT_1.RowID" & vbCrLf
        Qry += "LEFT JOIN GN_Person P_1 ON PFPT_1.GN_Person_ID = P_1.RowID" & vbCrLf
        Qry += "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_2 ON A.GN_Person_GN_Fix_PersonType_ID_Marketer = PFPT_2.RowID" & vbCrLf
        Qry += "LEFT JOIN GN_Person P_2 ON PFPT_2.GN_Person_ID = P_2.RowID" & vbCrLf
        Qry += "LEFT JOIN SL_SaleCenter SC ON A.SL_SaleCenter_ID = SC.RowID" & vbCrLf
        Qry += "LEFT JOIN SL_DeliveryPlace DP ON A.SL_DeliveryPlace_ID = DP.RowID" & vbCrLf
        ' Every invoice header that points to this header through SL_BeforeInvoiceH_ID joins here;
        ' a header with no such invoice gets NULLs.
        Qry += "LEFT JOIN SL_InvoiceH IH ON A.RowID = IH.SL_BeforeInvoiceH_ID" & vbCrLf
        Qry += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
        Qry += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
        '---------------------
        Qry += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
        ' Keeps only the headers that no invoice header references, since the LEFT JOIN leaves
        ' IH.RowID NULL only in that case.
        Qry += "AND (IH.RowID IS NULL)" & vbCrLf
        ' The customer condition is always applied; unlike Select_All, a -1 here is compared
        ' literally rather than skipped.
        Qry += "AND (A.GN_Person_GN_Fix_PersonType_ID_Customer = @GN_Person_GN_Fix_PersonType_ID_Customer)" & vbCrLf
        If GN_Person_GN_Fix_PersonType_ID_Marketer_ <> -1 Then
          Qry += "AND (A.GN_Person_GN_Fix_PersonType_ID_Marketer = @GN_Person_GN_Fix_PersonType_ID_Marketer)" & vbCrLf
        End If
        ' The sale center is always required as well; only marketer and delivery place honour the
        ' -1 skip.
        Qry += "AND (A.SL_SaleCenter_ID = @SL_SaleCenter_ID)" & vbCrLf
        If SL_DeliveryPlace_ID_ <> -1 Then
          Qry += "AND (A.SL_DeliveryPlace_ID = @SL_DeliveryPlace_ID)" & vbCrLf
        End If
        Select Case SearchDocs_
          Case Enums.SearchDocs.Realted_To_All
          Case Enums.SearchDocs.Related_To_FDate
            Qry += "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
          Case Enums.SearchDocs.Evaluation_Related_To_DocNo
            Qry += "AND (A.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf
        End Select
        Qry += "" & vbCrLf
        '---------------------
        Dim Qry_Where As String = ""
        ' Same READ UNCOMMITTED wrapper and outer derived table Q as Select_All, so Where_ must be
        ' empty or begin with a connector such as "AND ...".
        Qry_Where += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
        Qry_Where += "SELECT * FROM " & vbCrLf
        Qry_Where += "(" & Qry & ")Q" & vbCrLf
        Qry_Where += "WHERE (1=1) " & vbCrLf
        Qry_Where += Where_ & vbCrLf
        Qry_Where += "" & vbCrLf
        '---------------------
        Cn.Open()
        With Cmd
          .Connection = Cn
          .CommandTimeout = 2000
          .CommandType = CommandType.Text
          .CommandText = Qry_Where
          ' All parameters are added no matter which optional filters ended up in the text.
          .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
          .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Customer", GN_Person_GN_Fix_PersonType_ID_Customer_)
          .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Marketer", GN_Person_GN_Fix_PersonType_ID_Marketer_)
          .Parameters.AddWithValue("@SL_SaleCenter_ID", SL_SaleCenter_ID_)
          .Parameters.AddWithValue("@SL_DeliveryPlace_ID", SL_DeliveryPlace_ID_)
          .Parameters.AddWithValue("@FDate_1", FDate_1_)
          .Parameters.AddWithValue("@FDate_2", FDate_2_)
          .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
          .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
        End With
        DA.SelectCommand = Cmd
        DA.Fill(DS)
      Catch SqlExp As SqlClient.SqlException
        With PublicVariables.Err_
          .ErrDesc = SqlExp.Message
          .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
          .ErrRutine = ClassFullName_ & "Select_All"
        End With
        Throw
      Catch Exp As Exception
        With PublicVariables.Err_
          .ErrDesc = Err.Description
          .ErrNumber = Err.Number
          .ErrRutine = ClassFullName_ & "Select_All"
        End With
        Throw
      Finally
        Cmd.Dispose()
        DA.Dispose()
        If Cn.State = ConnectionState.Open Then
          Cn.Close()
        End If
      End Try
      ' Rows that match, or an empty table; failures never get here because both Catch blocks
      ' rethrow.
      Return DS.Tables(0)
    End Function

#End Region 'End Other


  End Class

End Namespace
