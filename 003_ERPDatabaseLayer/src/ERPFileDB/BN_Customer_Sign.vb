Imports System.Data.SqlClient
Imports System.IO
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Namespace ERPFileDB
''' <summary>
''' Data-access object for the BN_Customer_Sign table. Writes run on the connection and transaction
''' that the caller supplies. Every read opens and closes its own connection from CnStringFileDB, so
''' reads never join the caller's transaction. Database errors are caught, recorded in Err_, and the
''' method returns its starting value: False, -1, an empty string or an empty stream.
''' </summary>
Public Class BN_Customer_Sign
    ''' <summary>
    ''' Prefix for ErrRutine. Each catch appends its method name, giving text such as
    ''' "ERP_DatabaseLayer.ERPFileDB.BN_Customer_Sign.Insert_".
    ''' </summary>
    Const ClassFullName_ As String = "ERP_DatabaseLayer.ERPFileDB.BN_Customer_Sign."

    Public Const TableName_ As String = "BN_Customer_Sign"

    ''' <summary>
    ''' Column names are also reused as parameter names by prefixing "@". Renaming a constant
    ''' therefore changes both the SQL text and the parameter it binds.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const BN_Customer_ID As String = "BN_Customer_ID"
    Public Const BN_Account_ID As String = "BN_Account_ID"
    Public Const BinaryData As String = "BinaryData"
    Public Const FileExtension As String = "FileExtension"
    Public Const RowDesc As String = "RowDesc"
    Public Const InsertedBy As String = "InsertedBy"
    Public Const UpdatedBy As String = "UpdatedBy"
    Public Const FDateInsert As String = "FDateInsert"
    Public Const FDateUpdate As String = "FDateUpdate"
    Public Const FTimeInsert As String = "FTimeInsert"
    Public Const FTimeUpdate As String = "FTimeUpdate"
    ''' <summary>
    ''' Insert_ never supplies InsertServerDateTime, UpdateServerDateTime or RowUpdateVersion.
    ''' Update_BinaryData sets the last two inside the SQL rather than through parameters.
    ''' </summary>
    Public Const InsertServerDateTime As String = "InsertServerDateTime"
    Public Const UpdateServerDateTime As String = "UpdateServerDateTime"
    Public Const RowUpdateVersion As String = "RowUpdateVersion"

    ''' <summary>
    ''' Used only by Insert_, Update_BinaryData and Delete_. The connection must already be open
    ''' before those calls, because none of them opens it. If the connection has a pending
    ''' transaction, this field must hold that transaction or ADO.NET rejects the command.
    ''' </summary>
    Private Transaction_ As SqlTransaction
    Private Connection_ As SqlConnection

    Public Property Transaction As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlTransaction)
            Transaction_ = value
        End Set
    End Property

    Public Property Connection As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlConnection)
            Connection_ = value
        End Set
    End Property


    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves Connection_ and Transaction_ as Nothing. Only the read methods, which open their own
    ''' connections, work without setting the properties afterwards.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Inserts one signature row for a customer/account pair and returns True when the server
    ''' reports at least one affected row. InsertedBy and the insert date and time are not passed
    ''' in. They are taken at call time from CurrentUserInfo_, FarsiDate.strFarsiDate and
    ''' Common.Common.MyFormatTime.
    ''' </summary>
    Public Function Insert_(ByVal BN_Customer_ID_ As Long, ByVal BN_Account_ID_ As Long, _
                                 ByVal BinaryData_ As Byte(), ByVal RowDesc_ As String, ByVal FileExtension_ As String) As Boolean
        Dim RetVal As Boolean = False
        Dim Command As New SqlCommand
        Try
            Dim RowAffected As Integer
            Dim FDateInsert_ As String
            Dim FTimeInsert_ As String
            Dim InsertedBy_ As Integer
            InsertedBy_ = CurrentUserInfo_.RowID
            FDateInsert_ = FarsiDate.strFarsiDate
            FTimeInsert_ = Common.Common.MyFormatTime()
            Dim SQL_txt As String
            SQL_txt = ""
            ' Builds text such as "INSERT INTO BN_Customer_Sign (BN_Customer_ID, BN_Account_ID,
            ' BinaryData, FileExtension, RowDesc, InsertedBy, FDateInsert, FTimeInsert) VALUES
            ' (@BN_Customer_ID, ...)". Only the constant column names are concatenated; every
            ' value goes through a parameter.
            SQL_txt &= "INSERT INTO " & TableName_ & vbCrLf
            SQL_txt &= "(" & BN_Customer_ID & ", " & BN_Account_ID & ",  " & BinaryData & " ," & FileExtension & " ," & RowDesc & ", " & InsertedBy & ", " & FDateInsert & ", " & FTimeInsert & ")" & vbCrLf
            SQL_txt &= "VALUES" & vbCrLf
            SQL_txt &= "(@" & BN_Customer_ID & ", @" & BN_Account_ID & ", @" & BinaryData & " ,@" & FileExtension & " , @" & RowDesc & ", @" & InsertedBy & ", @" & FDateInsert & ", @" & FTimeInsert & ")" & vbCrLf
            SQL_txt &= "" & vbCrLf
            With Command
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandType = CommandType.Text
                .CommandText = SQL_txt
                ' Parameters bind by name, so these calls need not follow the column order, but
                ' each name must match a placeholder exactly. A value of Nothing counts as not
                ' supplied and makes the command fail; a database null needs DBNull.Value.
                .Parameters.AddWithValue("@" & BN_Customer_ID, BN_Customer_ID_)
                .Parameters.AddWithValue("@" & BinaryData, BinaryData_)
                .Parameters.AddWithValue("@" & BN_Account_ID, BN_Account_ID_)
                .Parameters.AddWithValue("@" & RowDesc, RowDesc_)
                .Parameters.AddWithValue("@" & InsertedBy, InsertedBy_)
                .Parameters.AddWithValue("@" & FDateInsert, FDateInsert_)
                .Parameters.AddWithValue("@" & FTimeInsert, FTimeInsert_)
                .Parameters.AddWithValue("@" & FileExtension, FileExtension_)
                RowAffected = .ExecuteNonQuery
            End With
            If RowAffected > 0 Then RetVal = True
        Catch SqlExc As SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Finally
            Command.Dispose()
        End Try
        Return RetVal
    End Function

    ''' <summary>
    ''' Replaces the image bytes and extension of the row with the given RowID and stamps UpdatedBy
    ''' and the update date and time. It also sets UpdateServerDateTime from the server clock and
    ''' raises RowUpdateVersion, for example from 3 to 4. It returns False when no row has that
    ''' RowID (0 rows affected) or on error.
    ''' </summary>
    Public Function Update_BinaryData(ByVal RowID_ As Long, ByVal BinaryData_ As Byte(), ByVal FileExtension_ As String) As Boolean
        Dim RetVal As Boolean = False
        Dim Command As New SqlCommand
        Try
            Dim RowAffected As Integer
            Dim FDateUpdate_ As String
            Dim FTimeUpdate_ As String
            Dim UpdatedBy_ As Integer
            UpdatedBy_ = CurrentUserInfo_.RowID
            FDateUpdate_ = FarsiDate.strFarsiDate
            FTimeUpdate_ = Common.Common.MyFormatTime()
            Dim SQL_txt As String
            SQL_txt = ""
            SQL_txt &= "UPDATE " & TableName_ & vbCrLf
            SQL_txt &= "SET " & BinaryData & " = @" & BinaryData & vbCrLf
            SQL_txt &= ",FileExtension" & " = @" & FileExtension & vbCrLf
            SQL_txt &= ",UpdatedBy = @" & UpdatedBy & vbCrLf
            SQL_txt &= ",FDateUpdate = @" & FDateUpdate & vbCrLf
            SQL_txt &= ",FTimeUpdate = @" & FTimeUpdate & vbCrLf
            SQL_txt &= ",UpdateServerDateTime = GETDATE()" & vbCrLf
            ' The increment is computed in SQL from the stored value, so two successive updates
            ' each add one. The caller's previously read version is not compared.
            SQL_txt &= ",RowUpdateVersion = (RowUpdateVersion + 1)" & vbCrLf
            SQL_txt &= "WHERE (" & RowID & " = @" & RowID & ")" & vbCrLf
            SQL_txt &= "" & vbCrLf
            With Command
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandType = CommandType.Text
                .CommandText = SQL_txt
                .Parameters.AddWithValue("@" & RowID, RowID_)
                .Parameters.AddWithValue("@" & BinaryData, BinaryData_)
                .Parameters.AddWithValue("@" & FileExtension, FileExtension_)
                .Parameters.AddWithValue("@" & UpdatedBy, UpdatedBy_)
                .Parameters.AddWithValue("@" & FDateUpdate, FDateUpdate_)
                .Parameters.AddWithValue("@" & FTimeUpdate, FTimeUpdate_)
                RowAffected = .ExecuteNonQuery
            End With
            If RowAffected > 0 Then RetVal = True
        Catch SqlExc As SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_BinaryData"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_BinaryData"
        Finally
            Command.Dispose()
        End Try
        Return RetVal
    End Function


    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Dim RetVal As Boolean = False
        Dim Command As New SqlCommand
        Try
            Dim ColumnsNameOfCondition() As Object = {RowID}
            Dim ValuesOfCondition() As Object = {RowID_}
            ' The Finally disposes the command returned here. The shared connection and
            ' transaction are attached to it after it is built.
            Command = SQL_Builder.Build_Delete_Command(TableName_, ColumnsNameOfCondition, ValuesOfCondition)
            With Command
                .Connection = Connection_
                .Transaction = Transaction_
                .ExecuteNonQuery()
            End With
            RetVal = True
        Catch SqlExc As SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_"
        Finally
            Command.Dispose()
        End Try
        Return RetVal
    End Function

    ''' <summary>
    ''' Returns every column of the row with the given RowID as a DataTable, read outside any caller
    ''' transaction. When no row matches, Fill still creates the table, with columns but no rows.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim myDs As New DataSet
        Dim DApt As New SqlDataAdapter
        Dim MySqlConnection As New SqlConnection(CnStringFileDB)
        Dim Command As New SqlCommand
        Try
            MySqlConnection.Open()
            ' The condition passed to Build_SelectAll_Command carries a placeholder, for example
            ' "RowID = @RowID", which is bound a few lines below.
            Command = SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)
            With Command
                .Connection = MySqlConnection
                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With
            DApt.SelectCommand = Command
            DApt.Fill(myDs)
        Catch SqlExc As SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
        Finally
            Command.Dispose()
            DApt.Dispose()
            ' Runs on both success and error, so the connection opened above is closed even when
            ' Fill throws.
            If MySqlConnection.State = ConnectionState.Open Then MySqlConnection.Close()
        End Try
        If myDs.Tables.Count = 0 Then myDs.Tables.Add()
        Return myDs.Tables(0)
    End Function

    ''' <summary>
    ''' Looks up the RowID for the customer/account pair, then reads only that row's BinaryData and
    ''' wraps the bytes in a MemoryStream positioned at 0. The two steps are separate round trips on
    ''' separate connections. The lookup runs under READ UNCOMMITTED; the byte read uses the
    ''' connection's default isolation.
    ''' </summary>
    Public Function GetImage(ByVal BN_Customer_ID_ As Long, ByVal BN_Account_ID_ As Long) As MemoryStream
        Dim MySqlConnection As New SqlConnection(CnStringFileDB)
        Dim Myda As SqlDataAdapter
        Dim MyMs As New MemoryStream
        Try
            Dim Str As Byte()
            Dim dRow As DataRow
            Dim RowID_ As Long
            ' When no row matches, this returns -1 and the next query finds nothing. Rows(0) then
            ' throws, and the catch leaves the empty stream created at the start as the result. A
            ' null BinaryData ends the same way, through the cast.
            RowID_ = Get_RowID_By_BN_Customer_ID(BN_Customer_ID_, BN_Account_ID_)
            MySqlConnection.Open()
            Myda = New SqlDataAdapter("SELECT " & BinaryData & " FROM " & TableName_ & " WHERE " & RowID & " = @" & RowID, MySqlConnection)
            Myda.SelectCommand.CommandType = CommandType.Text
            Myda.SelectCommand.Parameters.AddWithValue("@" & RowID, RowID_)
            Dim ds As New DataSet
            Myda.Fill(ds)
            dRow = ds.Tables(0).Rows(0)
            Str = CType(dRow(BinaryData), Byte())
            MyMs = New MemoryStream(Str)
            MySqlConnection.Close()
        Catch SqlExc As SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "GetImage"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "GetImage"
        Finally
            Myda = Nothing
            If MySqlConnection.State = ConnectionState.Open Then MySqlConnection.Close()
        End Try
        Return MyMs
    End Function
    ''' <summary>
    ''' Returns the RowID for a customer/account pair, or -1 when there is no row or an error
    ''' occurs. If several rows match, ExecuteScalar takes the first column of the first row
    ''' returned. There is no ORDER BY, so which row wins is not fixed.
    ''' </summary>
    Public Function Get_RowID_By_BN_Customer_ID(ByVal BN_Customer_ID_ As Long, ByVal BN_Account_ID_ As Long) As Long
        Dim MySqlConnection As New SqlConnection(CnStringFileDB)
        Dim Command As New SqlCommand
        Dim RetVal As Long = -1
        Try
            Dim SQL_txt As String
            ' READ UNCOMMITTED lets this lookup read rows that other transactions have not yet
            ' committed, without waiting on their locks. The setting applies to this connection's
            ' session only.
            SQL_txt = "" & " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL_txt &= "SELECT A." & RowID & " " & vbCrLf
            SQL_txt &= "FROM " & TableName_ & " A" & vbCrLf
            SQL_txt &= "WHERE (A." & BN_Customer_ID & " = @" & BN_Customer_ID & ")" & vbCrLf
            SQL_txt &= "AND (A." & BN_Account_ID & " = @" & BN_Account_ID & ")" & vbCrLf
            SQL_txt &= "" & vbCrLf
            MySqlConnection.Open()
            With Command
                .Connection = MySqlConnection
                ' CommandTimeout is in seconds, so 2000 lets the query run for over 33 minutes
                ' before giving up.
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQL_txt
                .Parameters.AddWithValue("@" & BN_Customer_ID, BN_Customer_ID_)
                .Parameters.AddWithValue("@" & BN_Account_ID, BN_Account_ID_)
                ' -1 is passed as the fallback, matching RetVal's starting value, so callers see
                ' -1 both for no row and for a caught error.
                RetVal = Validating.GetNumericValue(.ExecuteScalar, Decimal.MinusOne)
            End With
        Catch SqlExc As SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_RowID_By_BN_Customer_ID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_RowID_By_BN_Customer_ID"
        Finally
            Command = Nothing
            If MySqlConnection.State = ConnectionState.Open Then MySqlConnection.Close()
        End Try
        Return RetVal
    End Function
    ''' <summary>
    ''' Runs the same customer/account lookup as Get_RowID_By_BN_Customer_ID but returns
    ''' FileExtension. The result is an empty string when nothing is found or an error is caught.
    ''' </summary>
    Public Function Get_FileExtension_By_BN_Customer_ID(ByVal BN_Customer_ID_ As Long, ByVal BN_Account_ID_ As Long) As String
        Dim MySqlConnection As New SqlConnection(CnStringFileDB)
        Dim Command As New SqlCommand
        Dim RetVal As String = ""
        Try
            Dim SQL_txt As String
            SQL_txt = "" & " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL_txt &= "SELECT A." & FileExtension & " " & vbCrLf
            SQL_txt &= "FROM " & TableName_ & " A" & vbCrLf
            SQL_txt &= "WHERE (A." & BN_Customer_ID & " = @" & BN_Customer_ID & ")" & vbCrLf
            SQL_txt &= "AND (A." & BN_Account_ID & " = @" & BN_Account_ID & ")" & vbCrLf
            SQL_txt &= "" & vbCrLf
            MySqlConnection.Open()
            With Command
                .Connection = MySqlConnection
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQL_txt
                .Parameters.AddWithValue("@" & BN_Customer_ID, BN_Customer_ID_)
                .Parameters.AddWithValue("@" & BN_Account_ID, BN_Account_ID_)
                ' The empty-string fallback matches RetVal's starting value, so no row, a null
                ' extension and a caught error all return "".
                RetVal = Validating.GetStringValue(.ExecuteScalar, "")
            End With
        Catch SqlExc As SqlException
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_FileExtension_By_BN_Customer_ID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_FileExtension_By_BN_Customer_ID"
        Finally
            Command = Nothing
            If MySqlConnection.State = ConnectionState.Open Then MySqlConnection.Close()
        End Try
        Return RetVal
    End Function

End Class
End Namespace
