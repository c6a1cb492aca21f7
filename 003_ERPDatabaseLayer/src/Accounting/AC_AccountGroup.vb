' Reads and writes account groups in the AC_AccountGroup table. Insert_, Update_ and Delete_ run
' on a connection and transaction that the caller supplies. The read and check methods open their
' own short-lived connection from PublicVariables.CnString. The company, financial year and user
' come from the PublicVariables session values, not from parameters. One Select_All overload takes
' the company and year explicitly, and every read and check other than Select_By_RowID is filtered
' to one company and year. On SQL errors, writes report the error and return False, reads report
' it and rethrow, and the check helpers return a fallback value.
Imports ERP_Common

Namespace Accounting


Public Class AC_AccountGroup
    ''' <summary>
    ''' Used only by Get_New_RowCode, which stores it as the routine name in PublicVariables.Err_
    ''' when an error is recorded.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Accounting.AC_AccountGroup."

    ''' <summary>
    ''' The table name and the column-name constants below serve two purposes: they are the column
    ''' lists handed to the SQL builders, and they are the keys callers can use to read columns from
    ''' the returned DataTables. Renaming a constant without renaming the column breaks both uses.
    ''' </summary>
    Public Const TableName_ As String = "AC_AccountGroup"
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const AC_FinancialYear_ID As String = "AC_FinancialYear_ID"
    Public Const AC_Fix_AccountType_ID As String = "AC_Fix_AccountType_ID"
    Public Const RowCode As String = "RowCode"
    Public Const RowCodeSort As String = "RowCodeSort"
    Public Const RowName As String = "RowName"
    Public Const AC_Fix_AccountGroupType_ID As String = "AC_Fix_AccountGroupType_ID"
    Public Const IsActive As String = "IsActive"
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

