' Stores and reads role rows in SC_Roles. The insert, update and delete methods run on the
' Connection and Transaction the caller supplies. The caller therefore opens that connection and
' commits or rolls back, and each write returns True only when its statement ran without an
' exception. The read and lookup methods open their own connection from PublicVariables.CnString,
' so they run outside the caller's transaction, though READ UNCOMMITTED lets them see its pending
' rows. IsUnique_RowName and Get_RowID compare RowName against the given name and six forms of it
' from the Validating helpers, so a row equal to any of those forms counts as a match.
Imports ERP_Common
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary

Namespace Security
Public Class SC_Roles
    Private Const ClassFullName_ As String = "SR_DatabaseLayer\Namespace Security\Public Class SC_Roles\"

#Region " Properties "

    Public Const TableName_ As String = "SC_Roles"

    Public Const RowID As String = "RowID"
    Public Const SC_Roles_ID As String = "SC_Roles"
    Public Const RowName As String = "RowName"
    Public Const IsActive As String = "IsActive"
    Public Const RowDesc As String = "RowDesc"
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

    ''' <summary>
    ''' Used only by Insert_, Update_ and Delete_. The connection must already be open, and when a
    ''' transaction is set it must belong to that connection.
    ''' </summary>
    Private Transaction_ As SqlClient.SqlTransaction
    Public Property Transaction() As SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlClient.SqlTransaction)
            Transaction_ = value
        End Set
    End Property
    Private Connection_ As SqlClient.SqlConnection
    Public Property Connection() As SqlClient.SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlClient.SqlConnection)
            Connection_ = value
        End Set
    End Property

    ''' <summary>
    ''' Supplies what the write methods need. An instance made with the parameterless constructor
    ''' can run the read methods, but it needs Transaction and Connection set before any write.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    Public Sub New()

    End Sub

#End Region

#Region " Insert - Update - Delete "
    ''' <summary>
    ''' Inserts the name, the description and the GUID as text. IsActive and RowID are not supplied,
    ''' so the table provides them. A SqlException goes to Msg and any other exception is swallowed;
    ''' in both cases the result stays False.
    ''' </summary>
    Public Function Insert_(ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As Guid) As Boolean
        Dim Result As Boolean = False
        Dim Cmd As New SqlClient.SqlCommand

        Try
            ' Column names and values are listed in matching order, so the nth name receives the
            ' nth value.
            Dim FiledName() As Object = {RowName, RowDesc, UniqueIdentifierValue}
            Dim FiledValue() As Object = {RowName_, RowDesc_, UniqueIdentifierValue_.ToString}

            Cmd = SQL_Builder.Build_Insert_Command(TableName_, FiledName, FiledValue)
            With Cmd
                .CommandTimeout = 300
                .Connection = Connection_
                .Transaction = Transaction_
            End With

            Cmd.ExecuteNonQuery()
            Result = True

        Catch Sql_exp As SqlClient.SqlException
            Msg.ErrSql(Msg.GetFarsiException(Sql_exp))
        Catch exp As Exception
        Finally
            Cmd.Dispose()
        End Try

        Return Result
    End Function
    ''' <summary>
    ''' Sets RowName, IsActive and RowDesc on the row with RowID_. The affected-row count is not
    ''' checked, so a RowID that matches no row still returns True.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Int64, ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal IsActive_ As Boolean) As Boolean
        Dim Result As Boolean = False
        Dim Cmd As New SqlClient.SqlCommand

        Try
            Dim FiledName() As Object = {RowName, IsActive, RowDesc}
            Dim FiledValue() As Object = {RowName_, IsActive_, RowDesc_}

            ' The builder's command replaces Cmd, and @RowID is then added to it to satisfy the
            ' "(RowID = @RowID)" condition.
            Cmd = SQL_Builder.Build_Update_Command(TableName_, FiledName, FiledValue, "(RowID = @RowID)")
            With Cmd
                .CommandTimeout = 300
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Cmd.ExecuteNonQuery()
            Result = True

        Catch Sql_exp As SqlClient.SqlException
            Msg.ErrSql(Msg.GetFarsiException(Sql_exp))
        Catch exp As Exception
        Finally
            Cmd.Dispose()
        End Try

        Return Result
    End Function
    ''' <summary>
    ''' Deletes by passing the RowID column and RowID_ value to the builder. The statement runs
    ''' inside the With block on the caller's connection and transaction.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Int64) As Boolean
        Dim Result As Boolean = False
        Dim Cmd As New SqlClient.SqlCommand

        Try
            Dim FiledName() As Object = {RowID}
            Dim FiledValue() As Object = {RowID_}

            Cmd = SQL_Builder.Build_Delete_Command(TableName_, FiledName, FiledValue)
            With Cmd
                .CommandTimeout = 300
                .Connection = Connection_
                .Transaction = Transaction_
                .ExecuteNonQuery()
            End With

            Result = True

        Catch Sql_exp As SqlClient.SqlException
            Msg.ErrSql(Msg.GetFarsiException(Sql_exp))
        Catch exp As Exception
        Finally
            Cmd.Dispose()
        End Try

        Return Result
    End Function

