' Reads and writes rows of the WH_StockClerk table, each linking a person to a warehouse within a
' company. Insert_, Update_ and Delete_ build their commands through the shared SQL builder and
' run them on the Connection and Transaction the caller supplies, so the caller owns opening,
' committing and rolling back. The select methods and IsUnique_GN_Person_ID instead open and close
' their own connection from the shared connection string on each call. Errors raised while
' building or running a command are caught and written into the shared
' ERP_Common.PublicVariables.Err_ record, and reach the caller only as False or an empty
' DataTable, so callers check the result and then read Err_.
Namespace Warehouse
Public Class WH_StockClerk

    ''' <summary>
    ''' Prefix for the ErrRutine value each catch writes, so Err_ names the class and method that
    ''' failed, for example ERP_DatabaseLayer.Warehouse.WH_StockClerk.Insert_.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Warehouse.WH_StockClerk."

#Region " Table Fields "
    ''' <summary>
    ''' Table and column names used in the builder calls; the hand-written SELECT texts below spell
    ''' the same names out literally, so a renamed column must change in both places.
    ''' </summary>
    Public Const TableName_ As String = "WH_StockClerk"

    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const WH_Warehouse_ID As String = "WH_Warehouse_ID"
    Public Const GN_Person_ID As String = "GN_Person_ID"
    Public Const IsActive As String = "IsActive"
    Public Const RowDesc As String = "RowDesc"

    Public Const InsertedBy As String = "InsertedBy"
    Public Const UpdatedBy As String = "UpdatedBy"
    Public Const FDateInsert As String = "FDateInsert"
    Public Const FDateUpdate As String = "FDateUpdate"
    Public Const FTimeInsert As String = "FTimeInsert"
    Public Const FTimeUpdate As String = "FTimeUpdate"

    ''' <summary>
    ''' Server-side audit columns: Update_ sets both of the last two from SQL text rather than
    ''' client values, and no method here writes InsertServerDateTime.
    ''' </summary>
    Public Const InsertServerDateTime As String = "InsertServerDateTime"
    Public Const UpdateServerDateTime As String = "UpdateServerDateTime"
    Public Const RowUpdateVersion As String = "RowUpdateVersion"

    ''' <summary>
    ''' Written only by Insert_ from the caller's argument; Update_ leaves it unchanged.
    ''' </summary>
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"
#End Region

    ''' <summary>
    ''' Used only by Insert_, Update_ and Delete_; it must belong to Connection_, and the select
    ''' methods never look at it.
    ''' </summary>
    Private Transaction_ As SqlClient.SqlTransaction
    Public Property Transaction() As SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal Value As SqlClient.SqlTransaction)
            Transaction_ = Value
        End Set
    End Property
    ''' <summary>
    ''' Caller-owned connection for the write methods; none of them opens or closes it, and
    ''' ExecuteNonQuery needs it already open.
    ''' </summary>
    Private Connection_ As SqlClient.SqlConnection
    Public Property Connection() As SqlClient.SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal Value As SqlClient.SqlConnection)
            Connection_ = Value
        End Set
    End Property
    ''' <summary>
    ''' Use this constructor for the write methods; the parameterless one leaves both fields
    ''' Nothing, which suits only the select and uniqueness methods until the properties are set.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        Me.Transaction_ = _Transaction
        Me.Connection_ = _Connection
    End Sub
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Adds one row for the given warehouse and person. Company and inserting user are not
    ''' parameters: they are read from the shared current company and user info at call time, and
    ''' the insert date and time come from the library's date and time helpers as strings. Returns
    ''' True only when ExecuteNonQuery completes; any exception leaves it False and fills Err_.
    ''' </summary>
    Public Function Insert_(ByVal WH_Warehouse_ID_ As Int64, _
                            ByVal GN_Person_ID_ As Int64, _
                            ByVal RowDesc_ As String, _
                            ByVal UniqueIdentifierValue_ As String) As Boolean

        Dim ReturnValue As Boolean = False
        Dim Command_ As New SqlClient.SqlCommand
        Try
Re_Try:
            Try
                Dim GN_Company_ID_ As Integer = ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID
                Dim InsertedBy_ As Integer = ERP_Common.PublicVariables.CurrentUserInfo_.RowID
                Dim FDateInsert_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
                Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()

                ' FieldsName_ and FieldsValue_ are matched by position, so a column added to one
                ' array must go at the same index in the other; index 0 pairs GN_Company_ID with
                ' GN_Company_ID_, index 7 pairs FTimeInsert with FTimeInsert_.
                Dim FieldsName_() As Object = {GN_Company_ID, _
                                               WH_Warehouse_ID, _
                                               GN_Person_ID, _
                                               RowDesc, _
                                               UniqueIdentifierValue, _
                                               InsertedBy, _
                                               FDateInsert, _
                                               FTimeInsert}
                Dim FieldsValue_() As Object = {GN_Company_ID_, _
                                                WH_Warehouse_ID_, _
                                                GN_Person_ID_, _
                                                RowDesc_, _
                                                UniqueIdentifierValue_, _
                                                InsertedBy_, _
                                                FDateInsert_, _
                                                FTimeInsert_}

                ' The builder returns a new command that replaces the one created at the
                ' declaration; connection, transaction and timeout are set on it only afterwards.
                Command_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, FieldsName_, FieldsValue_)

                With Command_
                    .Connection = Connection_
                    ' When the connection has a pending local transaction, ADO.NET rejects a
                    ' command without it; passing the caller's transaction keeps the insert inside
                    ' the caller's commit or rollback.
                    .Transaction = Transaction_
                    ' Timeout in seconds: 300 for the writes, 2000 for the reads.
                    .CommandTimeout = 300
                End With

                Command_.ExecuteNonQuery()

                ReturnValue = True
            Catch ex As System.Data.SqlClient.SqlException
                With ERP_Common.PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Catch ex As Exception
                With ERP_Common.PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            End Try

        Finally
            Command_.Dispose()
        End Try
        Return ReturnValue
    End Function
    ''' <summary>
    ''' Changes only IsActive and RowDesc of the row with RowID_, and stamps the updating user,
    ''' client date and time, server time and a new version; warehouse, person and company are not
    ''' touched here. A RowID_ that matches no row still returns True, since the affected-row count
    ''' from ExecuteNonQuery is not checked.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Int64, _
                            ByVal RowDesc_ As String, _
                            ByVal IsActive_ As Boolean) As Boolean

        Dim ReturnValue As Boolean = False
        Dim Command_ As New SqlClient.SqlCommand
        Try
            Dim UpdatedBy_ As Integer = ERP_Common.PublicVariables.CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
            ' This value and the next carry the <<Sql_Keyword>> prefix and hold SQL text rather
            ' than data; GETDATE() is the server's clock, not the client's.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            ' Built from the RowUpdateVersion constant, the text after the prefix is
            ' (RowUpdateVersion + 1), which refers to the column's stored value rather than a
            ' number from the client, so a row at version 4 becomes 5.
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (" & RowUpdateVersion & " + 1) "

            Dim FieldsName_() As Object = {IsActive, _
                                           RowDesc, _
                                           UpdatedBy, _
                                           FDateUpdate, _
                                           FTimeUpdate, _
                                           UpdateServerDateTime, _
                                           RowUpdateVersion}
            Dim FieldsValue_() As Object = {IsActive_, _
                                            RowDesc_, _
                                            UpdatedBy_, _
                                            FDateUpdate_, _
                                            FTimeUpdate_, _
                                            UpdateServerDateTime_, _
                                            RowUpdateVersion_}

            ' The where clause is passed as text with an @RowID placeholder; the parameter for it
            ' is added only after the builder returns.
            Command_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, FieldsName_, FieldsValue_, "(RowID = @RowID)")
            With Command_
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300

                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Command_.ExecuteNonQuery()

            ReturnValue = True
        Catch ex As System.Data.SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            Command_.Dispose()
        End Try
        Return ReturnValue
    End Function
    ''' <summary>
    ''' Removes the row whose RowID equals RowID_, using the caller's connection and transaction; as
    ''' with Update_, True means the command ran, not that a row existed.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Int64) As Boolean

        Dim ReturnValue As Boolean = False
        Dim Command_ As New SqlClient.SqlCommand
        Try

            ' Single-entry arrays pairing the key column with its value for the builder.
            Dim FieldsName_() As Object = {RowID}
            Dim FieldsValue_() As Object = {RowID_}

            Command_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, FieldsName_, FieldsValue_)

            With Command_
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With

            Command_.ExecuteNonQuery()

            ReturnValue = True
        Catch ex As System.Data.SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            Command_.Dispose()
        End Try
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Returns the row with RowID_ as a one-table result read on a fresh connection; unlike the
    ''' other reads it does not set the isolation level, so it runs at the connection's default.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
        Dim DataSet_ As New DataSet
        Dim DataAdapter_ As New SqlClient.SqlDataAdapter
        ' This local Connection_ hides the field of the same name, so the read never uses the
        ' caller's connection or transaction and, at the default isolation level, does not see
        ' rows the caller has written but not committed.
        Dim Connection_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Command_ As New SqlClient.SqlCommand
        Try
