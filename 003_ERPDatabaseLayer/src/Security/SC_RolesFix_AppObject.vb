' Reads and writes the rows of the SC_RolesFix_AppObject table, each of which links a role to an
' application object, to a menu entry, or to both. The insert and delete methods run on the
' connection and transaction held by the instance, so they join whatever unit of work the caller
' has open. The lookup methods ignore that pair: each opens its own connection from
' PublicVariables.CnString and closes it in Finally. Write methods and IsAccessMenue report
' failure by returning False and filling PublicVariables.Err_. The other lookups send SqlException
' text to Msg.ErrSql, swallow any other exception and return their initial result.
Imports System.Data.SqlClient
Imports ERP_Common
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Namespace Security
Public Class SC_RolesFix_AppObject

    ''' <summary>
    ''' Prefix joined with the method name to fill ErrRutine, so Err_ shows which routine failed,
    ''' e.g. the prefix followed by "Insert_".
    ''' </summary>
    Private Const ClassFullName_ As String = "SR_DatabaseLayer\Namespace Security\Public Class SC_RolesFix_AppObject\"
    ''' <summary>
    ''' Only the builder-based methods use this constant; the hand-written SQL in the other methods
    ''' spells the table name literally, so a rename must touch both.
    ''' </summary>
    Public Const TableName_ As String = "SC_RolesFix_AppObject"

    'Fields
    Public Const RowID As String = "RowID"
    ''' <summary>
    ''' These column-name constants are passed to the SQL builder as the field list, in the same
    ''' order as the matching value array.
    ''' </summary>
    Public Const SC_Roles_ID As String = "SC_Roles_ID"
    Public Const SC_Fix_AppObject_ID As String = "SC_Fix_AppObject_ID"
    Public Const GN_Menue_ID As String = "GN_Menue_ID"

    'Other
    Public Const RowDesc As String = "RowDesc"
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

    ''' <summary>
    ''' Used only by Insert_, Delete_ and Delete_Menue; the Select, IsUnique, Get_RowID and
    ''' IsAccessMenue methods open separate connections and never enlist in this transaction.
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
    ''' Use this constructor when the instance will write, so the commands join the caller's open
    ''' connection and transaction.
    ''' </summary>
    Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    ''' <summary>
    ''' Leaves Connection_ and Transaction_ as Nothing; set both properties before any write method,
    ''' otherwise ExecuteNonQuery throws, the general handler records it and the method returns
    ''' False.
    ''' </summary>
    Sub New()

    End Sub

    ''' <summary>
    ''' The two link ids are Object so a caller can pass -1 for "no link"; for example Insert_(5,
    ''' 12, -1) stores role 5 with app object 12 and a NULL menu id.
    ''' </summary>
    Public Function Insert_(ByVal SC_Roles_ID_ As Long, ByVal SC_Fix_AppObject_ID_ As Object, ByVal GN_Menue_ID_ As Object) As Boolean
        Dim Result As Boolean = False
        Dim SQL_Builder_Command As New SqlCommand
        Try
            ' -1 becomes DBNull so the column is stored as NULL; Delete_Menue and the inner joins
            ' in Select_All both depend on this NULL.
            If SC_Fix_AppObject_ID_ = -1 Then SC_Fix_AppObject_ID_ = DBNull.Value
            If GN_Menue_ID_ = -1 Then GN_Menue_ID_ = DBNull.Value


            '**  Create Fields
            Dim Fields_() As Object = {SC_Roles_ID, _
                                       SC_Fix_AppObject_ID, _
                                       GN_Menue_ID}
            '**  Create Values
            Dim Values_() As Object = {SC_Roles_ID_, _
                                       SC_Fix_AppObject_ID_, _
                                       GN_Menue_ID_}
            '**  SQL Builder
            SQL_Builder_Command = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Fields_, Values_)
            ' Binds the built command to the caller's connection and transaction, with a 300
            ' second timeout.
            With SQL_Builder_Command
                .CommandTimeout = 300
                .Connection = Connection_
                .Transaction = Transaction_
            End With
            SQL_Builder_Command.ExecuteNonQuery()
            ' Reached only when ExecuteNonQuery did not throw, so True means the insert ran; it
            ' does not report how many rows changed.
            Result = True
        Catch ex As SqlException
            ' SQL errors store both Err.Number and the provider ErrorCode, joined as "number/code"
            ' in ErrNumber.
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
            ' SQL_Builder_Command by now holds the builder's command, not the one created at
            ' declaration, so the builder's command is the one disposed.
            SQL_Builder_Command.Dispose()
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Deletes the single row whose RowID matches, using the same connection, transaction and error
    ''' handling as Insert_.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Dim Result As Boolean = False
        Dim SQL_Builder_Command As New SqlCommand
        Try
            '**  Create Fields
            Dim Fields_() As Object = {RowID}
            '**  Create Values
            Dim Values_() As Object = {RowID_}
            '**  SQL Builder
            SQL_Builder_Command = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, Fields_, Values_)
            With SQL_Builder_Command
                .CommandTimeout = 300
                .Connection = Connection_
                .Transaction = Transaction_
                .ExecuteNonQuery()
            End With
            Result = True
        Catch ex As SqlException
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
            SQL_Builder_Command.Dispose()
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Removes every menu-only row of a role (those with no app object), leaving its app-object
    ''' rows in place. On the same transaction this can be followed by Insert_ calls with
    ''' SC_Fix_AppObject_ID_ = -1 to replace a role's menu set as one unit.
    ''' </summary>
    Public Function Delete_Menue(ByVal SC_Roles_ID_ As Long) As Boolean
        Dim Result As Boolean = False
        Dim SQL_Builder_Command As New SqlCommand
        Try
            Dim Sql_ As String = ""
            Sql_ &= "DELETE dbo.SC_RolesFix_AppObject" & vbCrLf
            Sql_ &= "WHERE (SC_Roles_ID = @SC_Roles_ID)" & vbCrLf
            ' Matches the NULL that Insert_ writes when it is given -1 for the app object.
            Sql_ &= "AND (SC_Fix_AppObject_ID IS NULL)" & vbCrLf
            Sql_ &= "" & vbCrLf

            With SQL_Builder_Command
                .CommandTimeout = 300
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandText = Sql_
                .Parameters.AddWithValue("@SC_Roles_ID", SC_Roles_ID_)
                .ExecuteNonQuery()
            End With
            Result = True
        Catch ex As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_Menue"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_Menue"
            End With
        Finally
            SQL_Builder_Command.Dispose()
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Opens its own connection and returns every column of the matching row. On error it returns
    ''' the empty DataTable created at the start, so callers should test Rows.Count.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim Result As New DataTable
        Dim DS As New DataSet
        Dim SQL_Builder_DataAdapter As New SqlDataAdapter
        Dim SQL_Builder_Command As New SqlCommand
        Dim SqlConnection1 As New SqlConnection(PublicVariables.CnString)
        Try
            SqlConnection1.Open()
            SQL_Builder_Command = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With SQL_Builder_Command
                .CommandTimeout = 2000
                .Connection = SqlConnection1
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            SQL_Builder_DataAdapter.SelectCommand = SQL_Builder_Command
            SQL_Builder_DataAdapter.Fill(DS)
            Result = DS.Tables(0)
        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Catch ex As Exception

        Finally
            SQL_Builder_Command.Dispose()
            DS.Dispose()
            SQL_Builder_DataAdapter.Dispose()
            If SqlConnection1.State = ConnectionState.Open Then SqlConnection1.Close()
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Lists a role's app-object rows for one system, with the type and object names. Because both
    ''' joins are INNER, menu-only rows (NULL SC_Fix_AppObject_ID) never appear. A type id of 0 or
    ''' less means all types.
    ''' </summary>
    Public Function Select_All(ByVal SC_Fix_Systems_ID_ As Integer, ByVal SC_Roles_ID_ As Long, ByVal SC_Fix_AppObjectType_ID_ As Integer, ByVal Where_ As String) As DataTable
        Dim Result As New DataTable
        Dim DS As New DataSet
        Dim SQL_Builder_DataAdapter As New SqlDataAdapter
        Dim SqlConnection1 As New SqlConnection(PublicVariables.CnString)
        Dim SQL_Builder_Command As New SqlCommand
        Try

            Dim Sql_ As String = ""
            Sql_ &= "SELECT A.RowID" & vbCrLf
            Sql_ &= ",FAOT.RowName AS SC_Fix_AppObjectType_ID_N" & vbCrLf
            Sql_ &= ",FAO.RowName AS SC_Fix_AppObject_ID_N" & vbCrLf

            Sql_ &= "FROM SC_RolesFix_AppObject A" & vbCrLf
            Sql_ &= "INNER JOIN SC_Fix_AppObject FAO ON A.SC_Fix_AppObject_ID = FAO.RowID" & vbCrLf
            Sql_ &= "INNER JOIN SC_Fix_AppObjectType FAOT ON FAO.SC_Fix_AppObjectType_ID = FAOT.RowID" & vbCrLf

            Sql_ &= "WHERE (A.SC_Roles_ID = @SC_Roles_ID)" & vbCrLf
            ' The system filter goes through the object's type, so an object belongs to a system
            ' only by way of its SC_Fix_AppObjectType row.
            Sql_ &= "AND (FAOT.SC_Fix_Systems_ID = @SC_Fix_Systems_ID)" & vbCrLf
            If SC_Fix_AppObjectType_ID_ > 0 Then
                Sql_ &= "AND (FAO.SC_Fix_AppObjectType_ID = @SC_Fix_AppObjectType_ID)" & vbCrLf
            End If
            Sql_ &= "" & vbCrLf

            Dim FinalSql_ As String = ""
            ' The SET statement changes the isolation level of this session, so the read can
            ' return rows from write transactions that have not yet committed.
            FinalSql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            FinalSql_ &= "SELECT * FROM " & vbCrLf
            ' The inner query is wrapped as derived table Q so that Where_ can filter on its
            ' aliased columns, such as SC_Fix_AppObject_ID_N.
            FinalSql_ &= "(" & Sql_ & ")Q" & vbCrLf
            FinalSql_ &= "WHERE (1=1) " & vbCrLf
            ' Where_ is appended verbatim after "WHERE (1=1)", so it must be empty or a SQL
            ' fragment that begins with AND, e.g. "AND SC_Fix_AppObject_ID_N LIKE N'%a%'".
            FinalSql_ &= Where_ & vbCrLf
            FinalSql_ &= "" & vbCrLf

            SqlConnection1.Open()

            With SQL_Builder_Command
                .Connection = SqlConnection1
                .CommandType = CommandType.Text
                .CommandTimeout = 2000
                .CommandText = FinalSql_
                .Parameters.AddWithValue("@SC_Roles_ID", SC_Roles_ID_)
                .Parameters.AddWithValue("@SC_Fix_Systems_ID", SC_Fix_Systems_ID_)
                ' Added on every call, but the text refers to it only when the type clause above
                ' was appended.
                .Parameters.AddWithValue("@SC_Fix_AppObjectType_ID", SC_Fix_AppObjectType_ID_)
            End With

            SQL_Builder_DataAdapter.SelectCommand = SQL_Builder_Command
            SQL_Builder_DataAdapter.Fill(DS)
            Result = DS.Tables(0)
        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Catch ex As Exception

        Finally
            SQL_Builder_Command.Dispose()
            SQL_Builder_DataAdapter.Dispose()
            DS.Dispose()
            If SqlConnection1.State = ConnectionState.Open Then SqlConnection1.Close()
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Returns True when no other row has the same role and app object. Pass the RowID being edited
    ''' so that row is excluded. Example: with row 7 = (role 3, object 10), IsUnique_Roles_ID(7, 3,
    ''' 10) counts 0 and returns True, while IsUnique_Roles_ID(-1, 3, 10) counts 1 and returns
    ''' False.
    ''' </summary>
    Public Function IsUnique_Roles_ID(ByVal RowID_ As Long, ByVal SC_Roles_ID_ As Long, ByVal SC_Fix_AppObject_ID_ As Integer) As Boolean
        Dim Result As Boolean = False
        Dim SqlConnection1 As New SqlConnection(PublicVariables.CnString)
        Dim SQL_Builder_Command As New SqlCommand
        Try
            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT COUNT(*) " & vbCrLf
            Sql_ &= "FROM SC_RolesFix_AppObject A" & vbCrLf

            Sql_ &= "WHERE (A.RowID <> @RowID)" & vbCrLf
            Sql_ &= "AND (A.SC_Fix_AppObject_ID = @SC_Fix_AppObject_ID)" & vbCrLf
            Sql_ &= "AND (A.SC_Roles_ID = @SC_Roles_ID)" & vbCrLf

            Sql_ &= "" & vbCrLf

            SqlConnection1.Open()

            With SQL_Builder_Command
                .Connection = SqlConnection1
                .CommandType = CommandType.Text
                .CommandTimeout = 2000
                .CommandText = Sql_
                .Parameters.AddWithValue("@SC_Roles_ID", SC_Roles_ID_)
                .Parameters.AddWithValue("@SC_Fix_AppObject_ID", SC_Fix_AppObject_ID_)

                .Parameters.AddWithValue("@RowID", RowID_)
            End With


            Dim RetValue As Long = 0
            ' ExecuteScalar returns the COUNT; 0 is passed to Validating.GetNumericValue as its
            ' fallback value.
            RetValue = CLng(Validating.GetNumericValue(SQL_Builder_Command.ExecuteScalar, 0))

            ' Only a count of exactly 0 means unique. Any exception leaves Result at its initial
            ' False, so a failed check reads as "not unique".
            If RetValue = 0 Then
                Result = True
            Else
                Result = False
            End If

        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Catch ex As Exception

        Finally
            SQL_Builder_Command.Dispose()
            If SqlConnection1.State = ConnectionState.Open Then SqlConnection1.Close()
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Returns the RowID linking the role to the app object, or -1 when none exists or the query
    ''' fails. Menu-only rows cannot match, because their SC_Fix_AppObject_ID is NULL.
    ''' </summary>
    Public Function Get_RowID(ByVal SC_Roles_ID_ As Long, ByVal SC_Fix_AppObject_ID_ As Integer) As Long
        Dim Result As Long = -1
        Dim SqlConnection1 As New SqlConnection(PublicVariables.CnString)
        Dim SQL_Builder_Command As New SqlCommand
        Try
            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' TOP 1 with no ORDER BY means that, if duplicates exist, which matching RowID comes
            ' back is not defined.
            Sql_ &= "SELECT TOP 1 A.RowID " & vbCrLf
            Sql_ &= "FROM SC_RolesFix_AppObject A" & vbCrLf
            Sql_ &= "WHERE (1 = 1)" & vbCrLf
            Sql_ &= "AND (A.SC_Fix_AppObject_ID = @SC_Fix_AppObject_ID)" & vbCrLf
            Sql_ &= "AND (A.SC_Roles_ID = @SC_Roles_ID)" & vbCrLf
            Sql_ &= "" & vbCrLf

            SqlConnection1.Open()

            With SQL_Builder_Command
                .Connection = SqlConnection1
                .CommandType = CommandType.Text
                .CommandTimeout = 2000
                .CommandText = Sql_
                .Parameters.AddWithValue("@SC_Roles_ID", SC_Roles_ID_)
                .Parameters.AddWithValue("@SC_Fix_AppObject_ID", SC_Fix_AppObject_ID_)
            End With

            ' -1 is passed to GetNumericValue as its fallback. Because Result starts at -1, an
            ' exception also yields -1.
            Result = CLng(Validating.GetNumericValue(SQL_Builder_Command.ExecuteScalar, -1))

        Catch ex As SqlException
            Msg.ErrSql(Msg.GetFarsiException(ex))
        Catch ex As Exception

        Finally
            SQL_Builder_Command = Nothing
            If SqlConnection1.State = ConnectionState.Open Then SqlConnection1.Close()
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' True when the role has at least one row for the menu id, whatever its SC_Fix_AppObject_ID
    ''' holds.
    ''' </summary>
    Public Function IsAccessMenue(ByVal SC_Roles_ID_ As Long, ByVal GN_Menue_ID_ As Long) As Boolean
        Dim Result As Boolean = False
        Dim SqlConnection1 As New SqlConnection(PublicVariables.CnString)
        Dim SQL_Builder_Command As New SqlCommand
        Try
            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT COUNT(*)" & vbCrLf
            Sql_ &= "FROM SC_RolesFix_AppObject A" & vbCrLf
            Sql_ &= "WHERE (A.SC_Roles_ID = @SC_Roles_ID)" & vbCrLf
            Sql_ &= "AND (A.GN_Menue_ID = @GN_Menue_ID)" & vbCrLf

            Sql_ &= "" & vbCrLf

            SqlConnection1.Open()

            With SQL_Builder_Command
                .Connection = SqlConnection1
                .CommandType = CommandType.Text
                .CommandTimeout = 2000
                .CommandText = Sql_
                .Parameters.AddWithValue("@SC_Roles_ID", SC_Roles_ID_)
                .Parameters.AddWithValue("@GN_Menue_ID", GN_Menue_ID_)
            End With

            Dim RetValue As Long = 0

            RetValue = CLng(Validating.GetNumericValue(SQL_Builder_Command.ExecuteScalar, 0))

            ' A count of 2 or more also returns True, so duplicate menu rows do not change the
            ' answer.
            If RetValue > 0 Then
                Result = True
            Else
                Result = False
            End If

        Catch ex As SqlException
            ' Unlike the other lookups, errors here go to Err_ instead of Msg.ErrSql, and Result
            ' stays False, so a failed check reads as "no access".
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "IsAccessMenue"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "IsAccessMenue"
            End With
        Finally
            SQL_Builder_Command.Dispose()
            If SqlConnection1.State = ConnectionState.Open Then SqlConnection1.Close()
        End Try
        Return Result
    End Function


End Class
End Namespace
