' Reads and writes rows of the SL_AccDocPatternType_InvoiceReturnH table for the current company:
' adding, editing, deleting, fetching by RowID or by a filter, and checking that a RowName is
' free. Insert_, Update_ and Delete_ run on the Connection and Transaction held by the instance,
' so these must be set through the first constructor or the properties beforehand, and committing
' or rolling back is left to the caller. The two Select methods and IsUnique_RowName ignore those
' fields, open their own connection from PublicVariables.CnString and close it in Finally. On
' failure the write methods and IsUnique_RowName record the error in PublicVariables.Err_ and
' return False, while the Select methods record it and rethrow.
Option Strict On
Option Explicit On
Imports System.Data
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports ERP_Common
Namespace Sale
    Public Class SL_AccDocPatternType_InvoiceReturnH
#Region "InnerVariables"
        ''' <summary>
        ''' Joined with each method's name to fill ErrRutine, e.g.
        ''' "ERP_DatabaseLayer.Sale.SL_AccDocPatternType_InvoiceReturnH.Insert_".
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Sale.SL_AccDocPatternType_InvoiceReturnH."
        ''' <summary>
        ''' Only the builder calls use this constant; Select_All and IsUnique_RowName spell the
        ''' table name in their SQL text, so a rename must touch those strings too.
        ''' </summary>
        Public Const TableName_ As String = "SL_AccDocPatternType_InvoiceReturnH"
        ''' <summary>
        ''' Column-name constants handed to the SQL builder as column lists, so each must match the
        ''' database column name exactly.
        ''' </summary>
        Public Const RowID = "RowID"
        Public Const GN_Company_ID = "GN_Company_ID"
        Public Const RowName = "RowName"
        Public Const IsActive = "IsActive"
        Public Const RowDesc = "RowDesc"
        Public Const InsertedBy = "InsertedBy"
        Public Const UpdatedBy = "UpdatedBy"
        Public Const FDateInsert = "FDateInsert"
        Public Const FDateUpdate = "FDateUpdate"
        Public Const FTimeInsert = "FTimeInsert"
        Public Const FTimeUpdate = "FTimeUpdate"
        Public Const InsertServerDateTime = "InsertServerDateTime"
        Public Const UpdateServerDateTime = "UpdateServerDateTime"
        Public Const RowUpdateVersion = "RowUpdateVersion"
        Public Const UniqueIdentifierValue = "UniqueIdentifierValue"
#End Region
#Region "Constructors"
        ''' <summary>
        ''' Must be the transaction open on Connection, if any, because SqlCommand refuses to run on
        ''' a connection with a pending transaction it was not given.
        ''' </summary>
        Public Property Transaction() As SqlClient.SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal Value As SqlClient.SqlTransaction)
                Transaction_ = Value
            End Set
        End Property
        Private Transaction_ As SqlClient.SqlTransaction
        Public Property Connection() As SqlClient.SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal Value As SqlClient.SqlConnection)
                Connection_ = Value
            End Set
        End Property
        Private Connection_ As SqlClient.SqlConnection
        ''' <summary>
        ''' Stores the shared connection and transaction that Insert_, Update_ and Delete_ run on.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub
        ''' <summary>
        ''' Leaves Connection and Transaction as Nothing; the write methods then fail and return
        ''' False unless the properties are set first, while the Select methods still work.
        ''' </summary>
        Public Sub New()
        End Sub
#End Region
#Region " Public Methods "
        ''' <summary>
        ''' Adds a row stamped with the current company, user, date and time; returns True only when
        ''' the insert runs without an exception.
        ''' </summary>
        Public Function Insert_( _
                ByVal RowName_ As String, _
                ByVal RowDesc_ As String, _
                ByVal UniqueIdentifierValue_ As String _
            ) As Boolean
            Const MethodName_ As String = ClassFullName_ & "Insert_"
            Dim Result As Boolean = False
            ' Created up front so the Dispose in Finally always has an object, even if building
            ' the command throws.
            Dim Command As SqlCommand = New SqlCommand
            Try
                Dim Date_ As String
                Dim Time_ As String
                Dim GN_Company_ID_V_ As Integer = CInt(PublicVariables.CurrentCompanyInfo_.RowID)
                Dim UserID_ As Integer = CInt(PublicVariables.CurrentUserInfo_.RowID)
                ' Date and time are stored as strings from FarsiDate.strFarsiDate and
                ' Common.MyFormatTime, not as server datetimes.
                Date_ = FarsiDate.strFarsiDate
                Time_ = Common.Common.MyFormatTime

                ' Columns and values are paired by position, so a new column needs its value at
                ' the same index in _Values.
                Dim _Columns() As Object = {GN_Company_ID, RowName, RowDesc, UniqueIdentifierValue _
                            , InsertedBy, FDateInsert, FTimeInsert}
                Dim _Values() As Object = {GN_Company_ID_V_, RowName_, RowDesc_, UniqueIdentifierValue_ _
                            , UserID_, Date_, Time_}
                Command = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, _Columns, _Values)
                With Command
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' Timeout is 300 seconds for writes, against 2000 for the reads below.
                    .CommandTimeout = 300
                End With
                Command.ExecuteNonQuery()
                ' No row count is checked; reaching this line is what makes the call count as a
                ' success.
                Result = True
            Catch SqlExcept As SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExcept.Message
                    ' Keeps both the VB error number and the SqlException error code, e.g.
                    ' "5/-2146232060", separated by a slash.
                    .ErrNumber = Err.Number.ToString & "/" & SqlExcept.ErrorCode.ToString
                    .ErrRutine = MethodName_
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number.ToString
                    .ErrRutine = MethodName_
                End With
            Finally
                Command.Dispose()
            End Try
            Return Result
        End Function
        ''' <summary>
        ''' Changes name, description and active flag of the row with RowID_, stamping the updating
        ''' user, date, time, server time and a bumped version.
        ''' </summary>
        Public Function Update_( _
                ByVal RowID_ As Long, _
                ByVal RowName_ As String, _
                ByVal RowDesc_ As String, _
                ByVal IsActive_ As Boolean _
            ) As Boolean
            Const MethodName_ As String = ClassFullName_ & "Update_"
            Dim Result As Boolean = False
            Dim Command As SqlCommand = New SqlCommand
            Try
                Dim Date_ As String
                Dim Time_ As String
                Dim UserID_ As Integer = CInt(PublicVariables.CurrentUserInfo_.RowID)
                Date_ = FarsiDate.strFarsiDate
                Time_ = Common.Common.MyFormatTime

                ' These values carry SQL expressions behind a <<Sql_Keyword>> prefix instead of
                ' literals, so the time comes from the server and the version is computed from the
                ' stored value, e.g. a RowUpdateVersion of 3 becomes 4.
                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                Dim _Columns() As Object = {RowName, IsActive, RowDesc, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
                Dim _Values() As Object = {RowName_, IsActive_, RowDesc_, UserID_, Date_, Time_, UpdateServerDateTime_, RowUpdateVersion_}

                ' The where clause refers to @RowID, so the matching parameter has to be added to
                ' the returned command before it runs.
                Command = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, _Columns, _Values, "(RowID = @RowID)")
                With Command
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Command.ExecuteNonQuery()
                ' True even when no row had that RowID, since the affected-row count is ignored.
                Result = True
            Catch SqlExcept As SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExcept.Message
                    .ErrNumber = Err.Number.ToString & "/" & SqlExcept.ErrorCode.ToString
                    .ErrRutine = MethodName_
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number.ToString
                    .ErrRutine = MethodName_
                End With
            Finally
                Command.Dispose()
            End Try
            Return Result
        End Function
        ''' <summary>
        ''' Deletes the row whose RowID equals RowID_, using the instance's connection and
        ''' transaction.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Long) As Boolean
            Const MethodName_ As String = ClassFullName_ & "Delete_"
            Dim Result As Boolean = False
            Dim Command As SqlCommand = New SqlCommand

            Try
                ' The only condition is RowID; the company is not part of the match.
                Dim _Columns() As Object = {RowID}
                Dim _Values() As Object = {RowID_}

                Command = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, _Columns, _Values)
                With Command
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With
                Command.ExecuteNonQuery()
                Result = True
            Catch SqlExcept As SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExcept.Message
                    .ErrNumber = Err.Number.ToString & "/" & SqlExcept.ErrorCode.ToString
                    .ErrRutine = MethodName_
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number.ToString
                    .ErrRutine = MethodName_
                End With
            Finally
                Command.Dispose()
            End Try
            Return Result
        End Function
        ''' <summary>
        ''' Returns all columns of the row with RowID_, or an empty table when none matches; the
        ''' read is not limited to the current company.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
            Const MethodName_ As String = ClassFullName_ & "Select_By_RowID"
            Dim Result As New DataSet
            Dim DataAdapter As New SqlDataAdapter
            ' A fresh connection per call, so this read does not see uncommitted changes made
            ' through the instance's Transaction.
            Dim Connection As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim Command As SqlCommand = New SqlCommand
            Try
                Connection.Open()
                Command = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
                With Command
                    .Connection = Connection
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                DataAdapter.SelectCommand = Command
                DataAdapter.Fill(Result)
            Catch SqlExcept As SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExcept.Message
                    .ErrNumber = Err.Number.ToString & "/" & SqlExcept.ErrorCode.ToString
                    .ErrRutine = MethodName_
                End With
                ' Unlike the write methods, read failures are recorded and then rethrown, so
                ' callers get the exception as well.
                Throw
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number.ToString
                    .ErrRutine = MethodName_
                End With
                Throw
            Finally
                Command.Dispose()
                DataAdapter.Dispose()
                ' Checked because Open itself may be what threw.
                If Connection.State = ConnectionState.Open Then
                    Connection.Close()
                End If
            End Try
            ' Only reached when Fill succeeded; the single SELECT yields one table, possibly with
            ' no rows.
            Return Result.Tables(0)
        End Function
        ''' <summary>
        ''' Returns the current company's rows with the names of the inserting and updating users,
        ''' filtered by active state and by extra SQL in Where_.
        ''' </summary>
        Public Function Select_All( _
                ByVal IsActive_ As ERP_Common.Enums.IsActive, _
                ByVal Where_ As String _
            ) As DataTable
            Const MethodName_ As String = ClassFullName_ & "Select_All"
            Dim Result As New DataSet
            Dim DataAdapter As New SqlDataAdapter
            Dim Connection As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim Command As SqlCommand = New SqlCommand
            Try
                Dim IsActive_Where_ As String = ""
                ' Maps the enum to an extra condition, e.g. True_ adds "and (A.IsActive=1)" while
                ' UnInitialize adds nothing and returns both states.
                Select Case IsActive_
                    Case ERP_Common.Enums.IsActive.UnInitialize
                        IsActive_Where_ = ""
                    Case ERP_Common.Enums.IsActive.True_
                        IsActive_Where_ = "and (A.IsActive=1)"
                    Case ERP_Common.Enums.IsActive.False_
                        IsActive_Where_ = "and (A.IsActive=0)"
                End Select

                Dim SQLC_1 As String = ""
                SQLC_1 += "SELECT A.*" & ControlChars.NewLine
                SQLC_1 += ",U1.RowName AS InsertedBy_N" & ControlChars.NewLine
                SQLC_1 += ",U2.RowName AS UpdatedBy_N" & ControlChars.NewLine
                SQLC_1 += "FROM SL_AccDocPatternType_InvoiceReturnH A " & ControlChars.NewLine
                ' LEFT JOINs keep rows whose InsertedBy or UpdatedBy has no matching user; the
                ' name columns are then NULL.
                SQLC_1 += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & ControlChars.NewLine
                SQLC_1 += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & ControlChars.NewLine
                SQLC_1 += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & ControlChars.NewLine
                SQLC_1 += IsActive_Where_ & ControlChars.NewLine

                Dim SQLC As String = ""
                ' The batch runs at READ UNCOMMITTED, so the read takes no shared locks and may
                ' return rows other transactions have not committed.
                SQLC += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
                SQLC += "SELECT * FROM " & ControlChars.NewLine
                ' The inner query is wrapped as Q so the caller's Where_ can also filter on the
                ' computed InsertedBy_N and UpdatedBy_N columns.
                SQLC += "(" & SQLC_1 & ")Q" & ControlChars.NewLine
                SQLC += "WHERE (1=1) " & ControlChars.NewLine
                ' Appended as raw SQL after "WHERE (1=1)", so it must be empty or start with AND
                ' or OR, e.g. "AND (RowID > 10)", and may only use @GN_Company_ID as a parameter.
                SQLC += Where_ & ControlChars.NewLine
                SQLC += ControlChars.NewLine

                Connection.Open()
                With Command
                    .Connection = Connection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SQLC
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                End With
                DataAdapter.SelectCommand = Command
                DataAdapter.Fill(Result)
            Catch SqlExcept As SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExcept.Message
                    .ErrNumber = Err.Number.ToString & "/" & SqlExcept.ErrorCode.ToString
                    .ErrRutine = MethodName_
                End With
                Throw
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number.ToString
                    .ErrRutine = MethodName_
                End With
                Throw
            Finally
                Command.Dispose()
                DataAdapter.Dispose()
                If Connection.State = ConnectionState.Open Then
                    Connection.Close()
                End If
            End Try
            Return Result.Tables(0)
        End Function
        ''' <summary>
        ''' Returns True when no other row of the current company has RowName_ in any of its three
        ''' forms; RowID_ names the row to ignore.
        ''' </summary>
        Public Function IsUnique_RowName( _
                ByVal RowName_ As String, _
                ByVal RowID_ As Long _
            ) As Boolean
            Const MethodName_ As String = ClassFullName_ & "IsUnique_RowName"
            Dim Result As Boolean = False
            Dim Connection As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim Command As New SqlCommand
            Try
                Dim SQLC As String = ""
                SQLC += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
                SQLC += "SELECT COUNT(*) " & ControlChars.NewLine
                SQLC += "FROM SL_AccDocPatternType_InvoiceReturnH A" & ControlChars.NewLine
                SQLC += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & ControlChars.NewLine
                ' The name is compared as given and in the forms returned by GetFarsi and
                ' GetArabic, so names that differ only in those conversions count as duplicates.
                SQLC += "AND ((A.RowName = N'' + @RowName + '')" & ControlChars.NewLine
                SQLC += "OR (A.RowName = N'' + @RowName_Farsi + '')" & ControlChars.NewLine
                SQLC += "OR (A.RowName = N'' + @RowName_Arabic + ''))" & ControlChars.NewLine
                ' Excludes the row being edited, so saving row 7 under its own unchanged name
                ' still counts as unique.
                SQLC += "AND (A.RowID <> @RowID)" & ControlChars.NewLine
                SQLC += ControlChars.NewLine

                Connection.Open()

                With Command
                    .Connection = Connection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SQLC
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@RowName", RowName_)
                    .Parameters.AddWithValue("@RowName_Farsi", WelmeviaValidation.Validating.GetFarsi(RowName_))
                    .Parameters.AddWithValue("@RowName_Arabic", WelmeviaValidation.Validating.GetArabic(RowName_))
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Dim Count_ As Long = 0
                ' ExecuteScalar returns the COUNT(*) value, passed through GetNumericValue with 0D
                ' as the fallback argument and then converted to Long.
                Count_ = CLng(WelmeviaValidation.Validating.GetNumericValue(Command.ExecuteScalar, 0D))
                ' Any match makes the name taken, e.g. a count of 1 gives False; a failed query
                ' also leaves False.
                If Count_ = 0 Then
                    Result = True
                Else
                    Result = False
                End If
            Catch SqlExcept As SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExcept.Message
                    .ErrNumber = Err.Number.ToString & "/" & SqlExcept.ErrorCode.ToString
                    .ErrRutine = MethodName_
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number.ToString
                    .ErrRutine = MethodName_
                End With
            Finally
                ' Only the connection is closed here; the command reference is just cleared.
                Command = Nothing
                If Connection.State = ConnectionState.Open Then
                    Connection.Close()
                End If
            End Try
            Return Result
        End Function
#End Region
    End Class
End Namespace
