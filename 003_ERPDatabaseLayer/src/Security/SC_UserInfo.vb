' Reads and writes rows of the SC_UserInfo user table on SQL Server. It finds an active user's
' RowID from a login name and password, loads and lists users, checks that names are unique, and
' inserts, updates, re-passwords and deletes users. Each read method opens and closes its own
' connection from CnString. The write methods run on the Connection and Transaction set through
' the constructor or properties, so the caller must open that connection and begin, commit or roll
' back the transaction. SQL errors go to ErrSql, and the method then returns its starting default.
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.Msg
Imports ERP_Common.Enums
Imports WelmeviaLibrary.WelmeviaConstant.ImageFormat
Imports System.Data.OleDb
Imports WelmeviaLibrary.WelmeviaGlobalVariables
Imports WelmeviaLibrary.WelmeviaApplication.MainApp
Imports WelmeviaLibrary.WelmeviaMath.Maths
Imports WelmeviaLibrary.WelmeviaSQL
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaDate.Dates
Imports WelmeviaLibrary.WelmeviaCompare.Comparison
Imports WelmeviaLibrary.WelmeviaColor.Colors
Imports WelmeviaLibrary.WelmeviaControls.Controls
Imports WelmeviaLibrary.WelmeviaTable.Tables
Imports WelmeviaLibrary.WelmeviaValidation.Validating

