' Reads and writes rows of the PR_InvoiceReturnH table, and checks whether a given row may be
' edited or deleted. The write methods (Insert_, Update_*, Delete_) run on the connection and
' transaction the caller supplies, so several of them, and the calls they make into
' PR_InvoiceReturnD and GN_Appendix, can be committed or rolled back together. The read methods
' open a fresh connection from CnString for each call and read under READ UNCOMMITTED. Write and
' scalar-read failures are reported by filling the shared Err_ object and returning False or a
' sentinel value. Table-returning reads also fill Err_ but rethrow, so their callers, CanEdit and
' CanDelete included, see the exception.
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports WelmeviaLibrary.amirConvert
Imports WelmeviaLibrary.Common
Imports WelmeviaLibrary.FarsiDate
Imports System.Data.SqlClient
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer.General
Imports WelmeviaLibrary.WelmeviaSQL

Namespace Purchase
    ''' <summary>
    ''' Has no cached row state: each method works only from its arguments, the two fields below,
    ''' and the global company, user and financial-year info, so one instance can serve many rows in
    ''' sequence.
    ''' </summary>
    Public Class PR_InvoiceReturnH

        ''' <summary>
        ''' Prefix written into Err_.ErrRutine by every catch block, so a logged error names this
        ''' class followed by the method label given there.
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.PR_InvoiceReturnH."

