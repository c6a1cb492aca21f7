' Reads and writes rows of the warehouse table for the current company: it inserts, updates and
' deletes by row id, selects one row or a filtered list, and checks whether a name is already
' used. Insert_, Update_ and Delete_ run on the Connection and Transaction the caller hands in
' through the constructor or the properties, so several calls can share one open transaction. The
' select and uniqueness methods ignore those and each open a short-lived connection from the
' shared connection string. Each data method catches its own exceptions, fills the shared
' ERP_Common.PublicVariables.Err_ object, and returns False or an empty table instead of throwing.
' Company id and user id are read from the current company and user globals, not passed in.
Imports WelmeviaLibrary

Namespace Warehouse
    Public Class WH_Warehouse
        ''' <summary>
        ''' Prefixed to the method name in Err_.ErrRutine, so an insert failure is recorded as
        ''' "ERP_DatabaseLayer.Warehouse.WH_Warehouse.Insert_".
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Warehouse.WH_Warehouse."

        ''' <summary>
        ''' Table name handed to the SQL builder; the column constants that follow are used as
        ''' column-array entries and inside hand-written SQL, so each must match the real column
        ''' name exactly.
        ''' </summary>
        Public Const TableName_ As String = "WH_Warehouse"
        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const WH_WarehouseType_ID As String = "WH_WarehouseType_ID"
        Public Const RowName As String = "RowName"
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


        ''' <summary>
        ''' Attached to every command built by Insert_, Update_ and Delete_, so those writes commit
        ''' or roll back with the caller's transaction on Connection.
        ''' </summary>
        Public Property Transaction() As System.Data.SqlClient.SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal value As System.Data.SqlClient.SqlTransaction)
                Transaction_ = value
            End Set
        End Property
        ''' <summary>
        ''' The write methods never open this connection themselves; it must already be open, or
        ''' ExecuteNonQuery throws and the call returns False with Err_ filled.
        ''' </summary>
        Public Property Connection() As System.Data.SqlClient.SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal value As System.Data.SqlClient.SqlConnection)
                Connection_ = value
            End Set
        End Property

        Dim Transaction_ As System.Data.SqlClient.SqlTransaction
        Dim Connection_ As System.Data.SqlClient.SqlConnection

        ''' <summary>
        ''' Use this constructor before calling the write methods; the read methods work without
        ''' either argument.
        ''' </summary>
        Public Sub New(ByVal _Transaction As System.Data.SqlClient.SqlTransaction, ByVal _Connection As System.Data.SqlClient.SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' Leaves Transaction and Connection as Nothing; set the properties before any write call.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Returns True once ExecuteNonQuery finishes without an exception; the affected-row count
        ''' is not checked. Columns not listed here, such as RowID, IsActive and the update fields,
        ''' are left to whatever the table itself supplies.
        ''' </summary>
        Public Function Insert_(ByVal WH_WarehouseType_ID_ As Int64, ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
            Dim _ReturnVal As Boolean = False
            ' Created before the Try so the Finally block always has a command to dispose, even
            ' when building the real one fails.
            Dim Command_ As New SqlClient.SqlCommand
            Try
                Dim ColumnsArray_ As Object()
                Dim ValuesArray_ As Object()

                ' Company, inserting user, Farsi date string and time string are filled here from
                ' globals and library helpers, so callers cannot set them; a missing current
                ' company or user raises an exception that lands in the general handler.
                Dim GN_Company_ID_ As Integer = ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID
                Dim InsertedBy_ As Integer = ERP_Common.PublicVariables.CurrentUserInfo_.RowID
                Dim FDateInsert_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
                Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()

                ' Column names and values are matched by position, so ValuesArray_ must keep the
                ' same length and order as this array when a column is added or removed.
                ColumnsArray_ = New Object() {GN_Company_ID _
                                , WH_WarehouseType_ID _
                                , RowName _
                                , RowDesc _
                                , UniqueIdentifierValue _
                                , InsertedBy _
                                , FDateInsert _
                                , FTimeInsert}

                ValuesArray_ = New Object() {GN_Company_ID_ _
                                , WH_WarehouseType_ID_ _
                                , RowName_ _
                                , RowDesc_ _
                                , UniqueIdentifierValue_ _
                                , InsertedBy_ _
                                , FDateInsert_ _
                                , FTimeInsert_}

                Command_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, ColumnsArray_, ValuesArray_)

                With Command_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' 300 seconds, shorter than the 2000-second timeout used by the read methods.
                    .CommandTimeout = 300
                End With

                Command_.ExecuteNonQuery()
                _ReturnVal = True

            Catch ex As System.Data.SqlClient.SqlException
                ' Err_ is one shared object, so this overwrites whatever the previous failure
                ' recorded; ErrNumber joins the VB Err.Number and the SQL error code with a slash.
                Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Insert_"
            Catch ex As Exception
                Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
                ' Err.Description comes from the VB Err object, which reflects the exception just
                ' caught.
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Insert_"
            Finally
                Command_.Dispose()
            End Try
            Return _ReturnVal
        End Function

        ''' <summary>
        ''' Rewrites every editable column of one row, including IsActive, and stamps the updating
        ''' user, Farsi date and time; the company id and insert fields are left untouched.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Int64 _
                                , ByVal WH_WarehouseType_ID_ As Int64 _
                                , ByVal RowName_ As String _
                                , ByVal RowDesc_ As String _
                                , ByVal IsActive_ As Boolean) As Boolean
            Dim _ReturnVal As Boolean = False
            Dim Command_ As New SqlClient.SqlCommand
            Try
                Dim ColumnsArray_ As Object()
                Dim ValuesArray_ As Object()

                Dim UpdatedBy_ As Integer = ERP_Common.PublicVariables.CurrentUserInfo_.RowID
                Dim FDateUpdate_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
                Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()

                ' These two values are not plain data but strings that begin with the
                ' "<<Sql_Keyword>>" marker followed by an SQL expression, one for the server time
                ' and one that adds 1 to the stored RowUpdateVersion.
                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                ' As in Insert_, position i of this array names the column for position i of
                ' ValuesArray_.
                ColumnsArray_ = New Object() {WH_WarehouseType_ID _
                                , RowName _
                                , IsActive _
                                , RowDesc _
                                , UpdatedBy _
                                , FDateUpdate _
                                , FTimeUpdate _
                                , UpdateServerDateTime _
                                , RowUpdateVersion}

                ValuesArray_ = New Object() {WH_WarehouseType_ID_ _
                                , RowName_ _
                                , IsActive_ _
                                , RowDesc_ _
                                , UpdatedBy_ _
                                , FDateUpdate_ _
                                , FTimeUpdate_ _
                                , UpdateServerDateTime_ _
                                , RowUpdateVersion_}

                ' The row condition goes to the builder as text; @RowID is not derived from the
                ' column arrays, so it is added to the command just below and its name must match
                ' the one written here.
                Command_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, ColumnsArray_, ValuesArray_, "(" & RowID & " = @RowID)")

                With Command_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                ' A RowID that matches no row updates nothing and the method still returns True.
                Command_.ExecuteNonQuery()
                _ReturnVal = True

            Catch ex As System.Data.SqlClient.SqlException
                Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Update_"
            Catch ex As Exception
                Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Update_"
            Finally
                Command_.Dispose()
            End Try
            Return _ReturnVal
        End Function

        ''' <summary>
        ''' Deletes the row whose RowID equals RowID_; the one-element column and value arrays give
        ''' the builder its key, and, as with Update_, a missing row still yields True.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Int64) As Boolean
            Dim _ReturnVal As Boolean = False
            Dim Command_ As New SqlClient.SqlCommand
            Try
                Dim ColumnsArray_ As Object() = New Object() {RowID}
                Dim ValuesArray_ As Object() = New Object() {RowID_}

                Command_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, ColumnsArray_, ValuesArray_)
                With Command_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With

                Command_.ExecuteNonQuery()

                _ReturnVal = True
            Catch ex As SqlClient.SqlException
                Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Delete_"
            Catch ex As Exception
                Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Delete_"
            Finally
                Command_.Dispose()
            End Try
            Return _ReturnVal
        End Function

        ''' <summary>
        ''' Returns the row with RowID_ as a one-row table, a table with no rows when the id is
        ''' absent, or a table with no columns when the query fails. Runs on its own connection,
        ''' outside any transaction set on this object.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Int64) As System.Data.DataTable
            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter
            Dim cn = New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim cm = New SqlClient.SqlCommand
            Try
                cn.Open()
                cm = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @RowID")

                With cm
                    .Connection = cn
                    ' 2000 seconds, the same long timeout as the other read methods.
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                da.SelectCommand = cm
                da.Fill(ds)
            Catch ex As SqlClient.SqlException
                Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            Catch ex As Exception
                Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            Finally
                cm.Dispose()
                da.Dispose()
                ' Closed only when open, because the failure may have happened before or during
                ' cn.Open.
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try
            ' Fill never ran or failed, so there is no result table; a new empty DataTable lets
            ' callers test Rows.Count without a null check.
            If ds.Tables.Count = 0 Then Return New DataTable
            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' Lists the current company's warehouses with the type name and the inserting and updating
        ''' user names added as the _N columns. A WH_WarehouseType_ID_ of -1 means every type.
        ''' Where_ is appended as raw text after WHERE (1=1), so it must be empty or begin with AND
        ''' or OR, for example "AND (RowName LIKE N'A%')".
        ''' </summary>
        Public Function Select_All(ByVal WH_WarehouseType_ID_ As Int64 _
                                   , ByVal IsActive_ As ERP_Common.Enums.IsActive _
                                   , ByVal Where_ As String) As DataTable
            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter
            Dim cn = New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim cm = New SqlClient.SqlCommand
            Try
                Dim Str_IsActive_ As String = ""
                ' The All case, and any enum value not listed, add no IsActive condition.
                Select Case IsActive_
                    Case ERP_Common.Enums.IsActive.All
                        Str_IsActive_ = ""
                    Case ERP_Common.Enums.IsActive.Active
                        Str_IsActive_ = "and (A.IsActive=1)"
                    Case ERP_Common.Enums.IsActive.DeActive
                        Str_IsActive_ = "and (A.IsActive=0)"
                End Select
                ' LEFT JOINs keep warehouses whose type or user rows are missing; those name
                ' columns come back as NULL instead of the warehouse being dropped.
                Dim SQLComm As String = ""
                SQLComm += "SELECT A.*" & vbCrLf
                SQLComm += ",WHT.RowName AS WH_WarehouseType_ID_N" & vbCrLf
                SQLComm += ",U1.RowName AS InsertedBy_N" & vbCrLf
                SQLComm += ",U2.RowName AS UpdatedBy_N" & vbCrLf
                SQLComm += "FROM WH_Warehouse A " & vbCrLf
                SQLComm += "LEFT JOIN WH_WarehouseType WHT ON A.WH_WarehouseType_ID = WHT.RowID" & vbCrLf
                SQLComm += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                SQLComm += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
                SQLComm += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' -1 is the value that skips the type condition; any other number, including 0,
                ' filters on that exact type id.
                If WH_WarehouseType_ID_ <> -1 Then
                    SQLComm += "AND (A.WH_WarehouseType_ID = @WH_WarehouseType_ID)" & vbCrLf
                End If
                SQLComm += Str_IsActive_ & vbCrLf
                Dim _Comm As String = ""
                ' Under READ UNCOMMITTED the list does not wait on locks held by open write
                ' transactions, and may include rows those transactions have not yet committed.
                _Comm += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                _Comm += "SELECT * FROM " & vbCrLf
                ' The inner query is wrapped as derived table Q so that Where_ can filter on the
                ' alias columns such as WH_WarehouseType_ID_N, which cannot be referenced in the
                ' inner WHERE.
                _Comm += "(" & SQLComm & ")Q" & vbCrLf
                _Comm += "WHERE (1=1) " & vbCrLf
                _Comm += Where_ & vbCrLf
                _Comm += "" & vbCrLf
                cn.Open()
                With cm
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = System.Data.CommandType.Text
                    .CommandText = _Comm
                    .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                    ' Added in both cases; when the type id is -1 the text has no
                    ' @WH_WarehouseType_ID reference and the value goes unused.
                    .Parameters.AddWithValue("@WH_WarehouseType_ID", WH_WarehouseType_ID_)
                End With
                da.SelectCommand = cm
                da.Fill(ds)
            Catch ex As SqlClient.SqlException
                Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Select_All"
            Catch ex As Exception
                Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Select_All"
            Finally
                cm.Dispose()
                da.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try
            ' Same empty-table fallback as Select_By_RowID when the query fails.
            If ds.Tables.Count = 0 Then Return New DataTable
            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' Returns True only when no other row in the current company has this name, comparing the
        ''' name as given and its forms from GetFarsi and GetArabic. When editing row 7, pass 7 so
        ''' the row does not clash with itself; for a new row pass an id that no row has. A failed
        ''' query returns False, so an error reads as a name already taken.
        ''' </summary>
        Public Function IsUnique_RowName(ByVal RowName_ As String _
                               , ByVal RowID_ As Int64) As Boolean
            Dim _ReturnValue As Boolean = False
            Dim ConnectionString_ As String = ERP_Common.PublicVariables.CnString
            Dim con_ As New SqlClient.SqlConnection(ConnectionString_)
            Dim Command_ As New SqlClient.SqlCommand
            Try

                Dim Command As String = ""
                ' Dirty read for the same reason as Select_All, so a name just inserted by another
                ' transaction that has not committed yet still counts.
                Command += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Command += "SELECT COUNT(*) " & vbCrLf
                Command += "FROM WH_Warehouse A" & vbCrLf
                Command += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Command += "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
                Command += "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
                Command += "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf
                ' Excludes the row being edited from the count.
                Command += "AND (A.RowID <> @RowID)" & vbCrLf
                Command += "" & vbCrLf

                con_.Open()
                With Command_
                    .Connection = con_
                    .CommandTimeout = 2000
                    .CommandType = System.Data.CommandType.Text
                    .CommandText = Command
                    .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@RowName", RowName_)
                    ' Three spellings are compared so that a name typed with different Farsi or
                    ' Arabic characters is still treated as a duplicate.
                    .Parameters.AddWithValue("@RowName_Farsi", WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowName_))
                    .Parameters.AddWithValue("@RowName_Arabic", WelmeviaLibrary.WelmeviaValidation.Validating.GetArabic(RowName_))
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Dim _Count As Int64 = 0
                ' ExecuteScalar returns the COUNT(*) value, which passes through GetNumericValue
                ' with 0D as its second argument before the test below.
                _Count = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Command_.ExecuteScalar, 0D)
                ' Any match at all, for example a count of 1 from one other warehouse sharing the
                ' name, makes the result False.
                If _Count = 0 Then
                    _ReturnValue = True
                Else
                    _ReturnValue = False
                End If
            Catch ex As System.Data.SqlClient.SqlException
                Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "IsUnique_RowName"
            Catch ex As Exception
                Dim Err_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "IsUnique_RowName"
            Finally
                Command_ = Nothing
                ' Closed only when open, since the failure may have come before con_.Open
                ' succeeded.
                If con_.State = ConnectionState.Open Then con_.Close()
            End Try
            Return _ReturnValue
        End Function


    End Class
End Namespace