#Region "SqlTransaction & SqlConnection"
    ''' <summary>
    ''' Only Insert_, Update_ and Delete_ read these two fields. Every Select and check method opens
    ''' its own connection instead, so those methods cannot see anything that is uncommitted inside
    ''' this transaction.
    ''' </summary>
    Private Transaction_ As SqlClient.SqlTransaction
    Private Connection_ As SqlClient.SqlConnection

    Public Property [Transaction]() As SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlClient.SqlTransaction)
            Transaction_ = value
        End Set
    End Property

    Public Property [Connection]() As SqlClient.SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlClient.SqlConnection)
            Connection_ = value
        End Set
    End Property

    ''' <summary>
    ''' The usual constructor for writes. The transaction, if one is given, must belong to the given
    ''' connection, and that connection must already be open before Insert_, Update_ or Delete_ is
    ''' called, because none of them opens it.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    ''' <summary>
    ''' Leaves Connection and Transaction as Nothing. They must be set through the properties before
    ''' any write method runs; the read methods work without them.
    ''' </summary>
    Public Sub New()
    End Sub
#End Region

    ''' <summary>
    ''' Adds one group for the current session company, financial year and user. It returns True
    ''' when at least one row was inserted. If SQL Server raises an error, the message is shown and
    ''' False is returned. Other exceptions propagate, such as running on a closed or missing
    ''' connection.
    ''' </summary>
    Public Function Insert_(ByVal AC_Fix_AccountType_ID_ As Integer,ByVal RowCode_ As String,ByVal RowName_ As String,ByVal RowDesc_ As String,ByVal AC_Fix_AccountGroupType_ID_ As Int64,ByVal UniqueIdentifierValue_ As String) As Boolean
        Dim Result As Boolean = False

        Dim Command As New SqlClient.SqlCommand

        Try

            ' The company and financial year come from the session and are not parameters. A group
            ' is always created in whichever company and year are current when this method is
            ' called.
            Dim xGN_Company_ID As Integer = PublicVariables.CurrentCompanyInfo_.RowID
            Dim xAC_FinancialYear_ID As Integer = PublicVariables.CurrentFinancialYearInfo_.RowID

            ' The sort key is recomputed from the code on every insert and update (10 is passed
            ' along), so RowCodeSort stays in step with RowCode.
            Dim xRowCodeSort As String = ERP_Common.Common.Common.GetRowCodeSort(RowCode_, 10)
            Dim xInsertedBy As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim xFDateInsert As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim xFTimeInsert As String = WelmeviaLibrary.Common.Common.MyFormatTime
            ' Columns and Values are matched by position. If a column is added here, its value
            ' must go at the same index in Values, or the builder pairs a value with the wrong
            ' column. IsActive and the server-side timestamps are not listed, so they get whatever
            ' the table supplies by default.
            Dim Columns() As Object = {GN_Company_ID,AC_FinancialYear_ID,AC_Fix_AccountType_ID,RowCode,RowCodeSort,RowName,RowDesc,AC_Fix_AccountGroupType_ID,InsertedBy,FDateInsert,FTimeInsert,UniqueIdentifierValue}
            Dim Values() As Object = {xGN_Company_ID,xAC_FinancialYear_ID,AC_Fix_AccountType_ID_,RowCode_,xRowCodeSort,RowName_,RowDesc_,AC_Fix_AccountGroupType_ID_,xInsertedBy,xFDateInsert,xFTimeInsert,UniqueIdentifierValue_}

            ' The builder returns a new command, which replaces the empty one created above. The
            ' Finally block therefore disposes the built command.
            Command = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Columns, Values)

            With Command
                .Connection = Connection_
                .Transaction = Transaction_

                Dim Count As Integer
                ' ExecuteNonQuery returns the number of affected rows. Any count of 0 or less
                ' leaves Result as False.
                Count = Command.ExecuteNonQuery()
                If Count > 0 Then
                    Result = True
                End If
            End With

        Catch Ex As SqlClient.SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(Ex))
        Finally
            Command.Dispose()
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' Rewrites the editable fields of the row with RowID_ and stamps it with the current user,
    ''' date and time. The company, financial year and insert fields are not changed. It returns
    ''' False when no row has that RowID or when SQL Server raises an error.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Int64,ByVal AC_Fix_AccountType_ID_ As Integer,ByVal RowCode_ As String,ByVal RowName_ As String,ByVal RowDesc_ As String,ByVal AC_Fix_AccountGroupType_ID_ As Int64,ByVal IsActive_ As Boolean) As Boolean
        Dim Result As Boolean = False

        Dim Command As New SqlClient.SqlCommand

        Try
            Dim xRowCodeSort As String = ERP_Common.Common.Common.GetRowCodeSort(RowCode_, 10)
            Dim xUpdatedBy As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim xFDateUpdate As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim xFTimeUpdate As String = WelmeviaLibrary.Common.Common.MyFormatTime
            ' These two strings start with the <<Sql_Keyword>> marker, and the rest of each string
            ' is SQL text. They express the server's clock and the row's stored version plus one,
            ' rather than values computed here. For example, a row at version 4 is written as
            ' version 5.
            Dim xUpdateServerDateTime As String = "<<Sql_Keyword>> GETDATE() "
            Dim xRowUpdateVersion As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
            Dim Columns() As Object = {AC_Fix_AccountType_ID,RowCode,RowCodeSort,RowName,IsActive,RowDesc,AC_Fix_AccountGroupType_ID,UpdatedBy,FDateUpdate,FTimeUpdate,UpdateServerDateTime,RowUpdateVersion}
            Dim Values() As Object = {AC_Fix_AccountType_ID_,RowCode_,xRowCodeSort,RowName_,IsActive_,RowDesc_,AC_Fix_AccountGroupType_ID_,xUpdatedBy,xFDateUpdate,xFTimeUpdate,xUpdateServerDateTime,xRowUpdateVersion}

            ' The WHERE text refers to @RowID, but the builder is given no value for it. That is
            ' why the parameter is added on the command below, and it must be added before
            ' ExecuteNonQuery runs.
            Command = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Columns, Values, "(RowID = @RowID)")

            With Command
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)

                Dim Count As Integer
                Count = Command.ExecuteNonQuery()
                If Count > 0 Then
                    Result = True
                End If
            End With


        Catch Ex As SqlClient.SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(Ex))
        Finally
            Command.Dispose()
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' Deletes by RowID only, with no company or year filter. Name/value pairs are passed to the
    ''' builder and no parameter is added here. It returns False when no row matched or when SQL
    ''' Server raised an error.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Int64) As Boolean
        Dim Result As Boolean = False

        Dim Command As New SqlClient.SqlCommand

        Try
            Dim ParamNames() As Object = {RowID}
            Dim ParamValues() As Object = {RowID_}
            Command = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, ParamNames, ParamValues)

            With Command
                .Connection = Connection_
                .Transaction = Transaction_

                Dim Count As Integer
                Count = Command.ExecuteNonQuery()
                If Count > 0 Then
                    Result = True
                End If
            End With

        Catch Ex As SqlClient.SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(Ex))
        Finally
            Command.Dispose()
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' Fetches every column of one row by RowID, on a new connection, with no company or year
    ''' filter. If no row matches, it returns an empty table with the table's columns. A SQL error
    ''' is shown and then rethrown, so the Return is reached only on success.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
        Dim ds As New DataSet
        Dim da As New SqlClient.SqlDataAdapter
        Dim Connection As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Command As New SqlClient.SqlCommand

        Try

            Connection.Open()
            Command = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")

            With Command
                .Connection = Connection
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            da.SelectCommand = Command
            da.Fill(ds)

        Catch Ex As SqlClient.SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(Ex))
            Throw
        Finally
            ' Cleanup runs on both the success path and the rethrow path. The connection is closed
            ' only if Open actually succeeded.
            Command.Dispose()
            da.Dispose()
            If Connection.State = ConnectionState.Open Then
                Connection.Close()
            End If
        End Try

        ' Fill puts the single result set into the first table of the DataSet.
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Lists the session company's groups for the current financial year. Each row adds display
    ''' names for the account type, the group type and the inserting and updating users, plus
    ''' Count_SubItems, the number of AC_AccountTree rows that point at the group.
    ''' </summary>
    Public Function Select_All(ByVal IsActive_ As ERP_Common.Enums.IsActive,ByVal Where_ As String) As DataTable
        Dim ds As New DataSet
        Dim da As New SqlClient.SqlDataAdapter
        Dim Connection As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Command As New SqlClient.SqlCommand

        Try
            Dim SqlIsActive As String = ""
            ' All adds no filter, and the other two values test the IsActive bit. Any enum value
            ' not listed here also leaves the string empty, which means no filter.
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    SqlIsActive = ""
                Case ERP_Common.Enums.IsActive.Active
                    SqlIsActive = "and (A.IsActive=1)"
                Case ERP_Common.Enums.IsActive.DisActive
                    SqlIsActive = "and (A.IsActive=0)"
            End Select

            Dim FromQuery As String = ""
            FromQuery &= "SELECT A.*" & vbCrLf
            ' The alias AT inside this subquery names AC_AccountTree. It is scoped to the
            ' subquery, so it does not clash with the outer AT, which names AC_Fix_AccountType.
            FromQuery &= ",(SELECT COUNT(*) FROM AC_AccountTree AT WHERE (AT.AC_AccountGroup_ID = A.RowID)) AS Count_SubItems" & vbCrLf
            FromQuery &= ",AT.RowName AS AC_Fix_AccountType_ID_N" & vbCrLf
            FromQuery &= ",AGT.RowName AS AC_Fix_AccountGroupType_ID_N" & vbCrLf
            FromQuery &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            FromQuery &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
            FromQuery &= "FROM AC_AccountGroup A " & vbCrLf
            ' LEFT JOINs keep a group even when its type, group type or user row is missing; in
            ' that case the *_N column is NULL.
            FromQuery &= "LEFT JOIN AC_Fix_AccountType AT ON A.AC_Fix_AccountType_ID = AT.RowID" & vbCrLf
            FromQuery &= "LEFT JOIN AC_Fix_AccountGroupType AGT ON A.AC_Fix_AccountGroupType_ID = AGT.RowID" & vbCrLf
            FromQuery &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            FromQuery &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            FromQuery &= "WHERE (1=1)" & vbCrLf
            FromQuery &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            FromQuery &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            FromQuery &= SqlIsActive & vbCrLf

            Dim strSQL As String = ""
            ' The isolation level is set at the start of the same batch, so the SELECT that
            ' follows runs under it on this connection.
            strSQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSQL &= "SELECT * FROM " & vbCrLf
            ' The inner query is wrapped as Q so that the caller's Where_ can filter on computed
            ' columns such as Count_SubItems or InsertedBy_N. Where_ is appended after WHERE
            ' (1=1), so it must be empty or begin with AND or OR. For example, "AND Count_SubItems
            ' = 0" leaves only groups that have no tree rows.
            strSQL &= "(" & FromQuery & ")Q" & vbCrLf
            strSQL &= "WHERE (1=1) " & vbCrLf
            strSQL &= Where_ & vbCrLf
            strSQL &= "" & vbCrLf

            Connection.Open()
            With Command
                .Connection = Connection
                .CommandType = System.Data.CommandType.Text
                .CommandText = strSQL
                .Parameters.AddWithValue("@AC_FinancialYear_ID", PublicVariables.CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
            End With

            da.SelectCommand = Command
            da.Fill(ds)

        Catch Ex As SqlClient.SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(Ex))
            Throw
        Finally
            Command.Dispose()
            da.Dispose()
            If Connection.State = ConnectionState.Open Then
                Connection.Close()
            End If
        End Try

        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' The same listing for an explicit company and financial year rather than the session ones. It
    ''' returns only the table's own columns, with no display names and no Count_SubItems, so Where_
    ''' can refer only to AC_AccountGroup columns.
    ''' </summary>
    Public Function Select_All(ByVal IsActive_ As ERP_Common.Enums.IsActive,ByVal GN_Company_ID_ As Integer,ByVal AC_FinancialYear_ID_ As Integer,ByVal Where_ As String) As DataTable
        Dim ds As New DataSet
        Dim da As New SqlClient.SqlDataAdapter
        Dim Connection As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Command As New SqlClient.SqlCommand

        Try
            Dim SqlIsActive As String = ""
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    SqlIsActive = ""
                Case ERP_Common.Enums.IsActive.Active
                    SqlIsActive = "and (A.IsActive=1)"
                Case ERP_Common.Enums.IsActive.DisActive
                    SqlIsActive = "and (A.IsActive=0)"
            End Select

            Dim FromQuery As String = ""
            FromQuery &= "SELECT A.*" & vbCrLf
            FromQuery &= "FROM AC_AccountGroup A " & vbCrLf
            FromQuery &= "WHERE (1=1)" & vbCrLf
            FromQuery &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            FromQuery &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            FromQuery &= SqlIsActive & vbCrLf

            Dim strSQL As String = ""
            strSQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSQL &= "SELECT * FROM " & vbCrLf
            strSQL &= "(" & FromQuery & ")Q" & vbCrLf
            strSQL &= "WHERE (1=1) " & vbCrLf
            strSQL &= Where_ & vbCrLf
            strSQL &= "" & vbCrLf

            Connection.Open()
            With Command
                .Connection = Connection
                .CommandType = System.Data.CommandType.Text
                .CommandText = strSQL
                .Parameters.AddWithValue("@AC_FinancialYear_ID", AC_FinancialYear_ID_)
                .Parameters.AddWithValue("@GN_Company_ID", GN_Company_ID_)
            End With

            da.SelectCommand = Command
            da.Fill(ds)

        Catch Ex As SqlClient.SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(Ex))
            Throw
        Finally
            Command.Dispose()
            da.Dispose()
            If Connection.State = ConnectionState.Open Then
                Connection.Close()
            End If
        End Try

        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Finds the RowID of a group in the session company and year whose code and name both match
    ''' the inputs. Code and name are each compared in three forms: the input as given, its GetFarsi
    ''' form and its GetArabic form. ExecuteScalar takes the first column of the first row. There is
    ''' no ORDER BY, so if several rows match, which RowID comes back is not fixed.
    ''' </summary>
    Public Function Get_RowID(ByVal RowCode_ As String,ByVal RowName_ As String) As Int64
        Dim Connection As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Command As New SqlClient.SqlCommand
        Dim Result As Int64 = -1

        Try

            Dim strSQL As String = ""
            strSQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSQL &= "SELECT RowID " & vbCrLf
            strSQL &= "FROM AC_AccountGroup A" & vbCrLf
            strSQL &= "WHERE (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            strSQL &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' The code is compared with LIKE, so % or _ in the input behave as wildcards. The name
            ' checks below use =.
            strSQL &= "AND ((A.RowCode LIKE N'' + @RowCode + '')" & vbCrLf
            strSQL &= "OR (A.RowCode LIKE N'' + @RowCode_Farsi + '')" & vbCrLf
            strSQL &= "OR (A.RowCode LIKE N'' + @RowCode_Arabic + ''))" & vbCrLf
            strSQL &= "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
            strSQL &= "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
            strSQL &= "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf
            strSQL &= "" & vbCrLf

            Connection.Open()
            With Command
                .Connection = Connection
                .CommandType = System.Data.CommandType.Text
                .CommandText = strSQL
                .Parameters.AddWithValue("@AC_FinancialYear_ID", PublicVariables.CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowCode", RowCode_)
                .Parameters.AddWithValue("@RowCode_Farsi", WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowCode_))
                .Parameters.AddWithValue("@RowCode_Arabic", WelmeviaLibrary.WelmeviaValidation.Validating.GetArabic(RowCode_))
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", WelmeviaLibrary.WelmeviaValidation.Validating.GetArabic(RowName_))
            End With

            ' GetNumericValue is given -1 as its fallback, for when no row matches. Together with
            ' the initial Result, callers get -1 both for "not found" and after a reported SQL
            ' error.
            Result = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Command.ExecuteScalar, -1))
        Catch Ex As SqlClient.SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(Ex))
        Finally
            ' The command is dropped, not disposed, and the connection is closed only if it was
            ' opened.
            Command = Nothing
            If Connection.State = ConnectionState.Open Then
                Connection.Close()
            End If
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' Returns True when no other row in the session company and year has a code matching RowCode_
    ''' in any of its three forms. The row whose RowID equals RowID_ is left out of the count. When
    ''' editing, pass the row's own RowID. For a new group, pass a RowID that matches no row.
    ''' </summary>
    Public Function IsUnique_RowCode(ByVal RowCode_ As String,ByVal RowID_ As Int64) As Boolean
        Dim Connection As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Command As New SqlClient.SqlCommand
        Dim Result As Boolean = False

        Try

            Dim strSQL As String = ""
            strSQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSQL &= "SELECT COUNT(*) " & vbCrLf
            strSQL &= "FROM AC_AccountGroup A" & vbCrLf
            strSQL &= "WHERE (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            strSQL &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            strSQL &= "AND ((A.RowCode LIKE N'' + @RowCode + '')" & vbCrLf
            strSQL &= "OR (A.RowCode LIKE N'' + @RowCode_Farsi + '')" & vbCrLf
            strSQL &= "OR (A.RowCode LIKE N'' + @RowCode_Arabic + ''))" & vbCrLf
            ' Worked example: an existing group with RowID 7 and code "5". Checking "5" with
            ' RowID_ = 7 counts 0 rows and returns True. Checking "5" with any other RowID_ counts
            ' 1 row and returns False.
            strSQL &= "AND (A.RowID <> @RowID)" & vbCrLf
            strSQL &= "" & vbCrLf

            Connection.Open()
            With Command
                .Connection = Connection
                .CommandType = System.Data.CommandType.Text
                .CommandText = strSQL
                .Parameters.AddWithValue("@AC_FinancialYear_ID", PublicVariables.CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowCode", RowCode_)
                .Parameters.AddWithValue("@RowCode_Farsi", WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowCode_))
                .Parameters.AddWithValue("@RowCode_Arabic", WelmeviaLibrary.WelmeviaValidation.Validating.GetArabic(RowCode_))
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Dim Count As Int64 = 0
            ' If the scalar is not numeric, GetNumericValue is given 0 as its fallback, which
            ' makes the count 0.
            Count = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Command.ExecuteScalar, 0))
            If Count = 0 Then
                Result = True
            Else
                Result = False
            End If
        Catch Ex As SqlClient.SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(Ex))
        Finally
            Command = Nothing
            If Connection.State = ConnectionState.Open Then
                Connection.Close()
            End If
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' Same check as IsUnique_RowCode, but for the name, using exact = comparisons on the three
    ''' forms. As there, RowID_ excludes the row being edited, and a SQL error yields False.
    ''' </summary>
    Public Function IsUnique_RowName(ByVal RowName_ As String,ByVal RowID_ As Int64) As Boolean
        Dim Connection As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Command As New SqlClient.SqlCommand
        Dim Result As Boolean = False

        Try

            Dim strSQL As String = ""
            strSQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSQL &= "SELECT COUNT(*) " & vbCrLf
            strSQL &= "FROM AC_AccountGroup A" & vbCrLf
            strSQL &= "WHERE (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            strSQL &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            strSQL &= "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
            strSQL &= "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
            strSQL &= "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf
            strSQL &= "AND (A.RowID <> @RowID)" & vbCrLf
            strSQL &= "" & vbCrLf

            Connection.Open()
            With Command
                .Connection = Connection
                .CommandType = System.Data.CommandType.Text
                .CommandText = strSQL
                .Parameters.AddWithValue("@AC_FinancialYear_ID", PublicVariables.CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", WelmeviaLibrary.WelmeviaValidation.Validating.GetArabic(RowName_))
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Dim Count As Int64 = 0
            Count = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Command.ExecuteScalar, 0))
            If Count = 0 Then
                Result = True
            Else
                Result = False
            End If
        Catch Ex As SqlClient.SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(Ex))
        Finally
            Command = Nothing
            If Connection.State = ConnectionState.Open Then
                Connection.Close()
            End If
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' Returns the session company's and year's groups whose name equals RowName_ in any of its
    ''' three forms. Where_ is applied around the inner query in the same way as in Select_All, and
    ''' must be empty or begin with AND or OR.
    ''' </summary>
    Public Function Select_By_RowName(ByVal RowName_ As String,ByVal Where_ As String) As DataTable
        Dim ds As New DataSet
        Dim da As New SqlClient.SqlDataAdapter
        Dim Connection As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Command As New SqlClient.SqlCommand

        Try

            Dim FromQuery As String = ""
            FromQuery &= "SELECT A.*" & vbCrLf
            FromQuery &= "FROM AC_AccountGroup A " & vbCrLf
            FromQuery &= "WHERE (1=1)" & vbCrLf
            FromQuery &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            FromQuery &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            FromQuery &= "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
            FromQuery &= "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
            FromQuery &= "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf
            FromQuery &= "" & vbCrLf

            Dim strSQL As String = ""
            strSQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSQL &= "SELECT * FROM " & vbCrLf
            strSQL &= "(" & FromQuery & ")Q" & vbCrLf
            strSQL &= "WHERE (1=1) " & vbCrLf
            strSQL &= Where_ & vbCrLf
            strSQL &= "" & vbCrLf

            Connection.Open()
            With Command
                .Connection = Connection
                .CommandType = System.Data.CommandType.Text
                .CommandText = strSQL
                .Parameters.AddWithValue("@AC_FinancialYear_ID", PublicVariables.CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", WelmeviaLibrary.WelmeviaValidation.Validating.GetArabic(RowName_))
            End With

            da.SelectCommand = Command
            da.Fill(ds)

        Catch Ex As SqlClient.SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(Ex))
            Throw
        Finally
            Command.Dispose()
            da.Dispose()
            If Connection.State = ConnectionState.Open Then
                Connection.Close()
            End If
        End Try

        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Proposes the next code: one more than the largest numeric RowCode in the session company and
    ''' year. It returns "1" when the year has no groups yet, and also after any error.
    ''' </summary>
    Public Function Get_New_RowCode() As String
        Dim Connection As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Command As New SqlClient.SqlCommand
        Dim Result As String = "1"

        Try

            Dim strSQL As String = ""
            strSQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' The cast to BIGINT makes MAX compare numbers, not text. For codes "3", "10" and "7",
            ' MAX is 10 and the result is "11"; a text comparison would pick "7". ISNULL turns the
            ' NULL MAX of an empty set into 0, giving 1.
            strSQL &= "SELECT ISNULL(MAX(CAST(A.RowCode AS BIGINT)),0) + 1" & vbCrLf
            strSQL &= "FROM AC_AccountGroup A" & vbCrLf
            strSQL &= "WHERE (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            strSQL &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            strSQL &= "" & vbCrLf

            Connection.Open()
            With Command
                .Connection = Connection
                .CommandType = System.Data.CommandType.Text
                .CommandText = strSQL
                .Parameters.AddWithValue("@AC_FinancialYear_ID", PublicVariables.CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
            End With

            ' The value is converted to a string because RowCode is stored and passed around as
            ' text.
            Result = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Command.ExecuteScalar, 1).ToString

        Catch Ex As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_
            End With
        Finally
            Command = Nothing
            If Connection.State = ConnectionState.Open Then
                Connection.Close()
            End If
        End Try

        Return Result
    End Function

End Class

End Namespace