#Region "Table Columns Names"
        ''' <summary>
        ''' Column-name constants are passed as the ColNames arrays to SQL_Builder and concatenated
        ''' into WHERE clauses, so renaming a database column means changing it here and in the
        ''' hand-written SELECT strings further down.
        ''' </summary>
        Public Const TableName_ As String = "PR_InvoiceReturnH"
        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const GN_Person_GN_Fix_PersonType_ID_Vendor As String = "GN_Person_GN_Fix_PersonType_ID_Vendor"
        Public Const GN_Person_GN_Fix_PersonType_ID_Supplier As String = "GN_Person_GN_Fix_PersonType_ID_Supplier"
        Public Const PR_Fix_PercentOrPrice_ID_Discount As String = "PR_Fix_PercentOrPrice_ID_Discount"
        Public Const PR_Fix_PercentOrPrice_ID_Tax As String = "PR_Fix_PercentOrPrice_ID_Tax"
        Public Const PR_InvoiceH_ID As String = "PR_InvoiceH_ID"
        Public Const TR_RecPayH_ID As String = "TR_RecPayH_ID"
        Public Const PR_AccDocPatternType_InvoiceReturnH_ID As String = "PR_AccDocPatternType_InvoiceReturnH_ID"
        Public Const DocNo As String = "DocNo"
        Public Const FDate As String = "FDate"
        Public Const Conditions As String = "Conditions"
        Public Const DiscountPercent As String = "DiscountPercent"
        Public Const DiscountTot As String = "DiscountTot"
        Public Const TaxPercent As String = "TaxPercent"
        Public Const TaxTot As String = "TaxTot"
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
        Public Const InsertServerDateTime As String = "InsertServerDateTime"
        Public Const UpdateServerDateTime As String = "UpdateServerDateTime"
        Public Const RowUpdateVersion As String = "RowUpdateVersion"
        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"
#End Region

        ''' <summary>
        ''' Used only by the write methods and by the PR_InvoiceReturnD and GN_Appendix objects they
        ''' create; the read methods ignore both fields and open their own connection.
        ''' </summary>
        Private Transaction_ As SqlTransaction
        Private Connection_ As SqlConnection

        ''' <summary>
        ''' Can be replaced between calls to move the same instance onto another transaction;
        ''' nothing here begins, commits or rolls it back, which stays the caller's job.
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
        ''' Use this constructor before any write, passing an open connection and a transaction
        ''' begun on that connection, so every command runs inside the caller's unit of work.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            Me.Transaction_ = _Transaction
            Me.Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' Leaves Connection_ and Transaction_ as Nothing, which is enough for the read methods,
        ''' CanEdit and CanDelete; a write through such an instance fails on ExecuteNonQuery with no
        ''' connection, the exception is caught, and the method returns False.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Creates a header row for the current company and user. Totals, discount, tax and the
        ''' invoice and receipt/payment links all start empty or zero, to be filled later by
        ''' Update_Discount, Update_Tax, Update_PR_InvoiceH_ID, Update_TR_RecPayH_ID and the detail
        ''' summary. Returns True on success; the new RowID is not read back.
        ''' </summary>
        Public Function Insert_(ByVal PR_AccDocPatternType_InvoiceReturnH_ID_ As Long _
                                , ByVal GN_Person_GN_Fix_PersonType_ID_Vendor_ As Long _
                                , ByVal GN_Person_GN_Fix_PersonType_ID_Supplier_ As Long _
                                , ByVal DocNo_ As Long _
                                , ByVal FDate_ As String _
                                , ByVal Conditions_ As String _
                                , ByVal RowDesc_ As String _
                                , ByVal UniqueIdentifierValue_ As String _
                                ) As Boolean
            ' Stays False unless ExecuteNonQuery completes, so any caught exception yields False
            ' with the details left in Err_.
            Dim RetVal As Boolean = False
            Dim cm As New SqlCommand
            Try
                ' Company and inserting user come from the global session info, not from
                ' parameters, so the row always belongs to whoever is logged in when the call is
                ' made.
                Dim GN_Company_ID_ As Integer = CurrentCompanyInfo_.RowID
                Dim InsertedBy_ As Integer = CurrentUserInfo_.RowID
                ' Date and time of insertion are taken on the client as formatted strings, not
                ' from the database server clock.
                Dim FDateInsert_ As String = FarsiDate.strFarsiDate
                Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
                ' Goes into the slot paired with CountDetail, so a new header starts with a detail
                ' count of 0.
                Dim LineOrder_ As Integer = 0
                ' Decimal variables set to Nothing hold 0 in VB, so every total below is inserted
                ' as 0 rather than NULL.
                Dim SumItemTot_ As Decimal = Nothing
                Dim SumDiscountItemTot_ As Decimal = Nothing
                Dim SumTaxItemTot_ As Decimal = Nothing
                Dim SumInvoiceDecreaseTot_ As Decimal = Nothing
                Dim SumInvoiceIncreaseTot_ As Decimal = Nothing
                Dim PayableTot_ As Decimal = Nothing
                ' DBNull.Value in a value slot writes SQL NULL; both link fields are declared this
                ' way, so a new header has no link yet.
                Dim PR_InvoiceH_ID_ As Object = DBNull.Value
                Dim TR_RecPayH_ID_ As Object = DBNull.Value
                Dim DiscountPercent_ As Decimal = Nothing
                Dim DiscountTot_ As Decimal = Nothing
                Dim TaxPercent_ As Decimal = Nothing
                Dim TaxTot_ As Decimal = Nothing

                ' SQL_Builder pairs names with values by position, so this array and ColValues
                ' must keep the same length and order. A column added at one index needs its value
                ' at that same index in the other array.
                Dim ColNames() As Object = {GN_Company_ID _
                                            , GN_Person_GN_Fix_PersonType_ID_Vendor _
                                            , GN_Person_GN_Fix_PersonType_ID_Supplier _
                                            , PR_AccDocPatternType_InvoiceReturnH_ID _
                                            , PR_Fix_PercentOrPrice_ID_Discount _
                                            , PR_Fix_PercentOrPrice_ID_Tax _
                                            , DocNo _
                                            , FDate _
                                            , Conditions _
                                            , DiscountPercent _
                                            , DiscountTot _
                                            , TaxPercent _
                                            , TaxTot _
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

                ' Read against ColNames by index: slots 5 and 6 hold the two DBNull link values,
                ' so the discount and tax percent-or-price type columns are written as NULL, and
                ' slot 14 holds LineOrder_, so CountDetail is written as 0.
                Dim ColValues() As Object = {GN_Company_ID_ _
                                            , GN_Person_GN_Fix_PersonType_ID_Vendor_ _
                                            , GN_Person_GN_Fix_PersonType_ID_Supplier_ _
                                            , PR_AccDocPatternType_InvoiceReturnH_ID_ _
                                            , PR_InvoiceH_ID_ _
                                            , TR_RecPayH_ID_ _
                                            , DocNo_ _
                                            , FDate_ _
                                            , Conditions_ _
                                            , DiscountPercent_ _
                                            , DiscountTot_ _
                                            , TaxPercent_ _
                                            , TaxTot_ _
                                            , LineOrder_ _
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

                ' The returned command replaces the SqlCommand created at declaration; the Finally
                ' block disposes whichever object cm refers to at that point.
                cm = SQL_Builder.Build_Insert_Command(TableName_, ColNames, ColValues)
                With cm
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' Writers allow 300 seconds per command, well below the 2000 seconds the read
                    ' methods allow.
                    .CommandTimeout = 300
                End With

                ' Row count is ignored; only whether an exception was raised decides the result.
                cm.ExecuteNonQuery()

                RetVal = True

            Catch sqlExc As SqlException
                With Err_
                    .ErrDesc = sqlExc.Message
                    .ErrNumber = Err.Number.ToString & "/" & sqlExc.ErrorCode.ToString()
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Catch exc As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Finally
                cm.Dispose()
            End Try

            Return RetVal
        End Function

        ''' <summary>
        ''' Overwrites the user-editable header fields and the audit columns of one row. Totals,
        ''' discount, tax and link fields are not touched, so changing them goes through the
        ''' dedicated Update_* methods.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Long _
                                , ByVal PR_AccDocPatternType_InvoiceReturnH_ID_ As Long _
                                , ByVal GN_Person_GN_Fix_PersonType_ID_Vendor_ As Long _
                                , ByVal GN_Person_GN_Fix_PersonType_ID_Supplier_ As Long _
                                , ByVal DocNo_ As Long _
                                , ByVal FDate_ As String _
                                , ByVal Conditions_ As String _
                                , ByVal RowDesc_ As String _
                                ) As Boolean
            Dim RetVal As Boolean = False
            Dim cm As New SqlCommand
            Try
                ' Audit values are recomputed on every update, so UpdatedBy, FDateUpdate and
                ' FTimeUpdate always reflect the latest writer.
                Dim UpdatedBy_ As Integer = CurrentUserInfo_.RowID
                Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
                Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
                ' Unlike the other values, these two strings start with a marker prefix followed
                ' by a SQL expression, GETDATE() and RowUpdateVersion + 1; how they end up in the
                ' SET clause rests with SQL_Builder. The intent shown is a server-side timestamp
                ' and a version counter that grows by 1 per update.
                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                ' Name and value arrays are paired by position, as in Insert_; keep both twelve
                ' entries long and in the same order.
                Dim ColNames() As Object = {GN_Person_GN_Fix_PersonType_ID_Vendor _
                                            , GN_Person_GN_Fix_PersonType_ID_Supplier _
                                            , PR_AccDocPatternType_InvoiceReturnH_ID _
                                            , DocNo _
                                            , FDate _
                                            , Conditions _
                                            , RowDesc _
                                            , UpdatedBy _
                                            , FDateUpdate _
                                            , FTimeUpdate _
                                            , UpdateServerDateTime _
                                            , RowUpdateVersion _
                                            }

                Dim ColValues() As Object = {GN_Person_GN_Fix_PersonType_ID_Vendor_ _
                                            , GN_Person_GN_Fix_PersonType_ID_Supplier_ _
                                            , PR_AccDocPatternType_InvoiceReturnH_ID_ _
                                            , DocNo_ _
                                            , FDate_ _
                                            , Conditions_ _
                                            , RowDesc_ _
                                            , UpdatedBy_ _
                                            , FDateUpdate_ _
                                            , FTimeUpdate_ _
                                            , UpdateServerDateTime_ _
                                            , RowUpdateVersion_ _
                                            }

                ' RowID here is the constant "RowID", so the filter text is "(RowID = @RowID)".
                ' The row id itself travels only as a parameter, added just below.
                cm = SQL_Builder.Build_Update_Command(TableName_, ColNames, ColValues, "(" & RowID & " = @RowID)")
                With cm
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300

                    ' If no row has this RowID, ExecuteNonQuery changes nothing and raises no
                    ' error, so the method still returns True.
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                cm.ExecuteNonQuery()

                RetVal = True

            Catch sqlExc As SqlException
                With Err_
                    .ErrDesc = sqlExc.Message
                    .ErrNumber = Err.Number.ToString & "/" & sqlExc.ErrorCode.ToString()
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Catch exc As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Finally
                cm.Dispose()
            End Try

            Return RetVal
        End Function

        ''' <summary>
        ''' Sets the header-level discount, derives its percent-or-price type, then asks
        ''' PR_InvoiceReturnD to recompute the header totals inside the same transaction. The result
        ''' is True only if both steps succeed.
        ''' </summary>
        Public Function Update_Discount(ByVal RowID_ As Long _
                                , ByVal DiscountPercent_ As Decimal _
                                , ByVal DiscountTot_ As Decimal _
                                ) As Boolean
            Dim RetVal As Boolean = False
            Dim cm As New SqlCommand
            Try
                ' Defaults to DBNull, so when neither branch below applies the type column is
                ' cleared to NULL.
                Dim PR_Fix_PercentOrPrice_ID_Discount_ As Object = DBNull.Value
                ' Percent takes priority over amount. Percent 10 with total 500 gives Percent;
                ' percent 0 with total 500 gives Price; percent 0 with total 0 leaves NULL. A
                ' negative percent such as -5 matches neither branch and also leaves NULL.
                If DiscountPercent_ > 0 Then
                    PR_Fix_PercentOrPrice_ID_Discount_ = Enums.PR_Fix_PercentOrPrice.Percent
                ElseIf DiscountPercent_ = 0 And DiscountTot_ > 0 Then
                    PR_Fix_PercentOrPrice_ID_Discount_ = Enums.PR_Fix_PercentOrPrice.Price
                End If

                Dim UpdatedBy_ As Integer = CurrentUserInfo_.RowID
                Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
                Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                ' Only discount and audit columns are written; the tax fields and totals are left
                ' to the recomputation that follows.
                Dim ColNames() As Object = {DiscountPercent _
                                            , DiscountTot _
                                            , PR_Fix_PercentOrPrice_ID_Discount _
                                            , UpdatedBy _
                                            , FDateUpdate _
                                            , FTimeUpdate _
                                            , UpdateServerDateTime _
                                            , RowUpdateVersion _
                                            }

                Dim ColValues() As Object = {DiscountPercent_ _
                                            , DiscountTot_ _
                                            , PR_Fix_PercentOrPrice_ID_Discount_ _
                                            , UpdatedBy_ _
                                            , FDateUpdate_ _
                                            , FTimeUpdate_ _
                                            , UpdateServerDateTime_ _
                                            , RowUpdateVersion_ _
                                            }

                cm = SQL_Builder.Build_Update_Command(TableName_, ColNames, ColValues, "(" & RowID & " = @RowID)")
                With cm
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300

                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                ' The header row must hold the new discount before the summary runs, so the
                ' recomputation below can read it. Reversing these two steps would compute totals
                ' from the old discount.
                cm.ExecuteNonQuery()

                ' Built on this instance's Transaction_ and Connection_, so the recomputed totals
                ' commit or roll back together with the discount change.
                Dim PR_InvoiceReturnD As New PR_InvoiceReturnD(Transaction_, Connection_)
                If Not PR_InvoiceReturnD.Update_SummurizeInHeader(RowID_) Then
                    ' Exit Try skips the assignment of True but still runs Finally, so a failed
                    ' recomputation returns False. Err_ then holds whatever the detail class
                    ' recorded, and the discount update already sent stays pending in the caller's
                    ' transaction.
                    Exit Try
                End If

                RetVal = True

            Catch sqlExc As SqlException
                With Err_
                    .ErrDesc = sqlExc.Message
                    .ErrNumber = Err.Number.ToString & "/" & sqlExc.ErrorCode.ToString()
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Catch exc As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Finally
                cm.Dispose()
            End Try

            Return RetVal
        End Function

        ''' <summary>
        ''' Mirrors Update_Discount for the tax fields: writes percent, amount and derived type,
        ''' then recomputes header totals through PR_InvoiceReturnD in the same transaction.
        ''' </summary>
        Public Function Update_Tax(ByVal RowID_ As Long _
                        , ByVal TaxPercent_ As Decimal _
                        , ByVal TaxTot_ As Decimal _
                        ) As Boolean
            Dim RetVal As Boolean = False
            Dim cm As New SqlCommand
            Try
                ' NULL unless a rule below applies, so percent 0 with amount 0, or a negative
                ' percent, stores no type.
                Dim PR_Fix_PercentOrPrice_ID_Tax_ As Object = DBNull.Value
                ' Percent wins when positive: percent 9 with amount 900 stores Percent; percent 0
                ' with amount 900 stores Price.
                If TaxPercent_ > 0 Then
                    PR_Fix_PercentOrPrice_ID_Tax_ = Enums.PR_Fix_PercentOrPrice.Percent
                ElseIf TaxPercent_ = 0 And TaxTot_ > 0 Then
                    PR_Fix_PercentOrPrice_ID_Tax_ = Enums.PR_Fix_PercentOrPrice.Price
                End If

                Dim UpdatedBy_ As Integer = CurrentUserInfo_.RowID
                Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
                Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                Dim ColNames() As Object = {TaxPercent _
                                            , TaxTot _
                                            , PR_Fix_PercentOrPrice_ID_Tax _
                                            , UpdatedBy _
                                            , FDateUpdate _
                                            , FTimeUpdate _
                                            , UpdateServerDateTime _
                                            , RowUpdateVersion _
                                            }

                Dim ColValues() As Object = {TaxPercent_ _
                                            , TaxTot_ _
                                            , PR_Fix_PercentOrPrice_ID_Tax_ _
                                            , UpdatedBy_ _
                                            , FDateUpdate_ _
                                            , FTimeUpdate_ _
                                            , UpdateServerDateTime_ _
                                            , RowUpdateVersion_ _
                                            }

                cm = SQL_Builder.Build_Update_Command(TableName_, ColNames, ColValues, "(" & RowID & " = @RowID)")
                With cm
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300

                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                cm.ExecuteNonQuery()

                ' Same ordering rule as in Update_Discount: the tax values are written first so
                ' the summary includes them, and a False from the summary makes this method return
                ' False.
                Dim PR_InvoiceReturnD As New PR_InvoiceReturnD(Transaction_, Connection_)
                If Not PR_InvoiceReturnD.Update_SummurizeInHeader(RowID_) Then
                    Exit Try
                End If

                RetVal = True

            Catch sqlExc As SqlException
                With Err_
                    .ErrDesc = sqlExc.Message
                    .ErrNumber = Err.Number.ToString & "/" & sqlExc.ErrorCode.ToString()
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Catch exc As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Finally
                cm.Dispose()
            End Try

            Return RetVal
        End Function

        ''' <summary>
        ''' Links the return header to a purchase invoice header, or clears the link. The Object
        ''' parameter lets the caller pass an id, DBNull, or the sentinel -1.
        ''' </summary>
        Public Function Update_PR_InvoiceH_ID(ByVal RowID_ As Long _
                                , ByVal PR_InvoiceH_ID_ As Object _
                                ) As Boolean
            Dim RetVal As Boolean = False
            Dim cm As New SqlCommand
            Try
                ' -1 is the same "none" value the Get_* methods below return, so a value read with
                ' Get_PR_InvoiceH_ID can be passed straight back and a missing link is stored as
                ' NULL.
                If PR_InvoiceH_ID_ = -1 Then
                    PR_InvoiceH_ID_ = DBNull.Value
                End If

                Dim UpdatedBy_ As Integer = CurrentUserInfo_.RowID
                Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
                Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                ' Only the link column and the audit columns change; the totals are not recomputed
                ' here.
                Dim ColNames() As Object = {PR_InvoiceH_ID _
                                            , UpdatedBy _
                                            , FDateUpdate _
                                            , FTimeUpdate _
                                            , UpdateServerDateTime _
                                            , RowUpdateVersion _
                                            }

                Dim ColValues() As Object = {PR_InvoiceH_ID_ _
                                            , UpdatedBy_ _
                                            , FDateUpdate_ _
                                            , FTimeUpdate_ _
                                            , UpdateServerDateTime_ _
                                            , RowUpdateVersion_ _
                                            }

                cm = SQL_Builder.Build_Update_Command(TableName_, ColNames, ColValues, "(" & RowID & " = @RowID)")
                With cm
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300

                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                cm.ExecuteNonQuery()

                RetVal = True

            Catch sqlExc As SqlException
                With Err_
                    .ErrDesc = sqlExc.Message
                    .ErrNumber = Err.Number.ToString & "/" & sqlExc.ErrorCode.ToString()
                    .ErrRutine = ClassFullName_ & "Update_PR_InvoiceH_ID"
                End With
            Catch exc As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Update_PR_InvoiceH_ID"
                End With
            Finally
                cm.Dispose()
            End Try

            Return RetVal
        End Function

        ''' <summary>
        ''' Same pattern as Update_PR_InvoiceH_ID, applied to the receipt/payment header link
        ''' column.
        ''' </summary>
        Public Function Update_TR_RecPayH_ID(ByVal RowID_ As Long _
                        , ByVal TR_RecPayH_ID_ As Object _
                        ) As Boolean
            Dim RetVal As Boolean = False
            Dim cm As New SqlCommand
            Try
                ' -1 becomes NULL, matching the -1 that Get_TR_RecPayH_ID returns when no link is
                ' stored.
                If TR_RecPayH_ID_ = -1 Then
                    TR_RecPayH_ID_ = DBNull.Value
                End If

                Dim UpdatedBy_ As Integer = CurrentUserInfo_.RowID
                Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
                Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                Dim ColNames() As Object = {TR_RecPayH_ID _
                                            , UpdatedBy _
                                            , FDateUpdate _
                                            , FTimeUpdate _
                                            , UpdateServerDateTime _
                                            , RowUpdateVersion _
                                            }

                Dim ColValues() As Object = {TR_RecPayH_ID_ _
                                            , UpdatedBy_ _
                                            , FDateUpdate_ _
                                            , FTimeUpdate_ _
                                            , UpdateServerDateTime_ _
                                            , RowUpdateVersion_ _
                                            }

                cm = SQL_Builder.Build_Update_Command(TableName_, ColNames, ColValues, "(" & RowID & " = @RowID)")
                With cm
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300

                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                cm.ExecuteNonQuery()

                RetVal = True

            Catch sqlExc As SqlException
                With Err_
                    .ErrDesc = sqlExc.Message
                    .ErrNumber = Err.Number.ToString & "/" & sqlExc.ErrorCode.ToString()
                    .ErrRutine = ClassFullName_ & "Update_TR_RecPayH_ID"
                End With
            Catch exc As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Update_TR_RecPayH_ID"
                End With
            Finally
                cm.Dispose()
            End Try

            Return RetVal
        End Function

        ''' <summary>
        ''' Removes a header together with its appendices and detail rows, all on the caller's
        ''' transaction. It stops at the first step that returns False, and earlier steps are not
        ''' undone here, so the caller should roll back on False.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Long) As Boolean
            Dim RetVal As Boolean = False
            Dim cm As New SqlCommand
            Try
                ' Appendices are deleted first, then details, then the header, so no appendix or
                ' detail row is left pointing at a header that no longer exists.
                Dim GN_Appendix As New General.GN_Appendix(Transaction_, Connection_)
                ' Exit Try leaves RetVal False; the reason is whatever GN_Appendix put into Err_.
                If Not GN_Appendix.Delete_(Enums.GN_Fix_AppendixType.PR_InvoiceReturnH, RowID_) Then Exit Try

                Dim PR_InvoiceReturnD As New PR_InvoiceReturnD(Transaction_, Connection_)
                ' Removes the detail rows belonging to this header before the header itself goes.
                If Not PR_InvoiceReturnD.Delete_4(RowID_) Then Exit Try

                Dim ColNames() As Object = {RowID}
                Dim ColValues() As Object = {RowID_}

                ' The delete builder gets the RowID column and value as one-element arrays and
                ' applies them as the row filter.
                cm = SQL_Builder.Build_Delete_Command(TableName_, ColNames, ColValues)
                With cm
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With

                cm.ExecuteNonQuery()

                RetVal = True

            Catch sqlExc As SqlException
                With Err_
                    .ErrDesc = sqlExc.Message
                    .ErrNumber = Err.Number.ToString & "/" & sqlExc.ErrorCode.ToString()
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
            Catch exc As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
            Finally
                cm.Dispose()
            End Try

            Return RetVal
        End Function

        ''' <summary>
        ''' Returns every column of one header row as a DataTable. The table is empty when no row
        ''' matches, which CanEdit and CanDelete read as "record not found".
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
            Dim ds As New DataSet
            Dim da As New SqlDataAdapter
            ' Opens a separate connection rather than using Connection_, so this read runs outside
            ' the caller's transaction.
            Dim cn As New SqlConnection(CnString)
            Dim cm As New SqlCommand
            Try
                cn.Open()
                ' The filter text and parameter name are both built from the RowID constant,
                ' giving "RowID = @RowID".
                cm = SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)
                With cm
                    .Connection = cn
                    .CommandTimeout = 2000

                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With

                da.SelectCommand = cm
                ' Fill creates one table in ds; the Return below takes Tables(0).
                da.Fill(ds)
            Catch sqlExc As SqlException
                With Err_
                    .ErrDesc = sqlExc.Message
                    .ErrNumber = Err.Number.ToString & "/" & sqlExc.ErrorCode.ToString()
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
                ' Unlike the write methods, reads record the error and then rethrow, so the caller
                ' receives the exception and no table is returned.
                Throw
            Catch exc As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
                Throw
            Finally
                cm.Dispose()
                da.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            ' Reached only when Fill succeeded, because both catch blocks rethrow.
            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' Returns the current company's headers joined with vendor and supplier codes and names,
        ''' the receipt/payment document number, any matching accounting document and its financial
        ''' year, and the inserting and updating user names. -1 for a person filter skips that
        ''' filter, SearchDocs_ chooses an optional date or document-number range, and Where_ is
        ''' added after everything else.
        ''' </summary>
        Public Function Select_All(ByVal GN_Person_GN_Fix_PersonType_ID_Vendor_ As Long _
                                , ByVal GN_Person_GN_Fix_PersonType_ID_Supplier_ As Long _
                                , ByVal FDate_1_ As String _
                                , ByVal FDate_2_ As String _
                                , ByVal DocNo_1_ As Long _
                                , ByVal DocNo_2_ As Long _
                                , ByVal SearchDocs_ As Enums.SearchDocs _
                                , ByVal Where_ As String _
                                ) As DataTable
            Dim ds As New DataSet
            Dim da As New SqlDataAdapter
            Dim cn As New SqlConnection(CnString)
            Dim cm As New SqlCommand
            Try
                Dim SelectStr As String = ""
                ' Inner query: A is the header, PFPT_1/P_1 resolve the vendor, PFPT_2/P_2 the
                ' supplier, RPH the linked receipt/payment, DD/DH/FY the accounting document and
                ' year, U1/U2 the users.
                SelectStr += "SELECT A.*" & vbCrLf
                SelectStr += ",PFPT_1.RowCode AS GN_Person_GN_Fix_PersonType_ID_Vendor_C" & vbCrLf
                SelectStr += ",P_1.RowName AS GN_Person_ID_Vendor_N" & vbCrLf
                SelectStr += ",PFPT_2.RowCode AS GN_Person_GN_Fix_PersonType_ID_Supplier_C" & vbCrLf
                SelectStr += ",P_2.RowName AS GN_Person_ID_Supplier_N" & vbCrLf
                SelectStr += ",RPH.DocNo AS RPH_DocNo" & vbCrLf
                SelectStr += "" & vbCrLf
                SelectStr += ",DD.AC_DocH_ID " & vbCrLf
                SelectStr += ",DH.DocNo AS DocH_DocNo" & vbCrLf
                SelectStr += ",FY.RowName AS AC_FinancialYear_ID_N" & vbCrLf
                SelectStr += ",U1.RowName AS InsertedBy_N" & vbCrLf
                SelectStr += ",U2.RowName AS UpdatedBy_N" & vbCrLf
                SelectStr += "FROM PR_InvoiceReturnH A " & vbCrLf
                ' Every join is LEFT, so a header with no vendor, supplier, link or accounting
                ' document is still returned, with NULL in the joined columns.
                SelectStr += "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_1 ON A.GN_Person_GN_Fix_PersonType_ID_Vendor = PFPT_1.RowID" & vbCrLf
                SelectStr += "LEFT JOIN GN_Person P_1 ON PFPT_1.GN_Person_ID = P_1.RowID" & vbCrLf
                SelectStr += "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_2 ON A.GN_Person_GN_Fix_PersonType_ID_Supplier = PFPT_2.RowID" & vbCrLf
                SelectStr += "LEFT JOIN GN_Person P_2 ON PFPT_2.GN_Person_ID = P_2.RowID" & vbCrLf
                SelectStr += "LEFT JOIN TR_RecPayH RPH ON A.TR_RecPayH_ID = RPH.RowID" & vbCrLf
                SelectStr += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                SelectStr += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
                ' Matches accounting detail rows whose AutoDocID equals this header's RowID,
                ' restricted by the fixed values 31 and 1. If several detail rows match one
                ' header, that header appears once per matching row.
                SelectStr += "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 31 AND DD.AutoDoc_Recognition = 1" & vbCrLf
                SelectStr += "LEFT JOIN AC_DocH DH ON DD.AC_DocH_ID = DH.RowID" & vbCrLf
                SelectStr += "LEFT JOIN AC_FinancialYear FY ON DH.AC_FinancialYear_ID = FY.RowID" & vbCrLf
                ' The company filter is always present, so no call can list another company's
                ' headers.
                SelectStr += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' -1 means "any vendor" here and "any supplier" below. Any other value, even one
                ' matching no row, adds an equality filter.
                If GN_Person_GN_Fix_PersonType_ID_Vendor_ <> -1 Then
                    SelectStr += "AND (A.GN_Person_GN_Fix_PersonType_ID_Vendor = @GN_Person_GN_Fix_PersonType_ID_Vendor)" & vbCrLf
                End If
                If GN_Person_GN_Fix_PersonType_ID_Supplier_ <> -1 Then
                    SelectStr += "AND (A.GN_Person_GN_Fix_PersonType_ID_Supplier = @GN_Person_GN_Fix_PersonType_ID_Supplier)" & vbCrLf
                End If
                ' All adds no condition. The date range compares FDate as text with BETWEEN, which
                ' only orders correctly when all stored date strings share one fixed-width format.
                ' Both ends are inclusive.
                Select Case SearchDocs_
                    Case Enums.SearchDocs.All
                    Case Enums.SearchDocs.BasedOnDateRange
                        SelectStr += "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
                    Case Enums.SearchDocs.BasedOnDocNoRange
                        SelectStr += "AND (A.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf
                End Select
                SelectStr += "" & vbCrLf

                Dim FinalSelectStr As String = ""
                ' READ UNCOMMITTED lets the query read without waiting on locks held by other
                ' transactions, so it can also return rows those transactions have not yet
                ' committed.
                FinalSelectStr += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                FinalSelectStr += "SELECT * FROM " & vbCrLf
                ' Wrapping the query as derived table Q lets Where_ filter on aliased columns such
                ' as GN_Person_ID_Vendor_N or DocH_DocNo, which a plain WHERE on the inner query
                ' could not refer to.
                FinalSelectStr += "(" & SelectStr & ")Q" & vbCrLf
                FinalSelectStr += "WHERE (1=1) " & vbCrLf
                ' Where_ is appended verbatim after "WHERE (1=1)", so it must be empty or start
                ' with AND followed by valid SQL on Q's columns.
                FinalSelectStr += Where_ & vbCrLf
                FinalSelectStr += "" & vbCrLf

                cn.Open()

                With cm
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = FinalSelectStr

                    ' Every parameter is added whether or not its condition was appended; SQL
                    ' Server ignores parameters the text does not use, so unused range values do
                    ' no harm.
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Vendor", GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Supplier", GN_Person_GN_Fix_PersonType_ID_Supplier_)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                End With

                da.SelectCommand = cm
                da.Fill(ds)
            Catch sqlExc As SqlException
                With Err_
                    .ErrDesc = sqlExc.Message
                    .ErrNumber = Err.Number.ToString & "/" & sqlExc.ErrorCode.ToString()
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
                Throw
            Catch exc As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
                Throw
            Finally
                cm.Dispose()
                da.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' Returns True when no other header of the current company has DocNo_. Pass the RowID of
        ''' the record being edited so it does not count itself; for a new record, pass an id no
        ''' existing row has.
        ''' </summary>
        Public Function IsUnique_DocNo(ByVal DocNo_ As Long _
                        , ByVal RowID_ As Long _
                        ) As Boolean
            Dim RetVal As Boolean = False
            Dim cn As New SqlConnection(CnString)
            Dim cm As New SqlCommand
            Try
                Dim ResultCount As Long = Nothing

                Dim SelectStr As String = ""
                ' The count reads uncommitted rows too, so a DocNo held by another user's open
                ' transaction already counts as taken.
                SelectStr += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SelectStr += "SELECT COUNT(*) " & vbCrLf
                SelectStr += "FROM PR_InvoiceReturnH A" & vbCrLf
                SelectStr += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                SelectStr += "AND (A.DocNo = @DocNo)" & vbCrLf
                ' Excludes the row being edited. Example: DocNo 15 stored on RowID 7; checking
                ' (15, 7) counts 0 and returns True, checking (15, 8) counts 1 and returns False.
                SelectStr += "AND (A.RowID <> @RowID)" & vbCrLf
                SelectStr += "" & vbCrLf

                cn.Open()
                With cm
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SelectStr

                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@DocNo", DocNo_)
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                ResultCount = Nothing
                ' COUNT(*) returns a single number, and 0 is the fallback given to
                ' GetNumericValue.
                ResultCount = CType(WelmeviaValidation.Validating.GetNumericValue(cm.ExecuteScalar, 0), Long)

                ' Any count other than 0 means duplicate. If an exception is caught instead,
                ' RetVal stays False, so a failed check also reads as "not unique".
                If ResultCount = 0 Then
                    RetVal = True
                Else
                    RetVal = False
                End If

            Catch sqlExc As SqlException
                With Err_
                    .ErrDesc = sqlExc.Message
                    .ErrNumber = Err.Number.ToString & "/" & sqlExc.ErrorCode.ToString()
                    .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
                End With
            Catch exc As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
                End With
            Finally
                cm = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return RetVal
        End Function

        ''' <summary>
        ''' Suggests the next document number for the current company: one more than the highest
        ''' DocNo in use, or 1 when the company has none.
        ''' </summary>
        Public Function Get_New_DocNo() As Long
            Dim RetVal As Long = 1
            Dim cn As New SqlConnection(CnString)
            Dim cm As New SqlCommand
            Try
                Dim SelectStr As String = ""
                SelectStr += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                ' ISNULL covers a company with no rows, where MAX is NULL. Existing numbers 3, 7
                ' and 12 give 13; gaps below the maximum are not reused. The number is not
                ' reserved, so IsUnique_DocNo can confirm it at save time.
                SelectStr += "SELECT ISNULL(MAX(A.DocNo),0) + 1" & vbCrLf
                SelectStr += "FROM PR_InvoiceReturnH A" & vbCrLf
                SelectStr += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                SelectStr += "" & vbCrLf

                cn.Open()
                With cm
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SelectStr

                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                End With

                ' RetVal starts at 1, so after a caught exception the method still returns 1.
                RetVal = CType(WelmeviaValidation.Validating.GetNumericValue(cm.ExecuteScalar, 1), Long)

            Catch sqlExc As SqlException
                With Err_
                    .ErrDesc = sqlExc.Message
                    .ErrNumber = Err.Number.ToString & "/" & sqlExc.ErrorCode.ToString()
                    .ErrRutine = ClassFullName_ & "Get_New_DocNo"
                End With
            Catch exc As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_New_DocNo"
                End With
            Finally
                cm = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return RetVal
        End Function

        ''' <summary>
        ''' Reads the stored SumItemTot of one header. A caught exception returns 0, the Decimal
        ''' default, so on failure 0 cannot be told apart from a real zero total.
        ''' </summary>
        Public Function Get_SumItemTot(ByVal RowID_ As Long) As Decimal
            Dim RetVal As Decimal = Nothing
            Dim cn As New SqlConnection(CnString)
            Dim cm As New SqlCommand
            Try
                Dim SelectStr As String = ""
                SelectStr += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SelectStr += "SELECT SumItemTot " & vbCrLf
                SelectStr += "FROM PR_InvoiceReturnH A" & vbCrLf
                SelectStr += "WHERE (A.RowID = @RowID)" & vbCrLf
                SelectStr += "" & vbCrLf

                cn.Open()
                With cm
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SelectStr

                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                ' 0 is the fallback given to GetNumericValue; its result goes straight into the
                ' Decimal RetVal.
                RetVal = WelmeviaValidation.Validating.GetNumericValue(cm.ExecuteScalar, 0)

            Catch sqlExc As SqlException
                With Err_
                    .ErrDesc = sqlExc.Message
                    .ErrNumber = Err.Number.ToString & "/" & sqlExc.ErrorCode.ToString()
                    .ErrRutine = ClassFullName_ & "Get_SumItemTot"
                End With
            Catch exc As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_SumItemTot"
                End With
            Finally
                cm = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return RetVal
        End Function

        ''' <summary>
        ''' Returns the vendor link id stored on a header, or -1. The -1 matches the "no filter"
        ''' value of Select_All and the sentinel Update_* methods turn into NULL.
        ''' </summary>
        Public Function Get_GN_Person_GN_Fix_PersonType_ID_Vendor(ByVal RowID_ As Long) As Long
            Dim RetVal As Long = -1
            Dim cn As New SqlConnection(CnString)
            Dim cm As New SqlCommand
            Try
                Dim SelectStr As String = ""
                SelectStr += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SelectStr += "SELECT GN_Person_GN_Fix_PersonType_ID_Vendor " & vbCrLf
                SelectStr += "FROM PR_InvoiceReturnH A" & vbCrLf
                SelectStr += "WHERE (A.RowID = @RowID)" & vbCrLf
                SelectStr += "" & vbCrLf

                cn.Open()
                With cm
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SelectStr

                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                ' -1 is the fallback given to GetNumericValue, and RetVal also starts at -1, so a
                ' caught exception likewise returns -1.
                RetVal = CType(WelmeviaValidation.Validating.GetNumericValue(cm.ExecuteScalar, -1), Long)

            Catch sqlExc As SqlException
                With Err_
                    .ErrDesc = sqlExc.Message
                    .ErrNumber = Err.Number.ToString & "/" & sqlExc.ErrorCode.ToString()
                    .ErrRutine = ClassFullName_ & "Get_GN_Person_GN_Fix_PersonType_ID_Vendor"
                End With
            Catch exc As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_GN_Person_GN_Fix_PersonType_ID_Vendor"
                End With
            Finally
                cm = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return RetVal
        End Function

        ''' <summary>
        ''' Same as the vendor getter, for the supplier column, with -1 as the value for none or
        ''' failure.
        ''' </summary>
        Public Function Get_GN_Person_GN_Fix_PersonType_ID_Supplier(ByVal RowID_ As Long) As Long
            Dim RetVal As Long = -1
            Dim cn As New SqlConnection(CnString)
            Dim cm As New SqlCommand
            Try
                Dim SelectStr As String = ""
                SelectStr += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SelectStr += "SELECT GN_Person_GN_Fix_PersonType_ID_Supplier " & vbCrLf
                SelectStr += "FROM PR_InvoiceReturnH A" & vbCrLf
                SelectStr += "WHERE (A.RowID = @RowID)" & vbCrLf
                SelectStr += "" & vbCrLf

                cn.Open()
                With cm
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SelectStr

                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                RetVal = CType(WelmeviaValidation.Validating.GetNumericValue(cm.ExecuteScalar, -1), Long)

            Catch sqlExc As SqlException
                With Err_
                    .ErrDesc = sqlExc.Message
                    .ErrNumber = Err.Number.ToString & "/" & sqlExc.ErrorCode.ToString()
                    .ErrRutine = ClassFullName_ & "Get_GN_Person_GN_Fix_PersonType_ID_Supplier"
                End With
            Catch exc As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_GN_Person_GN_Fix_PersonType_ID_Supplier"
                End With
            Finally
                cm = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return RetVal
        End Function

        ''' <summary>
        ''' Returns the linked purchase-invoice header id, or -1. Passing the result to
        ''' Update_PR_InvoiceH_ID stores NULL again when it is -1.
        ''' </summary>
        Public Function Get_PR_InvoiceH_ID(ByVal RowID_ As Long) As Long
            Dim RetVal As Long = -1
            Dim cn As New SqlConnection(CnString)
            Dim cm As New SqlCommand
            Try
                Dim SelectStr As String = ""
                SelectStr += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SelectStr += "SELECT PR_InvoiceH_ID " & vbCrLf
                SelectStr += "FROM PR_InvoiceReturnH A" & vbCrLf
                SelectStr += "WHERE (A.RowID = @RowID)" & vbCrLf
                SelectStr += "" & vbCrLf

                cn.Open()
                With cm
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SelectStr

                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                RetVal = CType(WelmeviaValidation.Validating.GetNumericValue(cm.ExecuteScalar, -1), Long)

            Catch sqlExc As SqlException
                With Err_
                    .ErrDesc = sqlExc.Message
                    .ErrNumber = Err.Number.ToString & "/" & sqlExc.ErrorCode.ToString()
                    .ErrRutine = ClassFullName_ & "Get_PR_InvoiceH_ID"
                End With
            Catch exc As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_PR_InvoiceH_ID"
                End With
            Finally
                cm = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return RetVal
        End Function

        ''' <summary>
        ''' Returns the linked receipt/payment header id, or -1, in the same round-trip form as the
        ''' invoice link.
        ''' </summary>
        Public Function Get_TR_RecPayH_ID(ByVal RowID_ As Long) As Long
            Dim RetVal As Long = -1
            Dim cn As New SqlConnection(CnString)
            Dim cm As New SqlCommand
            Try
                Dim SelectStr As String = ""
                SelectStr += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SelectStr += "SELECT TR_RecPayH_ID " & vbCrLf
                SelectStr += "FROM PR_InvoiceReturnH A" & vbCrLf
                SelectStr += "WHERE (A.RowID = @RowID)" & vbCrLf
                SelectStr += "" & vbCrLf

                cn.Open()
                With cm
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SelectStr

                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                RetVal = CType(WelmeviaValidation.Validating.GetNumericValue(cm.ExecuteScalar, -1), Long)

            Catch sqlExc As SqlException
                With Err_
                    .ErrDesc = sqlExc.Message
                    .ErrNumber = Err.Number.ToString & "/" & sqlExc.ErrorCode.ToString()
                    .ErrRutine = ClassFullName_ & "Get_TR_RecPayH_ID"
                End With
            Catch exc As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_TR_RecPayH_ID"
                End With
            Finally
                cm = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return RetVal
        End Function

        ''' <summary>
        ''' Returns the header's FDate string; on a caught exception the result is the empty string
        ''' RetVal starts with.
        ''' </summary>
        Public Function Get_FDate(ByVal RowID_ As Long) As String
            Dim RetVal As String = ""
            Dim cn As New SqlConnection(CnString)
            Dim cm As New SqlCommand
            Try
                Dim SelectStr As String = ""
                SelectStr += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SelectStr += "SELECT FDate " & vbCrLf
                SelectStr += "FROM PR_InvoiceReturnH A" & vbCrLf
                SelectStr += "WHERE (A.RowID = @RowID)" & vbCrLf
                SelectStr += "" & vbCrLf

                cn.Open()
                With cm
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SelectStr

                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                ' Converted with GetStringValue; the second argument is the fallback passed to
                ' that library call.
                RetVal = WelmeviaValidation.Validating.GetStringValue(cm.ExecuteScalar, 0)

            Catch sqlExc As SqlException
                With Err_
                    .ErrDesc = sqlExc.Message
                    .ErrNumber = Err.Number.ToString & "/" & sqlExc.ErrorCode.ToString()
                    .ErrRutine = ClassFullName_ & "Get_FDate"
                End With
            Catch exc As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_FDate"
                End With
            Finally
                cm = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return RetVal
        End Function

        ''' <summary>
        ''' Returns the current company's headers that have no matching accounting detail row under
        ''' the fixed values 31 and 1. These are the candidates for creating an accounting document,
        ''' with the same joined columns as Select_All.
        ''' </summary>
        Public Function Select_For_AutoDoc(ByVal Where_ As String) As DataTable
            Dim ds As New DataSet
            Dim da As New SqlDataAdapter
            Dim cn As New SqlConnection(CnString)
            Dim cm As New SqlCommand
            Try
                Dim SelectStr As String = ""
                SelectStr += "SELECT A.*" & vbCrLf
                SelectStr += ",PFPT_1.RowCode AS GN_Person_GN_Fix_PersonType_ID_Vendor_C" & vbCrLf
                SelectStr += ",P_1.RowName AS GN_Person_ID_Vendor_N" & vbCrLf
                SelectStr += ",PFPT_2.RowCode AS GN_Person_GN_Fix_PersonType_ID_Supplier_C" & vbCrLf
                SelectStr += ",P_2.RowName AS GN_Person_ID_Supplier_N" & vbCrLf
                SelectStr += ",RPH.DocNo AS RPH_DocNo" & vbCrLf
                SelectStr += "" & vbCrLf
                SelectStr += ",DD.AC_DocH_ID " & vbCrLf
                SelectStr += ",DH.DocNo AS DocH_DocNo" & vbCrLf
                SelectStr += ",FY.RowName AS AC_FinancialYear_ID_N" & vbCrLf
                SelectStr += ",U1.RowName AS InsertedBy_N" & vbCrLf
                SelectStr += ",U2.RowName AS UpdatedBy_N" & vbCrLf
                SelectStr += "FROM PR_InvoiceReturnH A " & vbCrLf
                SelectStr += "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_1 ON A.GN_Person_GN_Fix_PersonType_ID_Vendor = PFPT_1.RowID" & vbCrLf
                SelectStr += "LEFT JOIN GN_Person P_1 ON PFPT_1.GN_Person_ID = P_1.RowID" & vbCrLf
                SelectStr += "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_2 ON A.GN_Person_GN_Fix_PersonType_ID_Supplier = PFPT_2.RowID" & vbCrLf
                SelectStr += "LEFT JOIN GN_Person P_2 ON PFPT_2.GN_Person_ID = P_2.RowID" & vbCrLf
                SelectStr += "LEFT JOIN TR_RecPayH RPH ON A.TR_RecPayH_ID = RPH.RowID" & vbCrLf
                SelectStr += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                SelectStr += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
                SelectStr += "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 31 AND DD.AutoDoc_Recognition = 1" & vbCrLf
                SelectStr += "LEFT JOIN AC_DocH DH ON DD.AC_DocH_ID = DH.RowID" & vbCrLf
                SelectStr += "LEFT JOIN AC_FinancialYear FY ON DH.AC_FinancialYear_ID = FY.RowID" & vbCrLf
                ' LEFT JOIN plus DD.RowID IS NULL keeps only headers with no matching AC_DocD row.
                ' The DH, FY and DocH_DocNo columns are therefore always NULL in this result.
                SelectStr += "WHERE (DD.RowID IS NULL)" & vbCrLf
                SelectStr += "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                SelectStr += "" & vbCrLf

                Dim FinalSelectStr As String = ""
                FinalSelectStr += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                FinalSelectStr += "SELECT * FROM " & vbCrLf
                FinalSelectStr += "(" & SelectStr & ")Q" & vbCrLf
                FinalSelectStr += "WHERE (1=1) " & vbCrLf
                ' Where_ is appended verbatim, as in Select_All, and must start with AND when not
                ' empty.
                FinalSelectStr += Where_ & vbCrLf
                FinalSelectStr += "" & vbCrLf

                cn.Open()

                With cm
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = FinalSelectStr

                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                End With

                da.SelectCommand = cm
                da.Fill(ds)
            Catch sqlExc As SqlException
                With Err_
                    .ErrDesc = sqlExc.Message
                    .ErrNumber = Err.Number.ToString & "/" & sqlExc.ErrorCode.ToString()
                    .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
                End With
                Throw
            Catch exc As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
                End With
                Throw
            Finally
                cm.Dispose()
                da.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' Decides whether a header may be edited. The row must exist; if an accounting document
        ''' was generated from it, that document must not be locked and must belong to the current
        ''' financial year. When IsShowErrMsg_ is True, a refusal also shows the message stored in
        ''' Err_.
        ''' </summary>
        Public Function CanEdit(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
            Dim RetVal As Boolean = False
            ' Clears Err_ first, so the only message left on a refusal is the one set in this
            ' method.
            Err_.ClearErr()

            ' Select_By_RowID rethrows on database errors, so such an exception leaves CanEdit
            ' without any message being shown.
            Dim DT As DataTable = Select_By_RowID(RowID_)
            If DT.Rows.Count > 0 Then
                Dim AC_DocD As New ERP_DatabaseLayer.Accounting.AC_DocD
                Dim AC_DocH As New ERP_DatabaseLayer.Accounting.AC_DocH
                ' -1 means no accounting document is linked to this header; the row can then be
                ' edited freely.
                Dim AC_DocH_ID_ As Long = AC_DocD.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.PR_InvoiceReturnH, RowID_)

                ' Only a linked accounting document adds the lock and year checks; both reasons
                ' are checked in this order, so a locked document from another year reports the
                ' lock.
                If AC_DocH_ID_ <> -1 Then
                    Dim DT_ACDH As DataTable = AC_DocH.Select_By_RowID(AC_DocH_ID_)
                    Dim AC_FinancialYear_ID_ As Long = -1
                    If DT_ACDH.Rows.Count > 0 Then
                        ' If the accounting header row is missing, the year stays -1, which fails
                        ' the year test below unless the current year's RowID is itself -1.
                        AC_FinancialYear_ID_ = CType(WelmeviaValidation.Validating.GetNumericValue(DT_ACDH.Rows(0).Item("AC_FinancialYear_ID"), -1), Long)
                    End If

                    ' Checked before the year, so a locked document always gives the lock message.
                    ' The final False argument is passed through to IsLocked unchanged.
                    If General.Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID_, False) Then
                        Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                    ElseIf AC_FinancialYear_ID_ <> CurrentFinancialYearInfo_.RowID Then
                        Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان ویرایش وجود ندارد"
                    Else
                        RetVal = True
                    End If
                Else
                    RetVal = True
                End If
            Else
                Err_.ErrDesc = "رکورد انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد"
            End If

            ' The message appears only when access is refused and the caller asked for it; on
            ' success nothing is shown.
            If (Not RetVal) And IsShowErrMsg_ Then
                Err_.MsgErr()
            End If

            Return RetVal
        End Function

        ''' <summary>
        ''' Like CanEdit, but it first refuses when a warehouse output document is recorded for this
        ''' header, then applies the same accounting lock and financial-year rules.
        ''' </summary>
        Public Function CanDelete(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
            Dim RetVal As Boolean = False
            Err_.ClearErr()

            Dim DT As DataTable = Select_By_RowID(RowID_)
            If DT.Rows.Count > 0 Then

                Dim WH_OutputDocH As New ERP_DatabaseLayer.Warehouse.WH_OutputDocH
                ' The type value 2 is the same one Select_For_WH_OutputDocH filters
                ' WODH.WH_Fix_OutputDocHType_ID on, so the two methods agree on which output
                ' documents block a header. -1 means none was found.
                Dim WH_OutputDocH_RowID_ As Long = WH_OutputDocH.Get_RowID(2, RowID_, False)
                If WH_OutputDocH_RowID_ <> -1 Then
                    Err_.ErrDesc = "برای این فاکتور حواله انبار ثبت شده است، امکان حذف وجود ندارد"
                Else
                    Dim AC_DocD As New ERP_DatabaseLayer.Accounting.AC_DocD
                    Dim AC_DocH As New ERP_DatabaseLayer.Accounting.AC_DocH

                    Dim AC_DocH_ID_ As Long = AC_DocD.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.PR_InvoiceReturnH, RowID_)

                    ' With no warehouse document, the accounting checks run exactly as in CanEdit,
                    ' with messages that speak of deletion instead of editing.
                    If AC_DocH_ID_ <> -1 Then
                        Dim DT_ACDH As DataTable = AC_DocH.Select_By_RowID(AC_DocH_ID_)
                        Dim AC_FinancialYear_ID_ As Long = -1
                        If DT_ACDH.Rows.Count > 0 Then
                            AC_FinancialYear_ID_ = CType(WelmeviaValidation.Validating.GetNumericValue(DT_ACDH.Rows(0).Item("AC_FinancialYear_ID"), -1), Long)
                        End If

                        If General.Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID_, False) Then
                            Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                        ElseIf AC_FinancialYear_ID_ <> CurrentFinancialYearInfo_.RowID Then
                            Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                        Else
                            RetVal = True
                        End If
                    Else
                        RetVal = True
                    End If
                End If
            Else
                Err_.ErrDesc = "رکورد انتخاب شده در پایگاه داده یافت نشد، امکان حذف وجود ندارد"
            End If

            If (Not RetVal) And IsShowErrMsg_ Then
                Err_.MsgErr()
            End If

            Return RetVal
        End Function

        ''' <summary>
        ''' Lists the current company's headers that have no warehouse output document of type 2
        ''' yet, with the same person filters, range choice and trailing Where_ as Select_All, but
        ''' without the accounting columns.
        ''' </summary>
        Public Function Select_For_WH_OutputDocH(ByVal GN_Person_GN_Fix_PersonType_ID_Vendor_ As Long _
                                               , ByVal GN_Person_GN_Fix_PersonType_ID_Supplier_ As Long _
                                               , ByVal FDate_1_ As String _
                                               , ByVal FDate_2_ As String _
                                               , ByVal DocNo_1_ As Long _
                                               , ByVal DocNo_2_ As Long _
                                               , ByVal SearchDocs_ As Enums.SearchDocs _
                                               , ByVal Where_ As String _
                                               ) As DataTable
            Dim ds As New DataSet
            Dim da As New SqlDataAdapter
            Dim cn As New SqlConnection(CnString)
            Dim cm As New SqlCommand
            Try
                Dim SelectStr As String = ""
                SelectStr += "SELECT A.*" & vbCrLf
                SelectStr += ",PFPT_1.RowCode AS GN_Person_GN_Fix_PersonType_ID_Vendor_C" & vbCrLf
                SelectStr += ",P_1.RowName AS GN_Person_ID_Vendor_N" & vbCrLf
                SelectStr += ",PFPT_2.RowCode AS GN_Person_GN_Fix_PersonType_ID_Supplier_C" & vbCrLf
                SelectStr += ",P_2.RowName AS GN_Person_ID_Supplier_N" & vbCrLf
                SelectStr += ",RPH.DocNo AS RPH_DocNo" & vbCrLf
                SelectStr += ",U1.RowName AS InsertedBy_N" & vbCrLf
                SelectStr += ",U2.RowName AS UpdatedBy_N" & vbCrLf
                SelectStr += "FROM PR_InvoiceReturnH A " & vbCrLf
                SelectStr += "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_1 ON A.GN_Person_GN_Fix_PersonType_ID_Vendor = PFPT_1.RowID" & vbCrLf
                SelectStr += "LEFT JOIN GN_Person P_1 ON PFPT_1.GN_Person_ID = P_1.RowID" & vbCrLf
                SelectStr += "LEFT JOIN GN_Person_GN_Fix_PersonType PFPT_2 ON A.GN_Person_GN_Fix_PersonType_ID_Supplier = PFPT_2.RowID" & vbCrLf
                SelectStr += "LEFT JOIN GN_Person P_2 ON PFPT_2.GN_Person_ID = P_2.RowID" & vbCrLf
                SelectStr += "LEFT JOIN TR_RecPayH RPH ON A.TR_RecPayH_ID = RPH.RowID" & vbCrLf
                ' A header with a matching WODH row of type 2 is dropped by the IS NULL test
                ' below, so this list shrinks as output documents are recorded.
                SelectStr += "LEFT JOIN WH_OutputDocH WODH ON A.RowID = WODH.AutoDocID AND WODH.WH_Fix_OutputDocHType_ID = 2" & vbCrLf
                SelectStr += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                SelectStr += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
                SelectStr += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' Anti-join on WODH: only headers with no output document of type 2 are returned.
                SelectStr += "AND (WODH.RowID IS NULL)" & vbCrLf

                If GN_Person_GN_Fix_PersonType_ID_Vendor_ <> -1 Then
                    SelectStr += "AND (A.GN_Person_GN_Fix_PersonType_ID_Vendor = @GN_Person_GN_Fix_PersonType_ID_Vendor)" & vbCrLf
                End If
                If GN_Person_GN_Fix_PersonType_ID_Supplier_ <> -1 Then
                    SelectStr += "AND (A.GN_Person_GN_Fix_PersonType_ID_Supplier = @GN_Person_GN_Fix_PersonType_ID_Supplier)" & vbCrLf
                End If
                Select Case SearchDocs_
                    Case Enums.SearchDocs.All
                    Case Enums.SearchDocs.BasedOnDateRange
                        SelectStr += "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbCrLf
                    Case Enums.SearchDocs.BasedOnDocNoRange
                        SelectStr += "AND (A.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbCrLf
                End Select
                SelectStr += "" & vbCrLf

                Dim FinalSelectStr As String = ""
                FinalSelectStr += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                FinalSelectStr += "SELECT * FROM " & vbCrLf
                FinalSelectStr += "(" & SelectStr & ")Q" & vbCrLf
                FinalSelectStr += "WHERE (1=1) " & vbCrLf
                FinalSelectStr += Where_ & vbCrLf
                FinalSelectStr += "" & vbCrLf

                cn.Open()

                With cm
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = FinalSelectStr

                    ' All parameters are added, as in Select_All, even when the vendor, supplier
                    ' or range conditions were left out.
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Vendor", GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    .Parameters.AddWithValue("@GN_Person_GN_Fix_PersonType_ID_Supplier", GN_Person_GN_Fix_PersonType_ID_Supplier_)
                    .Parameters.AddWithValue("@FDate_1", FDate_1_)
                    .Parameters.AddWithValue("@FDate_2", FDate_2_)
                    .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                    .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
                End With

                da.SelectCommand = cm
                da.Fill(ds)
            Catch sqlExc As SqlException
                With Err_
                    .ErrDesc = sqlExc.Message
                    .ErrNumber = Err.Number.ToString & "/" & sqlExc.ErrorCode.ToString()
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
                Throw
            Catch exc As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
                Throw
            Finally
                cm.Dispose()
                da.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return ds.Tables(0)
        End Function

    End Class
End Namespace
