Option Strict Off
Option Explicit On

Imports WelmeviaLibrary
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.WelmeviaValidation
Imports System.Math

Namespace ERPFileDB
    ''' <summary>
    ''' Reads and writes the BN_Customer_Photo table in the file database. The write methods
    ''' (Insert_, Update_BinaryData, Delete_) run on the caller's Connection and Transaction. The
    ''' read methods each open and close their own connection from CnStringFileDB, so they ignore
    ''' any transaction that is set. No method throws to its caller; a failure fills the shared Err_
    ''' object and the method returns its default result.
    ''' </summary>
    Public Class BN_Customer_Photo
        ''' <summary>
        ''' Prefix for Err_.ErrRutine, so a recorded error names this class and the failing method,
        ''' for example "ERP_DatabaseLayer.ERPFileDB.BN_Customer_Photo.GetImage".
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.ERPFileDB.BN_Customer_Photo."
        ''' <summary>
        ''' Table and column names for callers that build queries or read returned DataTables.
        ''' Delete_ and Select_By_RowID pass TableName_ and RowID to SQL_Builder, and GetImage reads
        ''' the result column through BinaryData.
        ''' </summary>
        Public Const TableName_ As String = "BN_Customer_Photo"
        Public Const RowID As String = "RowID"
        Public Const BN_Customer_ID As String = "BN_Customer_ID"
        Public Const BinaryData As String = "BinaryData"
        Public Const FileExtension As String = "FileExtension"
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

        ''' <summary>
        ''' Used only by the write methods; a Nothing value makes the command run outside any
        ''' transaction.
        ''' </summary>
        Public Property Transaction() As System.Data.SqlClient.SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal Value As System.Data.SqlClient.SqlTransaction)
                Transaction_ = Value
            End Set
        End Property
        Private Transaction_ As System.Data.SqlClient.SqlTransaction

        ''' <summary>
        ''' Must be an open connection before Insert_, Update_BinaryData or Delete_ is called. The
        ''' parameterless constructor leaves it Nothing, so ExecuteNonQuery throws, the catch
        ''' records the error, and the write returns False.
        ''' </summary>
        Public Property Connection() As System.Data.SqlClient.SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal Value As System.Data.SqlClient.SqlConnection)
                Connection_ = Value
            End Set
        End Property
        Private Connection_ As System.Data.SqlClient.SqlConnection

        ''' <summary>
        ''' Stores the caller's transaction and connection so several writes can share one unit of
        ''' work that the caller commits or rolls back.
        ''' </summary>
        Public Sub New(ByVal _Transaction As System.Data.SqlClient.SqlTransaction, ByVal _Connection As System.Data.SqlClient.SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Adds one photo row for a customer and returns True only when the server reports at least
        ''' one affected row. The inserting user's RowID and the current Farsi date and time are
        ''' captured before the Try block. Columns not listed here, such as RowUpdateVersion and
        ''' InsertServerDateTime, are left to whatever the table supplies.
        ''' </summary>
        Public Function Insert_(ByVal BN_Customer_ID_ As Int64, ByVal BinaryData_() As Byte, ByVal RowDesc_ As String, ByVal FileExtension_ As String) As Boolean
            '------------------------------------------------------   Definitions
            Dim InsertCmd As New System.Data.SqlClient.SqlCommand
            Dim RowsAffected As Integer
            Dim InsertSqlStr As String
            Dim FDateInsert_, FTimeInsert_ As String
            Dim InsertedBy_ As Integer
            Dim bRes As Boolean = False
            '------------------------------------------------------   Initializations
            InsertedBy_ = CurrentUserInfo_.RowID
            FDateInsert_ = FarsiDate.strFarsiDate
            FTimeInsert_ = Common.Common.MyFormatTime
            '------------------------------------------------------   Operation
            Try
                InsertSqlStr = ""
                InsertSqlStr += "INSERT INTO BN_Customer_Photo" & vbCrLf
                InsertSqlStr += "(BN_Customer_ID, BinaryData ,FileExtension ,RowDesc, InsertedBy, FDateInsert, FTimeInsert)" & vbCrLf
                InsertSqlStr += "VALUES" & vbCrLf
                InsertSqlStr += "(@BN_Customer_ID, @BinaryData ,@FileExtension , @RowDesc, @InsertedBy, @FDateInsert, @FTimeInsert)" & vbCrLf
                InsertSqlStr += "" & vbCrLf

                With InsertCmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandType = CommandType.Text
                    .CommandText = InsertSqlStr

                    ' SqlClient binds parameters by name, so the order of these AddWithValue calls
                    ' does not have to match the column list.
                    .Parameters.AddWithValue("@BN_Customer_ID", BN_Customer_ID_)
                    .Parameters.AddWithValue("@BinaryData", BinaryData_)
                    .Parameters.AddWithValue("@RowDesc", RowDesc_)
                    .Parameters.AddWithValue("@InsertedBy", InsertedBy_)
                    .Parameters.AddWithValue("@FDateInsert", FDateInsert_)
                    .Parameters.AddWithValue("@FTimeInsert", FTimeInsert_)
                    .Parameters.AddWithValue("@FileExtension", FileExtension_)
                End With

                ' ExecuteNonQuery returns the number of affected rows; with a normal insert this
                ' is 1.
                RowsAffected = InsertCmd.ExecuteNonQuery
                If RowsAffected > 0 Then
                    bRes = True
                End If


            Catch SqlExc As SqlException
                Err_.ErrDesc = SqlExc.Message
                Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Insert_"

            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Insert_"
            Finally
                ' Runs on success and on failure, so the command object is always released; the
                ' connection belongs to the caller and stays open.
                InsertCmd.Dispose()
            End Try

            Insert_ = bRes
        End Function
        ''' <summary>
        ''' Replaces the image bytes and file type of the photo row identified by RowID_. It also
        ''' stamps the updating user, the Farsi date and time, and the server time. A RowID that
        ''' matches nothing returns False without writing to Err_, so callers cannot tell "no such
        ''' row" from an error by Err_ alone.
        ''' </summary>
        Function Update_BinaryData(ByVal RowID_ As Int64, ByVal BinaryData_() As Byte, ByVal FileExtension_ As String) As Boolean
            '------------------------------------------------------   Definitions
            Dim UpdateCmd As New System.Data.SqlClient.SqlCommand
            Dim RowsAffected As Integer
            Dim UpdateSqlStr As String
            Dim FDateUpdate_, FTimeUpdate_ As String
            Dim UpdatedBy_ As Integer
            Dim bRes As Boolean = False
            '------------------------------------------------------   Initializations
            UpdatedBy_ = CurrentUserInfo_.RowID
            FDateUpdate_ = FarsiDate.strFarsiDate
            FTimeUpdate_ = Common.Common.MyFormatTime
            '------------------------------------------------------   Operation
            Try
                UpdateSqlStr = ""
                UpdateSqlStr += "UPDATE BN_Customer_Photo" & vbCrLf
                UpdateSqlStr += "SET BinaryData = @BinaryData" & vbCrLf
                UpdateSqlStr += ",FileExtension = @FileExtension" & vbCrLf

                UpdateSqlStr += ",UpdatedBy = @UpdatedBy" & vbCrLf
                UpdateSqlStr += ",FDateUpdate = @FDateUpdate" & vbCrLf
                UpdateSqlStr += ",FTimeUpdate = @FTimeUpdate" & vbCrLf
                ' Server time comes from GETDATE() on the database server, while FDateUpdate and
                ' FTimeUpdate come from the client.
                UpdateSqlStr += ",UpdateServerDateTime = GETDATE()" & vbCrLf
                ' Adds 1 to the row's version on every successful update, so a row at version 3
                ' becomes 4. Code that reads RowUpdateVersion can detect that the row changed
                ' since it was read.
                UpdateSqlStr += ",RowUpdateVersion = (RowUpdateVersion + 1)" & vbCrLf

                UpdateSqlStr += "WHERE (RowID = @RowID)" & vbCrLf
                UpdateSqlStr += "" & vbCrLf

                With UpdateCmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandType = CommandType.Text
                    .CommandText = UpdateSqlStr

                    .Parameters.AddWithValue("@RowID", RowID_)

                    .Parameters.AddWithValue("@BinaryData", BinaryData_)
                    .Parameters.AddWithValue("@FileExtension", FileExtension_)

                    .Parameters.AddWithValue("@UpdatedBy", UpdatedBy_)
                    .Parameters.AddWithValue("@FDateUpdate", FDateUpdate_)
                    .Parameters.AddWithValue("@FTimeUpdate", FTimeUpdate_)
                End With

                RowsAffected = UpdateCmd.ExecuteNonQuery
                If RowsAffected > 0 Then
                    bRes = True
                End If


            Catch SqlExc As SqlException
                Err_.ErrDesc = SqlExc.Message
                Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Update_BinaryData"

            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Update_BinaryData"
            Finally
                UpdateCmd.Dispose()
            End Try

            Update_BinaryData = bRes
        End Function

        ''' <summary>
        ''' Removes the photo row whose RowID column equals RowID_. It returns True whenever the
        ''' delete command executes without an exception, even if no row matched, because the
        ''' affected-row count is not checked.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Int64) As Boolean
            '------------------------------------------------------   Definitions
            Dim DeleteCmd As New System.Data.SqlClient.SqlCommand
            ' The two arrays are paired by index: column RowID is matched against the value
            ' RowID_.
            Dim RelColsNames_() As Object = {RowID}
            Dim RelColsValues_() As Object = {RowID_}
            Dim bRes As Boolean = False
            '------------------------------------------------------   Operation
            Try
                ' Replaces the command created in the declaration, so Finally disposes the built
                ' command. The declared one is disposed only if building fails.
                DeleteCmd = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, RelColsNames_, RelColsValues_)

                With DeleteCmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .ExecuteNonQuery()
                End With

                bRes = True
            Catch SqlExc As SqlException
                With Err_
                    .ErrDesc = SqlExc.Message
                    .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With

            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
            Finally
                DeleteCmd.Dispose()
            End Try
            Delete_ = bRes
        End Function

        ''' <summary>
        ''' Returns every column of the row with the given RowID on a separate connection. When no
        ''' row matches, Fill still creates an empty table with the table's columns, so callers
        ''' should check Rows.Count.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
            '------------------------------------------------------   Definitions
            Dim ds As New DataSet
            Dim SelectCmd As New System.Data.SqlClient.SqlCommand
            Dim SelectAdapter As New System.Data.SqlClient.SqlDataAdapter
            Dim Con_ As New System.Data.SqlClient.SqlConnection(CnStringFileDB)
            '------------------------------------------------------   Operation
            Try
                Con_.Open()

                ' Builds the command from the table name and a WHERE clause that uses the @RowID
                ' placeholder added below.
                SelectCmd = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
                With SelectCmd
                    .Connection = Con_
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                SelectAdapter.SelectCommand = SelectCmd
                SelectAdapter.Fill(ds)
            Catch SqlExc As SqlException
                Err_.ErrDesc = SqlExc.Message
                Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"

            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            Finally
                SelectCmd.Dispose()
                SelectAdapter.Dispose()
                ' Closes the private connection whether the fill succeeded or failed.
                If (Con_.State = ConnectionState.Open) Then Con_.Close()
            End Try

            ' Reads the first table after the Try block; when Fill produced no table, an empty
            ' table is returned instead.
            If ds.Tables.Count > 0 Then
                Select_By_RowID = ds.Tables(0)
            Else
                Select_By_RowID = New DataTable
            End If
        End Function
        ''' <summary>
        ''' Returns a customer's photo bytes in two steps. It first finds the photo row's RowID
        ''' through Get_RowID_By_BN_Customer_ID, which uses its own connection. It then selects
        ''' BinaryData by that RowID. On any failure it returns the empty MemoryStream created at
        ''' the start.
        ''' </summary>
        Function GetImage(ByVal BN_Customer_ID_ As Int64) As IO.MemoryStream
            '------------------------------------------------------   Definitions
            Dim Con_ As New System.Data.SqlClient.SqlConnection(CnStringFileDB)
            Dim da As System.Data.SqlClient.SqlDataAdapter
            Dim MemorySt As New IO.MemoryStream
            '------------------------------------------------------   Operation
            Try
                ' Runs before Con_ is opened because the lookup opens and closes its own
                ' connection. With no photo it returns -1.
                Dim Sign_RowID_ As Int64 = Get_RowID_By_BN_Customer_ID(BN_Customer_ID_)

                Con_.Open()

                da = New SqlClient.SqlDataAdapter("SELECT BinaryData FROM BN_Customer_Photo WHERE RowID = @RowID", Con_)
                da.SelectCommand.CommandType = CommandType.Text
                da.SelectCommand.Parameters.AddWithValue("@RowID", Sign_RowID_)
                Dim ds As New DataSet
                da.Fill(ds)

                ' With no matching row (RowID -1), Rows(0) throws IndexOutOfRangeException. The
                ' general catch records it and the empty stream is returned.
                Dim dr As DataRow = ds.Tables(0).Rows(0)

                ' A NULL BinaryData arrives as DBNull, and this cast throws; that case also ends
                ' in the general catch with an empty stream.
                Dim ImageBytes As Byte() = CType(dr(BinaryData), Byte())
                ' The new stream wraps the byte array at position 0, so callers such as
                ' Image.FromStream can read it without seeking.
                MemorySt = New IO.MemoryStream(ImageBytes)

                Con_.Close()

            Catch SqlExc As SqlException
                Err_.ErrDesc = SqlExc.Message
                Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "GetImage"

            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "GetImage"
            Finally
                da = Nothing
                If (Con_.State = ConnectionState.Open) Then Con_.Close()
            End Try

            GetImage = MemorySt
        End Function
        ''' <summary>
        ''' Finds the RowID of a customer's photo row, or returns -1 when none exists or the query
        ''' fails. If the customer has several rows, ExecuteScalar takes the first row returned, and
        ''' with no ORDER BY which row that is is not defined.
        ''' </summary>
        Function Get_RowID_By_BN_Customer_ID(ByVal BN_Customer_ID_ As Int64) As Int64
            '------------------------------------------------------   Definitions
            Dim SelectCmd As New System.Data.SqlClient.SqlCommand
            Dim Con_ As New System.Data.SqlClient.SqlConnection(CnStringFileDB)
            Dim res_ As Int64 = -1
            '------------------------------------------------------   Operations
            Try
                Dim SelStr As String
                SelStr = ""
                ' Lets this read return without waiting on rows locked by open transactions, but
                ' it can see rows that are not yet committed.
                SelStr += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

                SelStr += "SELECT A.RowID " & vbCrLf
                SelStr += "FROM BN_Customer_Photo A" & vbCrLf
                SelStr += "WHERE (A.BN_Customer_ID = @BN_Customer_ID)" & vbCrLf
                SelStr += "" & vbCrLf

                Con_.Open()

                With SelectCmd
                    .Connection = Con_
                    ' CommandTimeout is measured in seconds, so 2000 allows about 33 minutes
                    ' before a timeout exception.
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SelStr

                    .Parameters.AddWithValue("@BN_Customer_ID", BN_Customer_ID_)
                End With

                ' ExecuteScalar gives Nothing when no row matches; -1 is passed as the fallback
                ' for that case. The value is then converted to Int64, for example 42 becomes 42L.
                res_ = Convert.ToInt64(Validating.GetNumericValue(SelectCmd.ExecuteScalar, -1))


            Catch SqlExc As SqlException
                Err_.ErrDesc = SqlExc.Message
                Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Get_RowID_By_BN_Customer_ID"

            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Get_RowID_By_BN_Customer_ID"
            Finally
                SelectCmd = Nothing
                If (Con_.State = ConnectionState.Open) Then Con_.Close()
            End Try
            ' res_ keeps its initial -1 when an exception skipped the assignment above.
            Get_RowID_By_BN_Customer_ID = res_
        End Function
        ''' <summary>
        ''' Returns the stored file type of a customer's photo by the same first-row lookup as
        ''' Get_RowID_By_BN_Customer_ID. It returns "" when no row exists, the column is empty, or
        ''' the query fails.
        ''' </summary>
        Function Get_FileExtension_By_BN_Customer_ID(ByVal BN_Customer_ID_ As Int64) As String
            '------------------------------------------------------   Definitions
            Dim SelectCmd As New System.Data.SqlClient.SqlCommand
            Dim Con_ As New System.Data.SqlClient.SqlConnection(CnStringFileDB)
            Dim res_ As String = ""
            '------------------------------------------------------   Operations
            Try
                Dim SelStr As String
                SelStr = ""
                SelStr += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

                SelStr += "SELECT A.FileExtension " & vbCrLf
                SelStr += "FROM BN_Customer_Photo A" & vbCrLf
                SelStr += "WHERE (A.BN_Customer_ID = @BN_Customer_ID)" & vbCrLf
                SelStr += "" & vbCrLf

                Con_.Open()

                With SelectCmd
                    .Connection = Con_
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SelStr

                    .Parameters.AddWithValue("@BN_Customer_ID", BN_Customer_ID_)
                End With

                ' The "" fallback covers both a missing row and a NULL FileExtension, so callers
                ' cannot tell these two cases apart.
                res_ = Validating.GetStringValue(SelectCmd.ExecuteScalar, "")


            Catch SqlExc As SqlException
                Err_.ErrDesc = SqlExc.Message
                Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Get_FileExtension_By_BN_Customer_ID"

            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Get_FileExtension_By_BN_Customer_ID"
            Finally
                SelectCmd = Nothing
                If (Con_.State = ConnectionState.Open) Then Con_.Close()
            End Try
            ' A failure before the assignment leaves res_ as "", the same value as "no photo".
            Get_FileExtension_By_BN_Customer_ID = res_
        End Function

    End Class
End Namespace
