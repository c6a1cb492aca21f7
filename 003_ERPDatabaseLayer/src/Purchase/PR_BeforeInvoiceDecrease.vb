' Stores and reads the decrease rows attached to a before-invoice header. Insert_ and Delete_ run
' on the caller's connection and transaction, so those must be supplied through the constructor or
' properties first. After each change they have PR_BeforeInvoiceD recompute the header summary
' within that same transaction. Reads open their own connection from CnString and use READ
' UNCOMMITTED. Failures are recorded in Err_ under the routine name. Writes then return False,
' selects rethrow, and the scalar getters return a fallback value.
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary

Namespace Purchase
Public Class PR_BeforeInvoiceDecrease
#Region "Definitions"
    ''' <summary>
    ''' Prefix for Err_.ErrRutine, so a failure in Insert_ is logged as
    ''' "ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceDecrease.Insert_".
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceDecrease."
    ''' <summary>
    ''' Table and column names are used both to build SQL text and to name parameters, so each value
    ''' must match the database column exactly.
    ''' </summary>
    Public Const TableName_ As String = "PR_BeforeInvoiceDecrease"
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const PR_BeforeInvoiceH_ID As String = "PR_BeforeInvoiceH_ID"
    Public Const PR_InvoiceDecreaseType_ID As String = "PR_InvoiceDecreaseType_ID"
    Public Const PR_Fix_PercentOrPrice_ID As String = "PR_Fix_PercentOrPrice_ID"
    Public Const DecreasePercent As String = "DecreasePercent"
    Public Const DecreaseTot As String = "DecreaseTot"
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
    ''' Used only by Insert_ and Delete_; the read methods ignore these and open a separate
    ''' connection.
    ''' </summary>
    Private Transaction_ As SqlClient.SqlTransaction
    Private Connection_ As SqlClient.SqlConnection

    Public Property Transaction() As SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlClient.SqlTransaction)
            Transaction_ = value
        End Set
    End Property
    Public Property Connection() As SqlClient.SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlClient.SqlConnection)
            Connection_ = value
        End Set
    End Property
    ''' <summary>
    ''' Binds writes to an open connection and transaction owned by the caller, which also commits
    ''' or rolls back.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves Transaction_ and Connection_ as Nothing, so both properties must be set before
    ''' Insert_ or Delete_ can execute.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Returns True only when both the insert and the header re-summary succeed; company, user,
    ''' date and time are filled from session globals rather than taken as parameters.
    ''' </summary>
    Public Function Insert_(ByVal PR_BeforeInvoiceH_ID_ As Int64 _
                         , ByVal PR_InvoiceDecreaseType_ID_ As Int64 _
                         , ByVal PR_Fix_PercentOrPrice_ID_ As Int32 _
                         , ByVal DecreasePercent_ As Decimal _
                         , ByVal DecreaseTot_ As Decimal _
                         , ByVal RowDesc_ As String _
                         , ByVal UniqueIdentifierValue_ As String _
                         ) As Boolean

        Dim ResultBln As Boolean = False
        Dim cmd_ As New SqlClient.SqlCommand

        Try
            ' Columns here and values in ValuesObj_ are paired by position, so a new column needs
            ' its value at the same index in both arrays.
            Dim FieldsVStr_() As Object = {GN_Company_ID _
                                           , PR_BeforeInvoiceH_ID _
                                           , PR_InvoiceDecreaseType_ID _
                                           , PR_Fix_PercentOrPrice_ID _
                                           , DecreasePercent _
                                           , DecreaseTot _
                                           , RowDesc _
                                           , InsertedBy _
                                           , FDateInsert _
                                           , FTimeInsert _
                                           , UniqueIdentifierValue}

            ' CInt narrows the company and user IDs; the insert date comes from
            ' FarsiDate.strFarsiDate and the time from MyFormatTime.
            Dim ValuesObj_() As Object = {CInt(CurrentCompanyInfo_.RowID) _
                                          , PR_BeforeInvoiceH_ID_ _
                                          , PR_InvoiceDecreaseType_ID_ _
                                          , PR_Fix_PercentOrPrice_ID_ _
                                          , DecreasePercent_ _
                                          , DecreaseTot_ _
                                          , RowDesc_ _
                                          , CInt(CurrentUserInfo_.RowID) _
                                          , FarsiDate.strFarsiDate _
                                          , Common.Common.MyFormatTime() _
                                          , UniqueIdentifierValue_}

            cmd_ = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, FieldsVStr_, ValuesObj_)

            With cmd_
                .Connection = Connection_
                .Transaction = Transaction_
                ' Timeout in seconds for the insert statement.
                .CommandTimeout = 300
            End With
            cmd_.ExecuteNonQuery()

            ' The header summary is recomputed in the same transaction so header totals include
            ' this row. If that fails, Exit Try leaves the result False, but the inserted row
            ' stays in the caller's transaction.
            Dim PR_BeforeInvoiceD_ As New PR_BeforeInvoiceD(Transaction_, Connection_)
            If PR_BeforeInvoiceD_.Update_SummurizeInHeader(PR_BeforeInvoiceH_ID_) = False Then Exit Try

            ResultBln = True
        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            ' Runs on success and on failure, so the builder-made command is always disposed.
            cmd_.Dispose()
        End Try

        Insert_ = ResultBln
    End Function

    ''' <summary>
    ''' Deletes by RowID, then re-summarizes the header the row belonged to. The return value
    ''' follows the same rules as Insert_.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Int64) As Boolean
        Dim ResultBln As Boolean = False
        Dim cmd_ As New SqlClient.SqlCommand
        Dim FieldsList_() As Object, ValuesObj_() As Object

        Try
            FieldsList_ = {RowID}
            ValuesObj_ = {RowID_}

            cmd_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, FieldsList_, ValuesObj_)

            With cmd_
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With

            ' The header ID must be read before the delete, because the row is gone afterwards.
            ' That lookup uses its own connection with READ UNCOMMITTED. If the row is not found,
            ' -1 is passed to the re-summary.
            Dim PR_BeforeInvoiceH_ID_ As Int64 = Get_PR_BeforeInvoiceH_ID(RowID_)

            cmd_.ExecuteNonQuery()

            Dim PR_BeforeInvoiceD_ As New PR_BeforeInvoiceD(Transaction_, Connection_)
            ' Keeps header totals consistent with the remaining decrease rows inside the caller's
            ' transaction.
            If PR_BeforeInvoiceD_.Update_SummurizeInHeader(PR_BeforeInvoiceH_ID_) = False Then Exit Try

            ResultBln = True
        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            cmd_.Dispose()
        End Try

        Delete_ = ResultBln
    End Function

    ''' <summary>
    ''' Returns the matching row, or an empty table when the ID doesn't exist. Errors are recorded
    ''' and rethrown, so Tables(0) is reached only after a successful Fill.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
        Dim DtSet_ As New DataSet
        Dim dataAdapter_ As New SqlClient.SqlDataAdapter
        Dim cnSql_ As New SqlClient.SqlConnection(CnString)
        Dim cmd_ As New SqlClient.SqlCommand

        Try
            cnSql_.Open()

            ' Builds a condition like "RowID= @RowID" whose parameter is added just below.
            cmd_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, RowID & "= @" & RowID)
            With cmd_
                .Connection = cnSql_
                ' Timeout of 2000 seconds for the read.
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With
            dataAdapter_.SelectCommand = cmd_
            dataAdapter_.Fill(DtSet_)

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
            Throw
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
            Throw
        Finally
            cmd_.Dispose()
            dataAdapter_.Dispose()

            ' Close runs in Finally, so the private connection is released even when the error is
            ' rethrown.
            If cnSql_.State = ConnectionState.Open Then
                cnSql_.Close()
            End If
        End Try

        Select_By_RowID = DtSet_.Tables(0)
    End Function

    ''' <summary>
    ''' Lists all decrease rows of one header together with display names. Where_ is appended
    ''' verbatim after "WHERE (1=1)", so it must be empty or begin with AND, e.g. "AND DecreaseTot
    ''' &gt; 0".
    ''' </summary>
    Public Function Select_All(ByVal PR_BeforeInvoiceH_ID_ As Int64, ByVal Where_ As String) As DataTable
        Dim DtSet_ As New DataSet
        Dim dataAdapter_ As New SqlClient.SqlDataAdapter
        Dim cnSql_ As New SqlClient.SqlConnection(CnString)
        Dim cmd_ As New SqlClient.SqlCommand

        Try
            ' SQLHead_ stays empty here; it is still placed before the outer SELECT.
            Dim SQLHead_ As String = "", SqlBody_ As String = "", SQLLast_ As String = ""

            SQLHead_ = ""
            SqlBody_ = ""

            SqlBody_ &= "SELECT A.*" & vbCrLf
            ' Produces the column PR_InvoiceDecreaseType_ID_N from the type table's name column,
            ' taken from PR_InvoiceDecreaseType.RowName.
            SqlBody_ &= ",IDT." & PR_InvoiceDecreaseType.RowName & " AS " & PR_InvoiceDecreaseType_ID & "_N" & vbCrLf
            SqlBody_ &= ",FPOP.RowName AS " & PR_Fix_PercentOrPrice_ID & "_N" & vbCrLf
            SqlBody_ &= "FROM PR_BeforeInvoiceDecrease A " & vbCrLf
            ' Both joins are INNER, so a row whose type or fix ID has no match in its lookup table
            ' is left out of the result.
            SqlBody_ &= "INNER JOIN PR_InvoiceDecreaseType IDT ON A.PR_InvoiceDecreaseType_ID = IDT.RowID" & vbCrLf
            SqlBody_ &= "INNER JOIN PR_Fix_PercentOrPrice FPOP ON A.PR_Fix_PercentOrPrice_ID = FPOP.RowID" & vbCrLf
            SqlBody_ &= "WHERE (A.PR_BeforeInvoiceH_ID = @PR_BeforeInvoiceH_ID)" & vbCrLf
            SqlBody_ &= vbCrLf

            SQLLast_ = ""
            ' Allows reading rows not yet committed by other transactions, including an open
            ' Insert_/Delete_ transaction.
            SQLLast_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQLLast_ &= SQLHead_ & vbCrLf
            SQLLast_ &= "SELECT * FROM " & vbCrLf
            ' Wrapping the body as derived table Q lets Where_ filter on the _N alias columns,
            ' which can't be referenced in the inner WHERE.
            SQLLast_ &= "(" & SqlBody_ & ")Q" & vbCrLf
            SQLLast_ &= "WHERE (1=1) " & vbCrLf
            SQLLast_ &= Where_ & vbCrLf
            SQLLast_ &= vbCrLf

            cnSql_.Open()

            With cmd_
                .Connection = cnSql_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQLLast_
                ' Only the header ID is parameterized; anything inside Where_ goes into the text
                ' unparameterized.
                .Parameters.AddWithValue("@PR_BeforeInvoiceH_ID", PR_BeforeInvoiceH_ID_)
            End With
            dataAdapter_.SelectCommand = cmd_
            dataAdapter_.Fill(DtSet_)

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
            Throw
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
            Throw
        Finally
            cmd_.Dispose()
            dataAdapter_.Dispose()

            If cnSql_.State = ConnectionState.Open Then
                cnSql_.Close()
            End If
        End Try
        Select_All = DtSet_.Tables(0)
    End Function

    ''' <summary>
    ''' Looks up the header ID owning a decrease row. It returns -1 when the lookup yields no value,
    ''' with -1 given as the fallback. It also returns -1 on any exception, which is only recorded
    ''' and not rethrown.
    ''' </summary>
    Public Function Get_PR_BeforeInvoiceH_ID(ByVal RowID_ As Int64) As Int64
        Dim ResultLng As Int64 = -1
        Dim cnSql_ As New SqlClient.SqlConnection(CnString)
        Dim cmd_ As New SqlClient.SqlCommand
        Try
            Dim SQLText_ As String
            SQLText_ = ""
            ' Runs outside the caller's transaction. READ UNCOMMITTED lets it still see a row
            ' written but not yet committed there.
            SQLText_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQLText_ &= "SELECT " & PR_BeforeInvoiceH_ID & " " & vbCrLf
            SQLText_ &= "FROM " & TableName_ & " A" & vbCrLf
            SQLText_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SQLText_ &= vbCrLf

            'Opening Connection
            cnSql_.Open()

            'Generating Command Object
            With cmd_
                .Connection = cnSql_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQLText_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ResultLng = CType(WelmeviaValidation.Validating.GetNumericValue(cmd_.ExecuteScalar, -1), Int64)

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                .ErrRutine = ClassFullName_ & "Get_PR_BeforeInvoiceH_ID"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_PR_BeforeInvoiceH_ID"
            End With
        Finally
            cmd_ = Nothing
            If cnSql_.State = ConnectionState.Open Then
                cnSql_.Close()
            End If
        End Try
        Get_PR_BeforeInvoiceH_ID = ResultLng
    End Function

    ''' <summary>
    ''' Sums DecreaseTot over one header's rows: rows of 100 and 50 give 150. A header with no rows
    ''' gives 0 through ISNULL. -1 appears only when an exception was recorded.
    ''' </summary>
    Public Function Get_Sum_DecreaseTot(ByVal PR_BeforeInvoiceH_ID_ As Int64) As Decimal
        Dim ResultDec As Decimal = -1
        Dim cnSql_ As New SqlClient.SqlConnection(CnString)
        Dim cmd_ As New SqlClient.SqlCommand
        Try
            Dim SQLText_ As String
            SQLText_ = ""
            SQLText_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQLText_ &= "SELECT ISNULL(SUM(A." & DecreaseTot & "),0) " & vbCrLf
            SQLText_ &= "FROM " & TableName_ & " A" & vbCrLf
            SQLText_ &= "WHERE (A." & PR_BeforeInvoiceH_ID & " = @" & PR_BeforeInvoiceH_ID & ")" & vbCrLf
            SQLText_ &= vbCrLf

            'Opening Connection
            cnSql_.Open()

            'Generating Command Object
            With cmd_
                ' No CommandTimeout is set here, so the SqlCommand default applies instead of the
                ' 2000 seconds used elsewhere.
                .Connection = cnSql_
                .CommandType = CommandType.Text
                .CommandText = SQLText_
                .Parameters.AddWithValue("@" & PR_BeforeInvoiceH_ID, PR_BeforeInvoiceH_ID_)
            End With
            ResultDec = CType(WelmeviaValidation.Validating.GetNumericValue(cmd_.ExecuteScalar, 0), Decimal)

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                .ErrRutine = ClassFullName_ & "Get_Sum_DecreaseTot"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_Sum_DecreaseTot"
            End With
        Finally
            cmd_ = Nothing
            If cnSql_.State = ConnectionState.Open Then
                cnSql_.Close()
            End If
        End Try
        Get_Sum_DecreaseTot = ResultDec
    End Function
End Class
End Namespace
