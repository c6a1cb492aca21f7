' Data access for invoice increase rows, each tied to an invoice header. Insert_ and Delete_ run
' on a connection and transaction supplied by the caller, and after each write they call
' SL_InvoiceD.Update_SummurizeInHeader so the header totals are recalculated. The read methods
' open their own connection from PublicVariables.CnString. Failures are written into the shared
' PublicVariables.Err_ object: the write methods and Get_Sum_IncreaseTot return a failure value,
' while the other reads also rethrow. The caller must supply Transaction and Connection, through
' the constructor or the properties, before calling Insert_ or Delete_.
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary
Imports ERP_Common
Imports System.Data.SqlClient
Namespace Sale
    Public Class SL_InvoiceIncrease
        ''' <summary>
        ''' Prefix for ErrRutine, so each logged error names both the class and the method, for
        ''' example "ERP_DatabaseLayer.Sale.SL_InvoiceIncrease.Insert_".
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Sale.SL_InvoiceIncrease."


#Region " Table Structure "
        ''' <summary>
        ''' Column names handed to SQL_Builder to build commands, so they must match the database
        ''' table exactly.
        ''' </summary>
        Public Const TableName_ As String = "SL_InvoiceIncrease"
        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const SL_InvoiceH_ID As String = "SL_InvoiceH_ID"
        Public Const SL_InvoiceIncreaseType_ID As String = "SL_InvoiceIncreaseType_ID"
        Public Const SL_Fix_PercentOrPrice_ID As String = "SL_Fix_PercentOrPrice_ID"
        Public Const IncreasePercent As String = "IncreasePercent"
        Public Const IncreaseTot As String = "IncreaseTot"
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
        ''' Used only by Insert_ and Delete_. They never open, commit or close it, so the caller
        ''' owns its lifetime and decides whether to commit or roll back.
        ''' </summary>
        Private Transaction_ As SqlTransaction
        Private Connection_ As SqlConnection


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
        ''' Use this constructor for writes, so both commands and the header summary share one
        ''' connection and transaction.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub


        ''' <summary>
        ''' Leaves Transaction and Connection as Nothing. That is enough for the select and sum
        ''' methods, but both properties must be set before any write.
        ''' </summary>
        Public Sub New()

        End Sub


        ''' <summary>
        ''' Returns True only when the insert and the header recalculation both succeed. On any
        ''' failure it returns False, records the error in Err_ and does not roll back, so the row
        ''' may still exist inside the caller's transaction.
        ''' </summary>
        Public Function Insert_( _
        ByVal SL_InvoiceH_ID_ As Int64, _
        ByVal SL_InvoiceIncreaseType_ID_ As Int64, _
        ByVal SL_Fix_PercentOrPrice_ID_ As Integer, _
        ByVal IncreasePercent_ As Decimal, _
        ByVal IncreaseTot_ As Decimal, _
        ByVal RowDesc_ As String, _
        ByVal UniqueIdentifierValue_ As String) As Boolean

            Dim Issuccess As Boolean = False
            Dim Row_Insert_Command As New SqlCommand

            Try
                ' Company, user, Farsi date and time come from session state rather than
                ' parameters, so every inserted row is stamped with the current login.
                Dim CompanyID_ As Integer = PublicVariables.CurrentCompanyInfo_.RowID
                Dim InsertBy_ As Integer = PublicVariables.CurrentUserInfo_.RowID
                Dim FDateInsert_ As String = FarsiDate.strFarsiDate
                Dim FTimeInsert_ As String = Common.Common.MyFormatTime()

                ' Columns_ and Values_ are matched by position. A new column needs its value at
                ' the same index in both arrays, or values land in the wrong columns.
                Dim Columns_() As Object = {GN_Company_ID, SL_InvoiceH_ID, SL_InvoiceIncreaseType_ID, SL_Fix_PercentOrPrice_ID, IncreasePercent, IncreaseTot, RowDesc, InsertedBy, FDateInsert, FTimeInsert, UniqueIdentifierValue}
                Dim Values_() As Object = {CompanyID_, SL_InvoiceH_ID_, SL_InvoiceIncreaseType_ID_, SL_Fix_PercentOrPrice_ID_, IncreasePercent_, IncreaseTot_, RowDesc_, InsertBy_, FDateInsert_, FTimeInsert_, UniqueIdentifierValue_}

                Row_Insert_Command = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Columns_, Values_)

                With Row_Insert_Command
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' Writes allow 300 seconds, while the selects below allow 2000.
                    .CommandTimeout = 300
                End With

                Row_Insert_Command.ExecuteNonQuery()

                ' The header summary is given the same transaction and connection. If it returns
                ' False, Exit Try skips setting Issuccess, so Insert_ reports failure even though
                ' the insert itself ran.
                Dim SL_InvoiceD_ As New ERP_DatabaseLayer.Sale.SL_InvoiceD(Transaction_, Connection_)
                If Not SL_InvoiceD_.Update_SummurizeInHeader(SL_InvoiceH_ID_) Then Exit Try
                Issuccess = True

            Catch SqlExp As SqlException
                ' Err_ is one shared object, so every failure overwrites the previous error
                ' details. Setting the local variable to Nothing only drops this reference.
                Dim Err_ = PublicVariables.Err_
                Err_.ErrDesc = SqlExp.Message
                ' Combines the VB Err.Number with SqlException.ErrorCode as "number/code" text.
                Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Insert_"
                Err_ = Nothing
            Catch exp As Exception
                Dim Err_ = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Insert_"
                Err_ = Nothing
            Finally
                Row_Insert_Command.Dispose()
            End Try

            Return Issuccess
        End Function


        ''' <summary>
        ''' Deletes one row by RowID and then recalculates the header it belonged to. It follows the
        ''' same return and error rules as Insert_.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Long) As Boolean
            Dim Issuccess As Boolean = False
            Dim Row_Delete_Command As New SqlCommand

            Try
                Dim Columns_() As Object = {RowID}
                Dim Values_() As Object = {RowID_}

                Row_Delete_Command = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, Columns_, Values_)
                With Row_Delete_Command
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With
                ' The header ID has to be read before the delete, because the row is gone
                ' afterwards. The lookup uses a separate connection with READ UNCOMMITTED, so it
                ' can still see a row inserted earlier in the caller's open transaction. An
                ' unknown RowID yields -1, and that -1 is passed on to the summary.
                Dim SL_InvoiceH_ID_ As Int64 = Get_SL_InvoiceH_ID(RowID_)
                Row_Delete_Command.ExecuteNonQuery()

                Dim SL_InvoiceD_ As New ERP_DatabaseLayer.Sale.SL_InvoiceD(Transaction_, Connection_)
                If Not SL_InvoiceD_.Update_SummurizeInHeader(SL_InvoiceH_ID_) Then Exit Try
                Issuccess = True
            Catch SqlExp As SqlException
                Dim Err_ = PublicVariables.Err_
                Err_.ErrDesc = SqlExp.Message
                Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Delete_"
                Err_ = Nothing
            Catch exp As Exception
                Dim Err_ = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Delete_"
                Err_ = Nothing
            Finally
                Row_Delete_Command.Dispose()
            End Try

            Return Issuccess
        End Function


        ''' <summary>
        ''' Reads on its own connection, outside the caller's transaction and at the default
        ''' isolation level. An unknown RowID gives an empty table that still has the columns, and
        ''' errors are logged and rethrown.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
            Dim Row_Select_Command As New SqlCommand
            Dim Connection_Select As New SqlConnection(PublicVariables.CnString)
            Dim Row_Select_DataAdapter As New SqlDataAdapter

            Dim DS As New DataSet
            Try
                Connection_Select.Open()
                ' The filter text carries the @RowID placeholder, and the value is bound as a
                ' parameter just below.
                Row_Select_Command = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
                With Row_Select_Command
                    .Connection = Connection_Select
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                Row_Select_DataAdapter.SelectCommand = Row_Select_Command
                Row_Select_DataAdapter.Fill(DS)

            Catch SqlExp As SqlException
                Dim Err_ = PublicVariables.Err_
                Err_.ErrDesc = SqlExp.Message
                Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
                Err_ = Nothing
                Throw
            Catch exp As Exception
                Dim Err_ = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
                Err_ = Nothing
                Throw
            Finally
                Row_Select_Command.Dispose()
                Row_Select_DataAdapter.Dispose()
                If Connection_Select.State = ConnectionState.Open Then Connection_Select.Close()
            End Try

            Return DS.Tables(0)
        End Function


        ''' <summary>
        ''' Returns the increase rows of one header, adding the type name and the percent-or-price
        ''' name as columns ending in _N. Because of the INNER JOINs, a row whose type or fix ID has
        ''' no matching lookup row is left out.
        ''' </summary>
        Function Select_All(ByVal SL_InvoiceH_ID_ As Int64, ByVal Where_ As String) As DataTable
            Dim Row_Select_Command As New SqlCommand
            Dim Connection_Select As New SqlConnection(PublicVariables.CnString)
            Dim Row_Select_DataAdapter As New SqlDataAdapter

            Dim DS As New DataSet
            Try
                Dim UnionTable_ As String = ""
                Dim UnionClause_ As String = ""

                UnionClause_ = ""
                UnionClause_ += "SELECT A.* " & vbCrLf
                UnionClause_ += ",IIT.RowName AS SL_InvoiceIncreaseType_ID_N " & vbCrLf
                UnionClause_ += ",FPOP.RowName AS SL_Fix_PercentOrPrice_ID_N " & vbCrLf
                UnionClause_ += "FROM SL_InvoiceIncrease A " & vbCrLf
                UnionClause_ += "INNER JOIN SL_InvoiceIncreaseType IIT ON A.SL_InvoiceIncreaseType_ID = IIT.RowID" & vbCrLf
                UnionClause_ += "INNER JOIN SL_Fix_PercentOrPrice FPOP ON A.SL_Fix_PercentOrPrice_ID = FPOP.RowID" & vbCrLf
                UnionClause_ += "WHERE (A.SL_InvoiceH_ID = @SL_InvoiceH_ID)" & vbCrLf

                UnionClause_ += "" & vbCrLf

                Dim SQL_ As String = ""

                SQL_ = ""
                ' READ UNCOMMITTED lets the read return rows from other uncommitted transactions
                ' and keeps it from waiting on their locks.
                SQL_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SQL_ &= UnionTable_ & vbCrLf
                SQL_ += "SELECT * FROM " & vbCrLf
                ' Wrapping the join as derived table Q lets Where_ filter on the _N alias columns
                ' as well as the table's own columns.
                SQL_ &= "(" & UnionClause_ & ")Q" & vbCrLf
                SQL_ += "WHERE (1=1) " & vbCrLf
                ' Where_ is added as raw SQL text after WHERE (1=1), so it must be empty or start
                ' with AND, for example "AND IncreaseTot > 0".
                SQL_ += Where_ & vbCrLf
                SQL_ += "" & vbCrLf

                Connection_Select.Open()
                With Row_Select_Command
                    .Connection = Connection_Select
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SQL_
                    .Parameters.AddWithValue("@SL_InvoiceH_ID", SL_InvoiceH_ID_)
                End With

                Row_Select_DataAdapter.SelectCommand = Row_Select_Command
                Row_Select_DataAdapter.Fill(DS)

            Catch SqlExp As SqlException
                Dim Err_ = PublicVariables.Err_
                Err_.ErrDesc = SqlExp.Message
                Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Select_All"
                Err_ = Nothing
                Throw
            Catch exp As Exception
                Dim Err_ = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Select_All"
                Err_ = Nothing
                Throw
            Finally
                Row_Select_Command.Dispose()
                Row_Select_DataAdapter.Dispose()
                If Connection_Select.State = ConnectionState.Open Then Connection_Select.Close()
            End Try

            Return DS.Tables(0)
        End Function


        ''' <summary>
        ''' Returns the header ID of one increase row, or -1 when no row matches. The -1 is both the
        ''' starting value and the default given to GetNumericValue for an empty scalar result.
        ''' Errors are logged and rethrown.
        ''' </summary>
        Function Get_SL_InvoiceH_ID(ByVal RowID_ As Int64) As Int64
            Dim RetVal As Int64 = -1
            Dim Connection_Select As New SqlConnection(PublicVariables.CnString)
            Dim Command As New SqlCommand

            Try

                Dim SQL_ As String = ""

                SQL_ = ""
                SQL_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SQL_ += "SELECT SL_InvoiceH_ID " & vbCrLf
                SQL_ += "FROM SL_InvoiceIncrease A" & vbCrLf
                SQL_ += "WHERE (A.RowID = @RowID)" & vbCrLf
                SQL_ += "" & vbCrLf

                Connection_Select.Open()
                With Command
                    .Connection = Connection_Select
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SQL_
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                RetVal = Validating.GetNumericValue(Command.ExecuteScalar, -1)

            Catch SqlExp As SqlException
                Dim Err_ = PublicVariables.Err_
                Err_.ErrDesc = SqlExp.Message
                Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Get_SL_InvoiceH_ID"
                Err_ = Nothing
                Throw
            Catch exp As Exception
                Dim Err_ = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Get_SL_InvoiceH_ID"
                Err_ = Nothing
                Throw
            Finally
                Command = Nothing
                If Connection_Select.State = ConnectionState.Open Then Connection_Select.Close()
            End Try

            Return RetVal
        End Function


        ''' <summary>
        ''' Sums IncreaseTot over one header. ISNULL turns an empty SUM into 0, so a header with
        ''' rows of 150 and 50 returns 200, and one with no rows returns 0. Errors are logged but
        ''' not rethrown, so RetVal keeps its starting value of -1. Callers can tell a failure from
        ''' an empty header only by that -1.
        ''' </summary>
        Function Get_Sum_IncreaseTot(ByVal SL_InvoiceH_ID_ As Int64) As Decimal
            Dim RetVal As Decimal = -1
            Dim Connection_Select As New SqlConnection(PublicVariables.CnString)
            Dim Command As New SqlCommand

            Try

                Dim SQL_ As String = ""

                SQL_ = ""
                SQL_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SQL_ += "SELECT ISNULL(SUM(A.IncreaseTot),0) " & vbCrLf
                SQL_ += "FROM SL_InvoiceIncrease A" & vbCrLf
                SQL_ += "WHERE (A.SL_InvoiceH_ID = @SL_InvoiceH_ID)" & vbCrLf
                SQL_ += "" & vbCrLf

                Connection_Select.Open()
                With Command
                    .Connection = Connection_Select
                    ' No CommandTimeout is set here, so this query uses the SqlCommand default of
                    ' 30 seconds instead of the 2000 used by the other reads.
                    .CommandType = CommandType.Text
                    .CommandText = SQL_
                    .Parameters.AddWithValue("@SL_InvoiceH_ID", SL_InvoiceH_ID_)
                End With

                RetVal = Validating.GetNumericValue(Command.ExecuteScalar, 0)

            Catch SqlExp As SqlException
                Dim Err_ = PublicVariables.Err_
                Err_.ErrDesc = SqlExp.Message
                Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Get_Sum_IncreaseTot"
                Err_ = Nothing
            Catch exp As Exception
                Dim Err_ = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Get_Sum_IncreaseTot"
                Err_ = Nothing
            Finally
                Command = Nothing
                If Connection_Select.State = ConnectionState.Open Then Connection_Select.Close()
            End Try

            Return RetVal
        End Function

    End Class
End Namespace