#End Region

#Region " Select "
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable

        Dim DS As New DataSet, Dt As New DataTable
        Dim DA As New SqlClient.SqlDataAdapter
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand
        Try

            Cn.Open()
            Cmd = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With Cmd
                .CommandTimeout = 2000
                .Connection = Cn
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            DA.SelectCommand = Cmd
            DA.Fill(DS)

            Dt = DS.Tables(0)

        Catch Sql_exp As SqlClient.SqlException
            Msg.ErrSql(Msg.GetFarsiException(Sql_exp))
        Catch exp As Exception
        Finally
            Cmd.Dispose()
            DS.Dispose()
            DA.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        Return Dt
    End Function

    ''' <summary>
    ''' IsActive_ selects the inner filter: ALL adds nothing, Active adds IsActive=1 and Deactive
    ''' adds IsActive=0. Any other value also leaves Str1 empty. Where_ is then appended verbatim to
    ''' the outer query over Q, so it must be empty or start with AND or OR.
    ''' </summary>
    Public Function Select_All(ByVal IsActive_ As Enums.IsActive, ByVal Where_ As String) As DataTable

        Dim DS As New DataSet, Dt As New DataTable
        Dim DA As New SqlClient.SqlDataAdapter
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim Str1 As String = ""
            Select Case IsActive_
                Case Enums.IsActive.ALL
                    Str1 = ""

                Case Enums.IsActive.Active
                    Str1 = "and (A.IsActive=1)"

                Case Enums.IsActive.Deactive
                    Str1 = "and (A.IsActive=0)"

            End Select

            Dim Str0 As String = ""
            Str0 += "SELECT A.*" + vbCrLf
            Str0 += "FROM SC_Roles A" + vbCrLf
            Str0 += "WHERE (1=1)" + vbCrLf
            ' Str1 already starts with "and", so it chains onto the inner WHERE (1=1). For Active,
            ' the inner query becomes WHERE (1=1) and (A.IsActive=1).
            Str0 += Str1 + vbCrLf

            Dim SqlStr As String = ""
            SqlStr += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " + vbCrLf
            SqlStr += "SELECT * FROM " + vbCrLf
            SqlStr += "(" + Str0 + ")Q" + vbCrLf
            SqlStr += "WHERE (1=1) " + vbCrLf
            SqlStr += Where_ + vbCrLf
            SqlStr += "" + vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandTimeout = 2000
                .CommandText = SqlStr
            End With

            DA.SelectCommand = Cmd
            DA.Fill(DS)

            Dt = DS.Tables(0)

        Catch Sql_exp As SqlClient.SqlException
            Msg.ErrSql(Msg.GetFarsiException(Sql_exp))
        Catch exp As Exception
        Finally
            Cmd.Dispose()
            DA.Dispose()
            DS.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        Return Dt
    End Function

#End Region

#Region " Other "

    ''' <summary>
    ''' Returns True when no row other than RowID_ has a name matching any of the seven forms. When
    ''' editing role 7, passing RowID_ = 7 keeps the role from colliding with its own name; for a
    ''' new role, pass an id that no row has. Any exception leaves Result False, so the name is
    ''' treated as not unique.
    ''' </summary>
    Public Function IsUnique_RowName(ByVal RowName_ As String, ByVal RowID_ As Int64) As Boolean
        Dim Result As Boolean = False

        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand
        Try

            Dim RecordCount As Int64 = 0

            Dim SqlStr As String = ""
            SqlStr += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " + vbCrLf
            SqlStr += "SELECT COUNT(*) " + vbCrLf
            SqlStr += "FROM SC_Roles A" + vbCrLf
            SqlStr += "WHERE (A.RowID <> @RowID)" + vbCrLf
            ' Concatenating the empty N'' and '' literals around each parameter leaves its value
            ' unchanged. Each OR branch is a plain equality test under the column's collation.
            SqlStr += "AND ((A.RowName = N'' + @RowName + '')" + vbCrLf
            SqlStr += "OR (A.RowName = N'' + @RowName_Farsi + '')" + vbCrLf
            SqlStr += "OR (A.RowName = N'' + @RowName_Farsi2 + '')" + vbCrLf
            SqlStr += "OR (A.RowName = N'' + @RowName_Farsi3 + '')" + vbCrLf
            SqlStr += "OR (A.RowName = N'' + @RowName_Arabic + '')" + vbCrLf
            SqlStr += "OR (A.RowName = N'' + @RowName_Arabic2 + '')" + vbCrLf
            SqlStr += "OR (A.RowName = N'' + @RowName_Arabic3 + ''))" + vbCrLf
            SqlStr += "" + vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandTimeout = 2000
                .CommandText = SqlStr

                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Farsi2", Validating.GetFarsi2(RowName_))
                .Parameters.AddWithValue("@RowName_Farsi3", Validating.GetFarsi3(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", Validating.GetArabic(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic2", Validating.GetArabic2(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic3", Validating.GetArabic3(RowName_))

                .Parameters.AddWithValue("@RowID", RowID_)


            End With

            RecordCount = 0
            ' ExecuteScalar returns the COUNT, with 0 given as the fallback value for
            ' GetNumericValue. A count of 0 means the name is free, and any other count means it
            ' is taken.
            RecordCount = Validating.GetNumericValue(Cmd.ExecuteScalar(), 0)
            If RecordCount = 0 Then
                Result = True
            Else
                Result = False
            End If

        Catch Sql_exp As SqlClient.SqlException
            Msg.ErrSql(Msg.GetFarsiException(Sql_exp))
        Catch exp As Exception
        Finally
            Cmd.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        Return Result
    End Function
    ''' <summary>
    ''' Returns the RowID of a row whose name matches any of the seven forms, optionally limited by
    ''' IsActive_. The result is -1 when the -1 fallback is used or an exception occurs.
    ''' </summary>
    Public Function Get_RowID(ByVal IsActive_ As Enums.IsActive, ByVal RowName_ As String) As Int64
        Dim Result As Int64 = -1

        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim Str1 As String = ""
            Select Case IsActive_
                Case Enums.IsActive.ALL
                    Str1 = ""

                Case Enums.IsActive.Active
                    Str1 = "and (A.IsActive=1)"

                Case Enums.IsActive.Deactive
                    Str1 = "and (A.IsActive=0)"

            End Select

            Dim SqlStr As String = ""
            SqlStr += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " + vbCrLf
            ' TOP 1 has no ORDER BY, so when several rows match, the query does not fix which
            ' RowID is returned.
            SqlStr += "SELECT TOP 1 A.RowID " + vbCrLf
            SqlStr += "FROM SC_Roles A" + vbCrLf
            SqlStr += "WHERE (1 = 1)" + vbCrLf
            SqlStr += "AND ((A.RowName = N'' + @RowName + '')" + vbCrLf
            SqlStr += "OR (A.RowName = N'' + @RowName_Farsi + '')" + vbCrLf
            SqlStr += "OR (A.RowName = N'' + @RowName_Farsi2 + '')" + vbCrLf
            SqlStr += "OR (A.RowName = N'' + @RowName_Farsi3 + '')" + vbCrLf
            SqlStr += "OR (A.RowName = N'' + @RowName_Arabic + '')" + vbCrLf
            SqlStr += "OR (A.RowName = N'' + @RowName_Arabic2 + '')" + vbCrLf
            SqlStr += "OR (A.RowName = N'' + @RowName_Arabic3 + ''))" + vbCrLf
            ' Str1 comes after the closing parenthesis of the OR group, so it is ANDed with the
            ' whole name match. For Active, this reads: name matches AND (A.IsActive=1).
            SqlStr += Str1 + vbCrLf
            SqlStr += "" + vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandTimeout = 2000
                .CommandText = SqlStr

                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Farsi2", Validating.GetFarsi2(RowName_))
                .Parameters.AddWithValue("@RowName_Farsi3", Validating.GetFarsi3(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", Validating.GetArabic(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic2", Validating.GetArabic2(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic3", Validating.GetArabic3(RowName_))

            End With
            ' With no matching row, the -1 fallback passed to GetNumericValue becomes the result.
            Result = Validating.GetNumericValue(Cmd.ExecuteScalar(), -1)

        Catch Sql_exp As SqlClient.SqlException
            Msg.ErrSql(Msg.GetFarsiException(Sql_exp))
        Catch exp As Exception
        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        Return Result
    End Function

#End Region

End Class

End Namespace
