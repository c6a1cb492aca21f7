' Builds and runs SQL for a table of warehouse types, with insert, update and delete calls plus
' three read queries. The write methods run on a connection and transaction the caller supplies
' through the constructor or properties, so several writes can share one transaction. The read
' methods each open and close their own connection from PublicVariables.CnString. Company, user
' and error state come from the shared PublicVariables module. Every method catches its own
' exceptions and writes details to PublicVariables.Err_, so callers must check the Boolean result
' or the returned table rather than catch anything.
Imports System.Data.SqlClient
Imports ERP_Common

Namespace Warehouse

    ''' <summary>
    ''' Data-access class whose string constants double as column names for the command builder and
    ''' as parameter names, so renaming one changes both the SQL and the parameter it binds.
    ''' </summary>
    Public Class WH_WarehouseType
        ''' <summary>
        ''' Prefix for ErrRutine; each method appends its own name, giving for example
        ''' "ERP_DatabaseLayer.Warehouse.WH_WarehouseType.Insert_".
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Warehouse.WH_WarehouseType."
        Public Const TableName_ = "WH_WarehouseType"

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

        ''' <summary>
        ''' Used only by Insert_, Update_ and Delete_; when it is set, it must belong to Connection_
        ''' for the commands to run.
        ''' </summary>
        Private Transaction_ As SqlTransaction
        Public Property Transaction() As SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal Value As SqlTransaction)
                Transaction_ = Value
            End Set
        End Property

        Private Connection_ As SqlConnection
        Public Property Connection() As SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal Value As SqlConnection)
                Connection_ = Value
            End Set
        End Property

        ''' <summary>
        ''' Use this overload before calling any write method, because the parameterless one leaves
        ''' both the connection and the transaction as Nothing.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Returns True once the insert has run and False on any exception, with details left in
        ''' PublicVariables.Err_; the caller commits or rolls back the transaction.
        ''' </summary>
        Public Function Insert_(ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
            Dim result As Boolean = False

            Dim cmd As New SqlClient.SqlCommand
            Try
                ' The company and inserting user are not parameters; they are read from the
                ' current session, so the row always belongs to the logged-in company.
                Dim GN_Company_ID_ As Integer = PublicVariables.CurrentCompanyInfo_.RowID
                Dim InsertedBy_ As Integer = PublicVariables.CurrentUserInfo_.RowID
                Dim FDateInsert_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
                Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime

                ' Column names and values are matched by position with _RArg below, so an entry
                ' added to one array must go into the other at the same index.
                Dim _LArg() As Object = New Object() {GN_Company_ID, _
                                                      RowName, _
                                                      RowDesc, _
                                                      UniqueIdentifierValue, _
                                                      InsertedBy, _
                                                      FDateInsert, _
                                                      FTimeInsert}

                Dim _RArg() As Object = New Object() {GN_Company_ID_, _
                                                      RowName_, _
                                                      RowDesc_, _
                                                      UniqueIdentifierValue_, _
                                                      InsertedBy_, _
                                                      FDateInsert_, _
                                                      FTimeInsert_}

                ' The builder returns a new command, which replaces the one created above, and the
                ' connection and transaction are attached only afterwards.
                cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, _LArg, _RArg)
                With cmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With

                cmd.ExecuteNonQuery()

                result = True

            Catch SqlExp As SqlException
                ' The error number joins the VB error number and the SQL error code with a slash,
                ' so it is stored as text.
                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode.ToString
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Catch Exp As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Finally
                ' Runs on success and on failure, so the command is released even when
                ' ExecuteNonQuery throws.
                cmd.Dispose()
            End Try

            Return result
        End Function

        ''' <summary>
        ''' Rewrites the name, description and active flag of the row whose RowID is RowID_, and
        ''' stamps the updating user, local date and time, server time and a bumped version; it
        ''' returns False on any exception.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Long, ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal IsActive_ As Boolean) As Boolean
            Dim result As Boolean = False

            Dim cmd As New SqlClient.SqlCommand
            Try
                Dim UpdatedBy_ As Integer = PublicVariables.CurrentUserInfo_.RowID
                Dim FDateUpdate_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
                Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime

                ' These two values are SQL expressions after a marker prefix rather than data, so
                ' the server computes the time and adds one to the stored version, for example
                ' changing 4 to 5.
                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                Dim _LArg() As Object = New Object() {RowName, _
                                                      IsActive, _
                                                      RowDesc, _
                                                      UpdatedBy, _
                                                      FDateUpdate, _
                                                      FTimeUpdate, _
                                                      UpdateServerDateTime, _
                                                      RowUpdateVersion}


                Dim _RArg() As Object = New Object() {RowName_, _
                                                      IsActive_, _
                                                      RowDesc_, _
                                                      UpdatedBy_, _
                                                      FDateUpdate_, _
                                                      FTimeUpdate_, _
                                                      UpdateServerDateTime_, _
                                                      RowUpdateVersion_}

                ' The filter text is built from the RowID constant, giving "(RowID = @RowID)",
                ' which is why the parameter added below must use the same name.
                cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, _LArg, _RArg, "(" & RowID & " = @" & RowID & ")")
                With cmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With

                cmd.ExecuteNonQuery()

                result = True

            Catch SqlExp As SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode.ToString
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Catch Exp As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Finally
                cmd.Dispose()
            End Try

            Return result
        End Function

        ''' <summary>
        ''' Deletes by RowID alone through the builder's key column and value pair; it returns False
        ''' on any exception.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Long) As Boolean
            Dim result As Boolean = False

            Dim cmd As New SqlClient.SqlCommand
            Try
                Dim _LArg() As Object = New Object() {RowID}
                Dim _RArg() As Object = New Object() {RowID_}
                cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, _LArg, _RArg)
                With cmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With

                cmd.ExecuteNonQuery()
                result = True
            Catch SqlExp As SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode.ToString
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
            Catch Exp As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
            Finally
                cmd.Dispose()
            End Try

            Return result
        End Function

        ''' <summary>
        ''' Runs on a fresh connection of its own rather than Connection_, so it is not part of any
        ''' transaction held by this instance.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable

            Dim ds As New DataSet
            Dim da As New SqlDataAdapter
            Dim cn As New SqlConnection(PublicVariables.CnString)
            Dim cmd As New SqlClient.SqlCommand
            Try
                cn.Open()
                cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)
                With cmd
                    .Connection = cn
                    ' The 2000-second timeout is much longer than the 300 seconds the write
                    ' methods use.
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With
                da.SelectCommand = cmd
                da.Fill(ds)
            Catch SqlExp As SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode.ToString
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
            Catch Exp As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
            Finally
                cmd.Dispose()
                da.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try
            ' If the query failed before Fill, the DataSet has no tables, and the caller gets an
            ' empty table with no columns instead of an exception.
            If ds.Tables.Count = 0 Then Return New DataTable
            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' Returns the current company's rows with the names of the inserting and updating users,
        ''' filtered by active state and by extra SQL text in Where_.
        ''' </summary>
        Public Function Select_All(ByVal IsActive_ As Enums.IsActive, ByVal Where_ As String) As DataTable
            Dim ds As New DataSet
            Dim da As New SqlDataAdapter
            Dim cn As New SqlConnection(PublicVariables.CnString)
            Dim cmd As New SqlClient.SqlCommand
            Try
                Dim _WhereIsActive As String = ""
                ' An IsActive value outside these three cases leaves the filter empty, the same as
                ' All.
                Select Case IsActive_
                    Case Enums.IsActive.All
                        _WhereIsActive = ""
                    Case Enums.IsActive.Yes
                        _WhereIsActive = "and (A.IsActive=1)"
                    Case Enums.IsActive.No
                        _WhereIsActive = "and (A.IsActive=0)"
                End Select

                Dim _QueryE As String = ""

                ' The LEFT JOINs keep rows whose user IDs match no user, with InsertedBy_N or
                ' UpdatedBy_N as NULL.
                _QueryE &= "SELECT A.*" & vbCrLf
                _QueryE &= ",U1.RowName AS InsertedBy_N" & vbCrLf
                _QueryE &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
                _QueryE &= "FROM WH_WarehouseType A " & vbCrLf
                _QueryE &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                _QueryE &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
                _QueryE &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                _QueryE &= _WhereIsActive & vbCrLf

                Dim _QueryS As String = ""

                ' READ UNCOMMITTED lets this read return rows from transactions that have not
                ' committed yet.
                _QueryS &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                _QueryS &= "SELECT * FROM " & vbCrLf
                _QueryS &= "(" & _QueryE & ")Q" & vbCrLf
                ' Because the condition "1=1" ends the outer WHERE, Where_ must be empty or start
                ' with AND or OR, for example "AND Q.UpdatedBy_N IS NULL"; it filters the wrapped
                ' query Q, so it may use the joined name columns.
                _QueryS &= "WHERE (1=1) " & vbCrLf
                _QueryS &= Where_ & vbCrLf
                _QueryS &= "" & vbCrLf

                cn.Open()

                With cmd
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = _QueryS
                    ' Only the company ID is a parameter, while Where_ is pasted into the text as
                    ' it stands.
                    .Parameters.AddWithValue("@" & GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
                End With
                da.SelectCommand = cmd
                da.Fill(ds)
            Catch SqlExp As SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode.ToString
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
            Catch Exp As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
            Finally
                cmd.Dispose()
                da.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try
            If ds.Tables.Count = 0 Then Return New DataTable
            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' Returns True only when no other row of the current company has this name in any of the
        ''' three forms checked; to check a new row, pass a RowID_ that matches no row.
        ''' </summary>
        Function IsUnique_RowName(ByVal RowName_ As String, ByVal RowID_ As Long) As Boolean
            Dim result As Boolean = False

            Dim cn As New SqlConnection(PublicVariables.CnString)
            Dim cmd As New SqlClient.SqlCommand()
            Try
                Dim _QueryStr As String = ""

                _QueryStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                _QueryStr &= "SELECT COUNT(*) " & vbCrLf
                _QueryStr &= "FROM WH_WarehouseType A" & vbCrLf
                _QueryStr &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' One name is compared in three forms: as typed, and as converted by GetFarsi and
                ' GetArabic below.
                _QueryStr &= "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
                _QueryStr &= "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
                _QueryStr &= "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf
                _QueryStr &= "AND (A.RowID <> @RowID)" & vbCrLf
                _QueryStr &= "" & vbCrLf

                cn.Open()

                With cmd
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = _QueryStr
                    .Parameters.AddWithValue("@" & GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@" & RowName, RowName_)
                    .Parameters.AddWithValue("@" & RowName & "_Farsi", WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowName_))
                    .Parameters.AddWithValue("@" & RowName & "_Arabic", WelmeviaLibrary.WelmeviaValidation.Validating.GetArabic(RowName_))
                    ' The "<> @RowID" test leaves out the row being edited, so an update that
                    ' keeps its own name still counts as unique.
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                Dim _Count As Long = 0
                ' The scalar COUNT is converted with a default of 0, and any count above zero
                ' means the name is taken.
                _Count = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(cmd.ExecuteScalar, 0D)

                If _Count = 0 Then
                    result = True
                Else
                    result = False
                End If
            Catch SqlExp As SqlException
                ' On an error result stays False, so a failed check reads the same as a duplicate
                ' name.
                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode.ToString
                    .ErrRutine = ClassFullName_ & "IsUnique_RowName"
                End With
            Catch Exp As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "IsUnique_RowName"
                End With
            Finally
                cmd = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try
            Return result
        End Function
    End Class

End Namespace
