' Manages the rows that link users to roles in SC_UserInfoRoles. Insert_ and Delete_ run on the
' connection and transaction handed in through the constructor or the properties, so the caller
' must open the connection and begin the transaction first, then commit or roll back afterwards.
' On failure they record the error in ERP_Common.PublicVariables.Err_ and return False. The read
' methods ignore that pair: each opens its own connection from CnString, reads with READ
' UNCOMMITTED and closes the connection in Finally. Read errors from SQL are shown through
' Msg.ErrSql, other exceptions are swallowed, and the method returns its starting value.
Imports System.Data.SqlClient

Namespace Security
Public Class SC_UserInfoRoles

    ''' <summary>
    ''' Prefix for ErrRutine, so each recorded error names this class followed by the failing
    ''' method, e.g. ClassFullName_ &amp; "Insert_".
    ''' </summary>
    Const ClassFullName_ As String = "SR_DatabaseLayer\Namespace Security\Public Class SC_UserInfoRoles\"

    Public Const TableName_ As String = "SC_UserInfoRoles"

#Region " Fields "
    ''' <summary>
    ''' Column-name constants handed to the SQL builder; each must match a column name in the table.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const SC_UserInfo_ID As String = "SC_UserInfo_ID"
    Public Const SC_Roles_ID As String = "SC_Roles_ID"

    Public Const RowDesc As String = "RowDesc"

    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

#End Region