Re_Try:
            Try
                Connection_.Open()

                Command_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
                With Command_
                    .Connection = Connection_
                    .CommandTimeout = 2000

                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                DataAdapter_.SelectCommand = Command_
                ' Fill creates the table even when no row matches, so a missing RowID_ gives zero
                ' rows, not zero tables.
                DataAdapter_.Fill(DataSet_)

            Catch ex As System.Data.SqlClient.SqlException
                With ERP_Common.PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
            Catch ex As Exception
                With ERP_Common.PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
            End Try

        Finally
            Command_.Dispose()
            DataAdapter_.Dispose()
            ' Runs on every path, including when Open itself failed.
            If Not (Connection_.State = ConnectionState.Closed) Then Connection_.Close()
        End Try
        ' No table exists only if an error stopped the method before Fill, so callers get an empty
        ' table named WH_StockClerk instead of Nothing and must read Err_ to tell failure from no
        ' rows.
        If DataSet_.Tables.Count = 0 Then Return New DataTable(TableName_)
        Return DataSet_.Tables(0)
    End Function
    ''' <summary>
    ''' Lists the company's stock clerks with display columns joined in: warehouse name, person code
    ''' and name, and the names of the inserting and updating users. LEFT JOINs keep a row even when
    ''' the warehouse, person or user it points to is missing, leaving those display columns Null.
    ''' </summary>
    Public Function Select_All(ByVal WH_Warehouse_ID_ As Int64, ByVal IsActive_ As ERP_Common.Enums.IsActive, ByVal Where_ As String) As DataTable
        Dim DataSet_ As New DataSet
        Dim DataAdapter_ As New SqlClient.SqlDataAdapter
        Dim Connection_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Command_ As New SqlClient.SqlCommand
        Try
Re_Try:
            Try

                Dim Where_IsActive_ As String = ""
                ' YES and No add a condition beginning with "and", which works because it is
                ' appended after the WHERE built below; All, or any other value, adds nothing.
                Select Case IsActive_
                    Case ERP_Common.Enums.IsActive.All
                        Where_IsActive_ = ""
                    Case ERP_Common.Enums.IsActive.YES
                        Where_IsActive_ = "and (A.IsActive=1)"
                    Case ERP_Common.Enums.IsActive.No
                        Where_IsActive_ = "and (A.IsActive=0)"
                End Select

                Dim CmdSearch_ As String = ""
                CmdSearch_ &= "SELECT A.*" & vbNewLine
                CmdSearch_ &= ",WH.RowName AS WH_Warehouse_ID_N" & vbNewLine
                CmdSearch_ &= ",P.RowCode AS GN_Person_ID_C" & vbNewLine
                CmdSearch_ &= ",P.RowName AS GN_Person_ID_N" & vbNewLine

                CmdSearch_ &= ",U1.RowName AS InsertedBy_N" & vbNewLine
                CmdSearch_ &= ",U2.RowName AS UpdatedBy_N" & vbNewLine

                CmdSearch_ &= "FROM WH_StockClerk A " & vbNewLine
                CmdSearch_ &= "LEFT JOIN WH_Warehouse WH ON A.WH_Warehouse_ID = WH.RowID" & vbNewLine
                CmdSearch_ &= "LEFT JOIN GN_Person P ON A.GN_Person_ID = P.RowID" & vbNewLine

                CmdSearch_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbNewLine
                CmdSearch_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbNewLine

                CmdSearch_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                ' -1 means every warehouse: the clause is skipped, but @WH_Warehouse_ID is still
                ' added below, and SQL Server accepts a parameter the text does not use.
                If WH_Warehouse_ID_ <> -1 Then
                    CmdSearch_ &= "AND (A.WH_Warehouse_ID = @WH_Warehouse_ID)" & vbNewLine
                End If

                CmdSearch_ &= Where_IsActive_ & vbNewLine


                Dim CmdShow_ As String = ""
                ' READ UNCOMMITTED lets the list include rows other transactions have written but
                ' not committed, and avoids waiting on their locks.
                CmdShow_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                CmdShow_ &= "SELECT * FROM " & vbNewLine
                ' Wrapping the query as derived table Q lets Where_ filter on joined alias columns
                ' such as GN_Person_ID_N; Where_ is appended as raw text after WHERE (1=1), so it
                ' must be empty or begin with AND and name columns of Q.
                CmdShow_ &= "(" & CmdSearch_ & ")Q" & vbNewLine
                CmdShow_ &= "WHERE (1=1) " & vbNewLine
                CmdShow_ &= Where_ & vbNewLine

                CmdShow_ &= "" & vbNewLine

                Connection_.Open()

                With Command_
                    .Connection = Connection_
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text

                    .CommandText = CmdShow_

                    ' The company filter always comes from the current company info, so a call
                    ' returns only that company's clerks.
                    .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@WH_Warehouse_ID", WH_Warehouse_ID_)
                End With
                DataAdapter_.SelectCommand = Command_
                DataAdapter_.Fill(DataSet_)

            Catch ex As System.Data.SqlClient.SqlException
                With ERP_Common.PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
            Catch ex As Exception
                With ERP_Common.PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
            End Try

        Finally
            Command_.Dispose()
            DataAdapter_.Dispose()
            If Not (Connection_.State = ConnectionState.Closed) Then Connection_.Close()
        End Try
        If DataSet_.Tables.Count = 0 Then Return New DataTable(TableName_)
        Return DataSet_.Tables(0)
    End Function
    ''' <summary>
    ''' Same query as Select_All, except the warehouse filter is always applied, so -1 has no
    ''' special meaning here, and there is no IsActive filter; Where_ follows the same rules.
    ''' </summary>
    Public Function Select_All_2(ByVal WH_Warehouse_ID_ As Int64, ByVal Where_ As String) As DataTable
        Dim DataSet_ As New DataSet
        Dim DataAdapter_ As New SqlClient.SqlDataAdapter
        Dim Connection_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Command_ As New SqlClient.SqlCommand
        Try
            Dim CmdSearch_ As String = ""
            CmdSearch_ &= "SELECT A.*" & vbNewLine
            CmdSearch_ &= ",WH.RowName AS WH_Warehouse_ID_N" & vbNewLine
            CmdSearch_ &= ",P.RowCode AS GN_Person_ID_C" & vbNewLine
            CmdSearch_ &= ",P.RowName AS GN_Person_ID_N" & vbNewLine

            CmdSearch_ &= ",U1.RowName AS InsertedBy_N" & vbNewLine
            CmdSearch_ &= ",U2.RowName AS UpdatedBy_N" & vbNewLine

            CmdSearch_ &= "FROM WH_StockClerk A " & vbNewLine
            CmdSearch_ &= "LEFT JOIN WH_Warehouse WH ON A.WH_Warehouse_ID = WH.RowID" & vbNewLine
            CmdSearch_ &= "LEFT JOIN GN_Person P ON A.GN_Person_ID = P.RowID" & vbNewLine

            CmdSearch_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbNewLine
            CmdSearch_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbNewLine

            CmdSearch_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            CmdSearch_ &= "AND (A.WH_Warehouse_ID = @WH_Warehouse_ID)" & vbNewLine
            CmdSearch_ &= "" & vbNewLine

            Dim CmdShow_ As String = ""
            CmdShow_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            CmdShow_ &= "SELECT * FROM " & vbNewLine
            CmdShow_ &= "(" & CmdSearch_ & ")Q" & vbNewLine
            CmdShow_ &= "WHERE (1=1) " & vbNewLine
            CmdShow_ &= Where_ & vbNewLine

            CmdShow_ &= "" & vbNewLine

            Connection_.Open()

            With Command_
                .Connection = Connection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text

                .CommandText = CmdShow_

                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@WH_Warehouse_ID", WH_Warehouse_ID_)
            End With
            DataAdapter_.SelectCommand = Command_
            DataAdapter_.Fill(DataSet_)

        Catch ex As System.Data.SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Finally
            Command_.Dispose()
            DataAdapter_.Dispose()
            If Not (Connection_.State = ConnectionState.Closed) Then Connection_.Close()
        End Try
        If DataSet_.Tables.Count = 0 Then Return New DataTable(TableName_)
        Return DataSet_.Tables(0)
    End Function

    ''' <summary>
    ''' True when no other row of the current company assigns GN_Person_ID_ to WH_Warehouse_ID_; the
    ''' row whose RowID equals RowID_ is left out so an edited row is not counted against itself.
    ''' Example: person 5 is already in warehouse 3 as row 10; checking 5 and 3 with RowID_ 10
    ''' counts 0 and returns True, with any other RowID_ counts 1 and returns False.
    ''' </summary>
    Public Function IsUnique_GN_Person_ID(ByVal GN_Person_ID_ As Int64, ByVal WH_Warehouse_ID_ As Int64, ByVal RowID_ As Int64) As Boolean
        Dim ReturnValue As Boolean = False
        Dim Connection_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Command_ As New SqlClient.SqlCommand
        Try
Re_Try:
            Try
                Dim Count_ As Int64
                Dim CmdShow_ As String = ""
                ' Under READ UNCOMMITTED the count also includes rows inserted by uncommitted
                ' transactions on other connections, such as a pending insert made through this
                ' instance's Transaction.
                CmdShow_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                CmdShow_ &= "SELECT COUNT(*) " & vbNewLine
                CmdShow_ &= "FROM WH_StockClerk A" & vbNewLine
                CmdShow_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                CmdShow_ &= "AND (A.GN_Person_ID = @GN_Person_ID)" & vbNewLine
                CmdShow_ &= "AND (A.WH_Warehouse_ID = @WH_Warehouse_ID)" & vbNewLine
                CmdShow_ &= "AND (A.RowID <> @RowID)" & vbNewLine
                CmdShow_ &= "" & vbNewLine

                Connection_.Open()

                With Command_
                    .Connection = Connection_
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text

                    .CommandText = CmdShow_

                    .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Person_ID", GN_Person_ID_)
                    .Parameters.AddWithValue("@WH_Warehouse_ID", WH_Warehouse_ID_)
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                Count_ = 0
                ' The scalar is handed to the numeric helper with 0 as its default value; Count_
                ' is reset first so it starts at 0 before that call.
                Count_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Command_.ExecuteScalar, 0)

                ' On an error this comparison is never reached and ReturnValue stays False, the
                ' same result as a duplicate; Err_ shows which happened.
                If Count_ = 0 Then
                    ReturnValue = True
                Else
                    ReturnValue = False
                End If

            Catch ex As SqlClient.SqlException
                With ERP_Common.PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "IsUnique_GN_Person_ID"
                End With
            Catch ex As Exception
                With ERP_Common.PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "IsUnique_GN_Person_ID"
                End With
            End Try

        Finally
            Command_ = Nothing
            ' Closes only a connection that is open; the command is released by dropping the
            ' reference rather than by Dispose.
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        Return ReturnValue
    End Function

End Class
End Namespace