Namespace Security
Public Class SC_UserInfo
    'database
    Public Const TableName_ = "SC_UserInfo"
    ''' <summary>
    ''' Column names used to build commands and to read DataRow values. Get_RowID, Select_All and
    ''' the uniqueness checks also spell these names literally inside their query text, so renaming
    ''' a column means changing both places.
    ''' </summary>
    Public Const RowID = "RowID"
    Public Const SC_UserInfo_ID = "SC_UserInfo"
    Public Const RowName = "RowName"
    Public Const UserLoginName = "UserLoginName"
    Public Const UserLoginPassword = "UserLoginPassword"
    Public Const IsActive = "IsActive"
    Public Const IsAdmin = "IsAdmin"
    Public Const RowDesc = "RowDesc"
    Public Const UniqueIdentifierValue = "UniqueIdentifierValue"
    'variables
    Private Transaction_ As System.Data.SqlClient.SqlTransaction
    ''' <summary>
    ''' Used only by Insert_, Update_, Update_Password and Delete_; the read methods ignore it and
    ''' connect through CnString.
    ''' </summary>
    Private Connection_ As System.Data.SqlClient.SqlConnection
    Public Property Transaction As System.Data.SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(value As System.Data.SqlClient.SqlTransaction)
            Transaction_ = value
        End Set
    End Property
    Public Property Connection As System.Data.SqlClient.SqlConnection
        Get
            Return Connection_
        End Get
        Set(value As System.Data.SqlClient.SqlConnection)
            Connection_ = value
        End Set
    End Property
    'Constructure Getting
    Public Sub New(_Transaction As SqlTransaction, _Connection As SqlConnection)
        ' Stores the caller's connection and transaction so that several writes made through this
        ' object can commit or roll back together.
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves Connection_ and Transaction_ as Nothing. Reads still work, but a write run before the
    ''' Connection property is set fails inside ExecuteNonQuery; that is caught by the general
    ''' handler, and the write returns False.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Returns the RowID of an active user whose login name and password both match, or -1 when the
    ''' query raises a SqlException.
    ''' </summary>
    Public Function Get_RowID(UserLoginName_ As String, UserLoginPassword_ As String) As Int64
        Dim Cmd As New SqlCommand
        Dim Conn As New SqlConnection(CnString)
        Dim RowID_ As Int64 = -1
        Try
            Dim str As String = ""
            ' Each side of the test accepts the raw text or its GetFarsi or GetArabic form. For
            ' example, a stored login name that equals only GetArabic(name) still matches. Name
            ' and password are tested independently, so any name form may pair with any password
            ' form.
            str &= "select RowID " & vbCrLf
            str &= "from " & TableName_ & " A" & vbCrLf
            str &= "where (A.IsActive = 1)" & vbCrLf
            ' The empty literals around each parameter leave the compared value equal to the
            ' parameter itself.
            str &= "and ((A.UserLoginName = N'' + @UserLoginName + '') " & vbCrLf
            str &= "or (A.UserLoginName = N'' + @UserLoginName_Farsi + '')" & vbCrLf
            str &= "or (A.UserLoginName = N'' + @UserLoginName_Arabic + ''))" & vbCrLf
            str &= "and ((A.UserLoginPassword = N'' + @UserLoginPassword + '')" & vbCrLf
            str &= "or (A.UserLoginPassword = N'' + @UserLoginPassword_Farsi + '')" & vbCrLf
            str &= "or (A.UserLoginPassword = N'' + @UserLoginPassword_Arabic + ''))" & vbCrLf
            str &= "" & vbCrLf
            Conn.Open()
            With Cmd
                .Connection = Conn
                .CommandType = CommandType.Text
                .CommandText = str
                .Parameters.AddWithValue("@UserLoginName", UserLoginName_)
                .Parameters.AddWithValue("@UserLoginName_Farsi", GetFarsi(UserLoginName_))
                .Parameters.AddWithValue("@UserLoginName_Arabic", GetArabic(UserLoginName_))
                .Parameters.AddWithValue("@UserLoginPassword", UserLoginPassword_)
                .Parameters.AddWithValue("@UserLoginPassword_Farsi", GetFarsi(UserLoginPassword_))
                .Parameters.AddWithValue("@UserLoginPassword_Arabic", GetArabic(UserLoginPassword_))
            End With
            ' If several rows match, ExecuteScalar returns the RowID from the first row the server
            ' yields. Decimal.MinusOne is passed to GetNumericValue, which matches the -1 the
            ' method starts with.
            RowID_ = Convert.ToInt64(GetNumericValue(Cmd.ExecuteScalar, Decimal.MinusOne))
        Catch ex As SqlException
            ErrSql(GetFarsiException(ex))
        Finally
            Cmd.Dispose()
            If Conn.State = ConnectionState.Open Then Conn.Close()
        End Try
        Return RowID_
    End Function
    ''' <summary>
    ''' Loads every column of the row with this RowID, including the password column, through
    ''' SQL_Builder. Returns an empty DataTable when the fill raises a SqlException or produces no
    ''' table, so callers can check Rows.Count without a null test.
    ''' </summary>
    Public Function Select_By_RowID(RowID_ As Int64) As DataTable
        Dim Cmd As New SqlCommand
        Dim Conn As New SqlConnection(CnString)
        Dim Ds As New DataSet
        Dim Da As New SqlDataAdapter
        Try
            Conn.Open()
            ' The builder's command replaces the one created above. The @RowID parameter is added
            ' afterwards, so the builder must keep the where text as given.
            Cmd = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With Cmd
                .Connection = Conn
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Da.SelectCommand = Cmd
            Da.Fill(Ds)
        Catch ex As SqlException
            ErrSql(GetFarsiException(ex))
        Finally
            Cmd.Dispose()
            Da.Dispose()
            If Conn.State = ConnectionState.Open Then Conn.Close()
        End Try
        Return If(Ds.Tables.Count > 0, Ds.Tables(0), New DataTable)
    End Function
    ' The user's name; "" when no user has this RowID.
    Public Function Get_RowName(ByVal RowID_ As Int64) As String
        Dim Dt As DataTable = Select_By_RowID(RowID_)
        If Dt.Rows.Count = 0 Then Return ""
        ' GetStringValue supplies "" when the RowName cell has no usable value.
        Return GetStringValue(Dt.Rows(0)(RowName), "")
    End Function
    ''' <summary>
    ''' Inserts one user inside the caller's transaction and returns True once ExecuteNonQuery
    ''' completes. RowID and IsActive are not among the supplied columns, and the Guid is written in
    ''' its string form.
    ''' </summary>
    Public Function Insert_(ByVal RowName_ As String, ByVal UserLoginName_ As String, ByVal UserLoginPassword_ As String, _
                           ByVal RowDesc_ As String, ByVal IsAdmin_ As Boolean, ByVal UniqueIdentifierValue_ As System.Guid) As Boolean
        Dim Result As Boolean = False
        Dim Cmd As New SqlCommand
        Try
            Dim feldname(5) As Object, feldvalue(5) As Object
            feldname(0) = RowName : feldvalue(0) = RowName_
            feldname(1) = UserLoginName : feldvalue(1) = UserLoginName_
            feldname(2) = UserLoginPassword : feldvalue(2) = UserLoginPassword_
            feldname(3) = IsAdmin : feldvalue(3) = IsAdmin_
            feldname(4) = RowDesc : feldvalue(4) = RowDesc_
            feldname(5) = UniqueIdentifierValue : feldvalue(5) = UniqueIdentifierValue_.ToString
            Cmd = SQL_Builder.Build_Insert_Command(TableName_, feldname, feldvalue)
            With Cmd
                ' CommandTimeout is in seconds, so each write may run for up to five minutes.
                .CommandTimeout = 300
                .Connection = Connection_
                .Transaction = Transaction_
            End With
            Cmd.ExecuteNonQuery()
            Result = True
        Catch ex As System.Data.SqlClient.SqlException
            ErrSql(GetFarsiException(ex))
        Catch ex As Exception

        Finally
            Cmd.Dispose()
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Rewrites name, login name, admin flag, active flag and description for one RowID. The
    ''' password and UniqueIdentifierValue are left alone; passwords change only through
    ''' Update_Password.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Int64, ByVal RowName_ As String, ByVal UserLoginName_ As String, _
                           ByVal RowDesc_ As String, ByVal IsAdmin_ As Boolean, ByVal IsActive_ As Boolean) As Boolean
        Dim Result As Boolean = False
        Dim Cmd As New SqlCommand
        Try
            Dim feldname(4) As Object, feldvalue(4) As Object
            feldname(0) = RowName : feldvalue(0) = RowName_
            feldname(1) = UserLoginName : feldvalue(1) = UserLoginName_
            feldname(2) = IsAdmin : feldvalue(2) = IsAdmin_
            feldname(3) = IsActive : feldvalue(3) = IsActive_
            feldname(4) = RowDesc : feldvalue(4) = RowDesc_
            Cmd = SQL_Builder.Build_Update_Command(TableName_, feldname, feldvalue, "(RowID = @RowID)")
            With Cmd
                .CommandTimeout = 300
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Cmd.ExecuteNonQuery()
            ' The affected-row count is ignored, so an unknown RowID still yields True.
            Result = True
        Catch ex As System.Data.SqlClient.SqlException
            ErrSql(GetFarsiException(ex))
        Catch ex As Exception

        Finally
            Cmd.Dispose()
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Writes only the password column of the given row, inside the caller's transaction. As with
    ''' Update_, it returns True even when no row has that RowID.
    ''' </summary>
    Public Function Update_Password(ByVal RowID_ As Int64, ByVal UserLoginPassword_ As String) As Boolean
        Dim Result As Boolean = False
        Dim Cmd As New SqlCommand
        Try
            Dim feldname(0) As Object, feldvalue(0) As Object
            feldname(0) = UserLoginPassword : feldvalue(0) = UserLoginPassword_
            Cmd = SQL_Builder.Build_Update_Command(TableName_, feldname, feldvalue, "(RowID = @RowID)")
            With Cmd
                .CommandTimeout = 300
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Cmd.ExecuteNonQuery()
            Result = True
        Catch ex As System.Data.SqlClient.SqlException
            ErrSql(GetFarsiException(ex))
        Catch ex As Exception

        Finally
            Cmd.Dispose()
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Deletes the row whose RowID column equals RowID_. SQL_Builder receives the column name and
    ''' value as one-element arrays, the same shape the insert and update builders take.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Int64) As Boolean
        Dim Result As Boolean = False
        Dim Cmd As New SqlCommand
        Try
            Dim feldname(0) As Object, feldvalue(0) As Object
            feldname(0) = RowID : feldvalue(0) = RowID_
            Cmd = SQL_Builder.Build_Delete_Command(TableName_, feldname, feldvalue)
            With Cmd
                .CommandTimeout = 300
                .Connection = Connection_
                .Transaction = Transaction_
                .ExecuteNonQuery()
            End With
            ' True means the DELETE ran, not that a row existed; a RowID with no row still yields
            ' True.
            Result = True
        Catch ex As System.Data.SqlClient.SqlException
            ErrSql(GetFarsiException(ex))
        Catch ex As Exception

        Finally
            Cmd.Dispose()
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Lists users without the password column, filtered by active state and by a caller-supplied
    ''' SQL fragment. Returns an empty DataTable on error.
    ''' </summary>
    Public Function Select_All(ByVal IsActive_ As ERP_Common.Enums.IsActive, ByVal Where_ As String) As DataTable
        Dim Cmd As New SqlCommand
        Dim Conn As New SqlConnection(CnString)
        Dim Ds As New DataSet
        Dim Dt As New DataTable
        Dim Da As New SqlDataAdapter
        Try
            Dim str_IsActive As String = ""
            ' IsActive.All, or any other enum value, adds no active filter. Yes and No restrict to
            ' 1 and 0.
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    str_IsActive = ""
                Case ERP_Common.Enums.IsActive.Yes
                    str_IsActive = "and (A.IsActive=1)"
                Case ERP_Common.Enums.IsActive.No
                    str_IsActive = "and (A.IsActive=0)"
            End Select
            Dim QRY As String = ""
            QRY &= "SELECT A.RowID" & vbCrLf
            QRY &= ",A.RowName" & vbCrLf
            QRY &= ",A.UserLoginName" & vbCrLf
            QRY &= ",A.IsAdmin" & vbCrLf
            QRY &= ",A.IsActive" & vbCrLf
            QRY &= ",A.RowDesc" & vbCrLf
            QRY &= "FROM " & TableName_ & " A" & vbCrLf
            ' Rows with RowID of 1 or less are always left out of the list, whatever the filter.
            QRY &= "WHERE (A.RowID > 1)" & vbCrLf
            QRY &= str_IsActive & vbCrLf
            Dim Str_Main As String = ""
            ' READ UNCOMMITTED lets this separate connection see rows still pending in a caller's
            ' open transaction, as well as rows that may later be rolled back.
            Str_Main &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_Main &= "SELECT * FROM " & vbCrLf
            ' The inner query is wrapped as Q, so Where_ must begin with AND or OR. It must name
            ' the projected columns (RowID, RowName, UserLoginName, IsAdmin, IsActive, RowDesc)
            ' without the A. prefix, for example "and (IsAdmin = 1)".
            Str_Main &= "(" & QRY & ")Q" & vbCrLf
            Str_Main &= "WHERE (1=1) " & vbCrLf
            Str_Main &= Where_ & vbCrLf
            Str_Main &= "" & vbCrLf
            Conn.Open()
            With Cmd
                .Connection = Conn
                .CommandType = CommandType.Text
                .CommandTimeout = 2000
                .CommandText = Str_Main
            End With
            Da.SelectCommand = Cmd
            Da.Fill(Ds)
            Dt = Ds.Tables(0)
        Catch ex As SqlException
            ErrSql(GetFarsiException(ex))
        Catch ex As Exception
            WelmeviaLibrary.Msg.Err(ex.Message, "خطا")
        Finally
            Cmd.Dispose()
            Da.Dispose()
            Ds.Dispose()
            If Conn.State = ConnectionState.Open Then Conn.Close()
        End Try
        Return Dt
    End Function
    ''' <summary>
    ''' True when no other row, active or not, has a RowName equal to the given name or any of its
    ''' six Farsi and Arabic variants. Pass the edited row's RowID so the row does not collide with
    ''' itself; a RowID that no row has checks against every row.
    ''' </summary>
    Public Function IsUnique_RowName(ByVal RowName_ As String, ByVal RowID_ As Int64) As Boolean
        Dim Result As Boolean = False
        Dim Cmd As New SqlCommand
        Dim Conn As New SqlConnection(CnString)
        Try
            Dim Str As String = ""
            Str &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str &= "SELECT COUNT(*) " & vbCrLf
            Str &= "FROM " & TableName_ & " A" & vbCrLf
            ' For example, editing RowID 7 with a name that row 12 already holds in its GetFarsi2
            ' form gives a count of 1, so the result is False.
            Str &= "WHERE (A.RowID <> @RowID)" & vbCrLf
            Str &= "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
            Str &= "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
            Str &= "OR (A.RowName = N'' + @RowName_Farsi2 + '')" & vbCrLf
            Str &= "OR (A.RowName = N'' + @RowName_Farsi3 + '')" & vbCrLf
            Str &= "OR (A.RowName = N'' + @RowName_Arabic + '')" & vbCrLf
            Str &= "OR (A.RowName = N'' + @RowName_Arabic2 + '')" & vbCrLf
            Str &= "OR (A.RowName = N'' + @RowName_Arabic3 + ''))" & vbCrLf
            Str &= "" & vbCrLf
            Conn.Open()
            With Cmd
                .Connection = Conn
                .CommandType = CommandType.Text
                .CommandTimeout = 2000
                .CommandText = Str
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Farsi2", GetFarsi2(RowName_))
                .Parameters.AddWithValue("@RowName_Farsi3", GetFarsi3(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", GetArabic(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic2", GetArabic2(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic3", GetArabic3(RowName_))
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Dim _Count As Long = 0
            ' ExecuteScalar on COUNT(*) returns a number even when nothing matches, so zero means
            ' unique.
            _Count = Convert.ToInt64(GetNumericValue(Cmd.ExecuteScalar, Decimal.Zero))
            If _Count = 0 Then
                Result = True
            Else
                Result = False
            End If
        Catch ex As SqlException
            ' On any exception Result stays False, so a failed check reads as "not unique" and
            ' blocks the save instead of allowing a duplicate.
            ErrSql(GetFarsiException(ex))
        Catch ex As Exception

        Finally
            Cmd.Dispose()
            If Conn.State = ConnectionState.Open Then Conn.Close()
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Same test as IsUnique_RowName, but against UserLoginName. The parameter called RowName_
    ''' carries the login name being checked, and RowID_ again excludes the row being edited.
    ''' </summary>
    Public Function IsUnique_UserLoginName(ByVal RowName_ As String, ByVal RowID_ As Int64) As Boolean
        Dim Result As Boolean = False
        Dim Cmd As New SqlCommand
        Dim Conn As New SqlConnection(CnString)
        Try
            Dim Str As String = ""
            Str &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str &= "SELECT COUNT(*) " & vbCrLf
            Str &= "FROM " & TableName_ & " A" & vbCrLf
            Str &= "WHERE (A.RowID <> @RowID)" & vbCrLf
            ' The parameter names are reused from the RowName check, but here they are compared
            ' with the login name column.
            Str &= "AND ((A.UserLoginName = N'' + @RowName + '')" & vbCrLf
            Str &= "OR (A.UserLoginName = N'' + @RowName_Farsi + '')" & vbCrLf
            Str &= "OR (A.UserLoginName = N'' + @RowName_Farsi2 + '')" & vbCrLf
            Str &= "OR (A.UserLoginName = N'' + @RowName_Farsi3 + '')" & vbCrLf
            Str &= "OR (A.UserLoginName = N'' + @RowName_Arabic + '')" & vbCrLf
            Str &= "OR (A.UserLoginName = N'' + @RowName_Arabic2 + '')" & vbCrLf
            Str &= "OR (A.UserLoginName = N'' + @RowName_Arabic3 + ''))" & vbCrLf
            Str &= "" & vbCrLf
            Conn.Open()
            With Cmd
                .Connection = Conn
                .CommandType = CommandType.Text
                .CommandTimeout = 2000
                .CommandText = Str
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Farsi2", GetFarsi2(RowName_))
                .Parameters.AddWithValue("@RowName_Farsi3", GetFarsi3(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", GetArabic(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic2", GetArabic2(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic3", GetArabic3(RowName_))
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Dim _Count As Long = 0
            _Count = Convert.ToInt64(GetNumericValue(Cmd.ExecuteScalar, Decimal.Zero))
            ' A count of 0 gives True. Any other count, including matches found only in
            ' uncommitted rows because of READ UNCOMMITTED, gives False.
            If _Count = 0 Then
                Result = True
            Else
                Result = False
            End If
        Catch ex As SqlException
            ErrSql(GetFarsiException(ex))
        Catch ex As Exception

        Finally
            Cmd.Dispose()
            If Conn.State = ConnectionState.Open Then Conn.Close()
        End Try
        Return Result
    End Function
End Class
End Namespace