#Region " Transaction "

    ''' <summary>
    ''' Used only by Insert_ and Delete_; SqlClient requires it to belong to Connection_ when both
    ''' are set.
    ''' </summary>
    Private Transaction_ As SqlTransaction
    Public Property Transaction() As SqlTransaction
        Get
            Return Me.Transaction_
        End Get
        Set(ByVal Value As SqlTransaction)
            Me.Transaction_ = Value
        End Set
    End Property
    Private Connection_ As SqlConnection
    Public Property Connection() As SqlConnection
        Get
            Return Me.Connection_
        End Get
        Set(ByVal Value As SqlConnection)
            Me.Connection_ = Value
        End Set
    End Property

    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Me.Transaction_ = _Transaction
        Me.Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves Connection_ and Transaction_ as Nothing; set Connection (and Transaction if one is
    ''' open) before Insert_ or Delete_, or ExecuteNonQuery throws and they return False.
    ''' </summary>
    Public Sub New()

    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' Adds one user-role link. No duplicate check is made here; IsUnique_UserInfo_ID answers that
    ''' question separately.
    ''' </summary>
    Public Function Insert_(ByVal SC_Roles_ID_ As Int64, ByVal SC_UserInfo_ID_ As Int64) As Boolean

        Dim Result As Boolean = False

        Dim Command As New SqlClient.SqlCommand

        Try


            ' Columns and values are matched by position: SC_Roles_ID pairs with SC_Roles_ID_, and
            ' SC_UserInfo_ID with SC_UserInfo_ID_. Reordering one array without the other swaps
            ' the ids.
            Dim Column_() As Object = {SC_Roles_ID, SC_UserInfo_ID}
            Dim Values_() As Object = {SC_Roles_ID_, SC_UserInfo_ID_}

            Command = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Column_, Values_)

            With Command
                ' CommandTimeout is in seconds: the writes get 300 and the reads below get 2000.
                .CommandTimeout = 300
                .Connection = Connection_
                .Transaction = Transaction_
            End With

            Command.ExecuteNonQuery()


            ' Reached only when ExecuteNonQuery did not throw; any exception leaves Result False.
            Result = True

        Catch SqlExp As SqlException

            With ERP_Common.PublicVariables.Err_
                .ErrDesc = SqlExp.Message
                ' Joins the VB error number and the SqlException error code as text, separated by
                ' a slash.
                .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"

            End With

        Catch Exp As Exception

            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Insert_"

            End With

        Finally
            ' Disposes only the command; the caller's connection stays open for further work in
            ' its transaction.
            Command.Dispose()


        End Try


        Return Result

    End Function

    ''' <summary>
    ''' Removes one link by its RowID. It returns True even when no row matched, because the
    ''' affected-row count is not checked.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Int64) As Boolean

        Dim Result As Boolean = False

        Dim Command As New SqlClient.SqlCommand

        Try
            Dim Column_() As Object = {RowID}
            Dim Values_() As Object = {RowID_}

            Command = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, Column_, Values_)

            With Command
                .CommandTimeout = 300
                .Connection = Me.Connection_
                .Transaction = Transaction_
                .ExecuteNonQuery()
            End With


            Result = True

        Catch SqlExp As SqlException

            With ERP_Common.PublicVariables.Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"

            End With

        Catch Exp As Exception

            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"

            End With

        Finally
            Command.Dispose()

        End Try

        Return Result

    End Function

    ''' <summary>
    ''' Returns the row with this RowID. It returns an empty table when no row matches or an error
    ''' occurs, and it runs on its own connection outside the caller's transaction.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As System.Data.DataTable

        Dim SqlD_Set = New System.Data.DataSet
        Dim SqlD_Table = New System.Data.DataTable
        Dim SqlDataAdapter_ As New SqlClient.SqlDataAdapter
        Dim Sqlc As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Command As New SqlClient.SqlCommand

        Try

            Sqlc.Open()

            Command = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")

            With Command
                .CommandTimeout = 2000
                .Connection = Sqlc
                ' This name must match @RowID in the filter text given to the builder.
                .Parameters.AddWithValue("@RowID", RowID_)
            End With


            SqlDataAdapter_.SelectCommand = Command

            SqlDataAdapter_.Fill(SqlD_Set)

            ' Takes the first result table filled by the adapter.
            SqlD_Table = SqlD_Set.Tables(0)

        Catch Sql_Error As SqlException

            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(Sql_Error))

        Catch Exp As Exception


        Finally
            Command.Dispose()
            SqlD_Set.Dispose()
            SqlDataAdapter_.Dispose()
            If Sqlc.State = ConnectionState.Open Then Sqlc.Close()

        End Try

        Return SqlD_Table

    End Function

    ''' <summary>
    ''' Lists the roles of one user, with the user name, login name and role name joined in.
    ''' </summary>
    Public Function Select_All(ByVal SC_UserInfo_ID_ As Int64, ByVal Where_ As String) As System.Data.DataTable

        Dim SqlD_Set = New System.Data.DataSet
        Dim SqlD_Table = New System.Data.DataTable
        Dim SqlDataAdapter_ As New SqlClient.SqlDataAdapter
        Dim Sqlc As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Command As New SqlClient.SqlCommand

        Try
            Dim Select_All_ As String = ""
            Select_All_ &= "SELECT A.RowID" & vbCrLf
            Select_All_ &= ",UI.RowName AS SC_UserInfo_ID_N" & vbCrLf
            Select_All_ &= ",UI.UserLoginName" & vbCrLf
            Select_All_ &= ",R.RowName AS SC_Roles_ID_N" & vbCrLf
            Select_All_ &= "FROM SC_UserInfoRoles A" & vbCrLf
            Select_All_ &= "INNER JOIN SC_UserInfo UI ON A.SC_UserInfo_ID = UI.RowID" & vbCrLf
            Select_All_ &= "INNER JOIN SC_Roles R ON A.SC_Roles_ID = R.RowID" & vbCrLf
            ' The user filter is bound as a parameter inside the inner query; Where_ is applied
            ' afterwards to the outer derived table Q.
            Select_All_ &= "WHERE (A.SC_UserInfo_ID = @SC_UserInfo_ID)" & vbCrLf
            Select_All_ &= "" & vbCrLf

            Dim Spn As String = ""
            ' READ UNCOMMITTED lets the read go ahead without waiting on locks held by open
            ' transactions, though it may return rows that are not yet committed.
            Spn &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Spn &= "SELECT * FROM " & vbCrLf
            Spn &= "(" & Select_All_ & ")Q" & vbCrLf
            ' WHERE (1=1) lets Where_ be appended as is. It must be empty or begin with AND/OR,
            ' and it may use only Q's columns RowID, SC_UserInfo_ID_N, UserLoginName and
            ' SC_Roles_ID_N, e.g. "AND SC_Roles_ID_N = 'Admin'".
            Spn &= "WHERE (1=1) " & vbCrLf
            Spn &= Where_ & vbCrLf
            Spn &= "" & vbCrLf

            Sqlc.Open()

            With Command
                .Connection = Sqlc
                .CommandType = CommandType.Text
                .CommandTimeout = 2000
                .CommandText = Spn
                .Parameters.AddWithValue("@SC_UserInfo_ID", SC_UserInfo_ID_)
            End With

            SqlDataAdapter_.SelectCommand = Command

            SqlDataAdapter_.Fill(SqlD_Set)

            SqlD_Table = SqlD_Set.Tables(0)

        Catch Sql_Error As SqlException

            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(Sql_Error))

        Catch Exp As Exception


        Finally
            Command.Dispose()
            SqlDataAdapter_.Dispose()
            SqlD_Set.Dispose()
            If Sqlc.State = ConnectionState.Open Then Sqlc.Close()

        End Try

        Return SqlD_Table

    End Function

    ''' <summary>
    ''' Returns True when no other row links this user to this role.
    ''' </summary>
    Public Function IsUnique_UserInfo_ID(ByVal RowID_ As Int64, ByVal SC_Roles_ID_ As Int64, ByVal SC_UserInfo_ID_ As Int64) As Boolean

        ' Stays False on any error, so a failed check reads as not unique.
        Dim Result As Boolean = False

        Dim Sqlc As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Command As New SqlClient.SqlCommand

        Try
            Dim Spn As String = ""
            Spn &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Spn &= "SELECT COUNT(*) " & vbCrLf
            Spn &= "FROM SC_UserInfoRoles A" & vbCrLf
            ' Excluding RowID keeps an edited row from counting against itself; for a new row,
            ' pass a RowID that matches no row. Example: rows 7 and 9 both link user 3 to role 5;
            ' checking with RowID 7 counts row 9, so Count = 1 and the result is False.
            Spn &= "WHERE (A.RowID <> @RowID)" & vbCrLf
            Spn &= "AND (A.SC_UserInfo_ID = @SC_UserInfo_ID)" & vbCrLf
            Spn &= "AND (A.SC_Roles_ID = @SC_Roles_ID)" & vbCrLf
            Spn &= "" & vbCrLf


            Sqlc.Open()

            With Command
                .Connection = Sqlc
                .CommandType = CommandType.Text
                .CommandTimeout = 2000
                .CommandText = Spn
                .Parameters.AddWithValue("@SC_Roles_ID", SC_Roles_ID_)
                .Parameters.AddWithValue("@SC_UserInfo_ID", SC_UserInfo_ID_)
                .Parameters.AddWithValue("@RowID", RowID_)

            End With
            Dim Count As Int64 = 0


            ' 0D is passed alongside the scalar as the fallback value.
            Count = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Command.ExecuteScalar, 0D)

            If Count = 0 Then

                Result = True
            Else
                Result = False
            End If


        Catch Sql_Error As SqlException

            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(Sql_Error))

        Catch Exp As Exception


        Finally
            Command.Dispose()
            If Sqlc.State = ConnectionState.Open Then Sqlc.Close()

        End Try


        Return Result

    End Function

    ''' <summary>
    ''' Finds the RowID of the link between a role and a user. It returns -1 when none is found or
    ''' the query fails.
    ''' </summary>
    Public Function Get_RowID(ByVal SC_Roles_ID_ As Int64, ByVal SC_UserInfo_ID_ As Int64) As Int64

        Dim RowID As Int64 = -1

        Dim Sqlc As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Command As New SqlClient.SqlCommand

        Try
            Dim Spn As String = ""
            Spn &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' TOP 1 keeps the result to a single value if the same pair is stored more than once.
            Spn &= "SELECT TOP 1 A.RowID " & vbCrLf
            Spn &= "FROM SC_UserInfoRoles A" & vbCrLf
            Spn &= "WHERE (1 = 1)" & vbCrLf
            Spn &= "AND (A.SC_UserInfo_ID = @SC_UserInfo_ID)" & vbCrLf
            Spn &= "AND (A.SC_Roles_ID = @SC_Roles_ID)" & vbCrLf
            Spn &= "" & vbCrLf

            Sqlc.Open()

            With Command
                .Connection = Sqlc
                .CommandType = CommandType.Text
                .CommandTimeout = 2000
                .CommandText = Spn
                .Parameters.AddWithValue("@SC_Roles_ID", SC_Roles_ID_)
                .Parameters.AddWithValue("@SC_UserInfo_ID", SC_UserInfo_ID_)
            End With

            ' ExecuteScalar returns Nothing when no row matches; -1D is passed alongside it as the
            ' fallback value.
            RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Command.ExecuteScalar, -1D)

        Catch Sql_Error As SqlException

            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(Sql_Error))

        Catch Exp As Exception

            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_RowID"

            End With

        Finally
            Command = Nothing
            If Sqlc.State = ConnectionState.Open Then Sqlc.Close()

        End Try

        Return RowID

    End Function

#End Region

End Class
End Namespace
