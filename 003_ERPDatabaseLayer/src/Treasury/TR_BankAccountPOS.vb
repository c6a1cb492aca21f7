' Provides data access for the TR_BankAccountPOS table, where each row is a named entry tied to a
' bank account and a company. Insert_, Update_ and Delete_ run on the Connection and Transaction
' held by the instance. The caller must supply these, through the first constructor or the
' properties, before writing, and must commit or roll back itself. The select and lookup methods
' ignore those and open their own connection from CnString, read under READ UNCOMMITTED, and close
' it in Finally. No catch rethrows: each one records the message, number and method name in Err_,
' and the method returns its initial value of False, -1, an empty string or an empty table.
Imports Microsoft.VisualBasic
Imports ERP_Common
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.Common

Namespace Treasury
Public Class TR_BankAccountPOS

    ''' <summary>
    ''' Prefix joined with the method name to fill ErrRutine, so a logged error names the routine it
    ''' came from.
    ''' </summary>
    Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_BankAccountPOS."

    ''' <summary>
    ''' Column names of the table, used to build the Fields_ arrays and by callers to read result
    ''' columns. The hand-written SQL in the select methods spells the same names literally, so a
    ''' renamed column must change in both places.
    ''' </summary>
    Public Const TableName_ As String = "TR_BankAccountPOS"
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const TR_BankAccount_ID As String = "TR_BankAccount_ID"
    Public Const RowName As String = "RowName"
    Public Const IsActive As String = "IsActive"
    Public Const RowDesc As String = "RowDesc"

    ''' <summary>
    ''' Audit columns. Insert_ writes InsertedBy, FDateInsert and FTimeInsert. Update_ writes
    ''' UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime and RowUpdateVersion. No method
    ''' here writes InsertServerDateTime.
    ''' </summary>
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
    ''' Transaction used by the write methods. It stays Nothing when the parameterless constructor
    ''' is used and the property is never set.
    ''' </summary>
    Private Transaction_ As SqlClient.SqlTransaction
    Property Transaction() As SqlClient.SqlTransaction
        Get
            Transaction = Transaction_
        End Get
        Set(ByVal Value As SqlClient.SqlTransaction)
            Transaction_ = Value
        End Set
    End Property

    Private Connection_ As SqlClient.SqlConnection
    Property Connection() As SqlClient.SqlConnection
        Get
            Connection = Connection_
        End Get
        Set(ByVal Value As SqlClient.SqlConnection)
            Connection_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Binds the instance to an open connection and its transaction, so several writes can share
    ''' one unit of work.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' With this constructor, Connection and Transaction must be assigned before any write method
    ''' is called. The read methods need neither, because they open their own connection.
    ''' </summary>
    Public Sub New()
    End Sub


    ''' <summary>
    ''' Inserts one row for the current company and returns True once the INSERT has executed. On
    ''' any exception it returns False, with details left in Err_.
    ''' </summary>
    Public Function Insert_(ByVal TR_BankAccount_ID_ As Long, ByVal RowName_ As String, _
                            ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean

        Insert_ = False
        Dim cmdInsert As New SqlClient.SqlCommand
        Try
            ' The company and user are taken from the current session objects rather than from
            ' parameters, so a row is always inserted under the active company.
            Dim GN_Company_ID_ As Integer = CurrentCompanyInfo_.RowID
            Dim InsertedBy_ As Integer = CurrentUserInfo_.RowID


            Dim FDateInsert_ As String = FarsiDate.strFarsiDate
            Dim FTimeInsert_ As String = MyFormatTime()

            ' Fields_ and Values_ are parallel arrays: the column at position i receives the value
            ' at position i. For example, index 1 pairs TR_BankAccount_ID with TR_BankAccount_ID_.
            ' A new column must be added to both arrays at the same index.
            Dim Fields_ As Object() = {GN_Company_ID, TR_BankAccount_ID, RowName, RowDesc, _
                                        UniqueIdentifierValue, InsertedBy, FDateInsert, FTimeInsert}

            Dim Values_ As Object() = {GN_Company_ID_, TR_BankAccount_ID_, RowName_, RowDesc_, _
                                       UniqueIdentifierValue_, InsertedBy_, FDateInsert_, FTimeInsert_}

            cmdInsert = SQL_Builder.Build_Insert_Command(TableName_, Fields_, Values_)

            With cmdInsert
                .Connection = Connection_
                .Transaction = Transaction_
                ' Timeout is 300 seconds for writes. The read methods mostly use 2000.
                .CommandTimeout = 300
            End With

            cmdInsert.ExecuteNonQuery()
            ' Reached only if ExecuteNonQuery raised nothing. The affected-row count is not read.
            Insert_ = True

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With

        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            ' Disposes whichever command the builder returned, whether or not execution succeeded.
            cmdInsert.Dispose()
        End Try

    End Function


    ''' <summary>
    ''' Updates the name, description and active flag of the row RowID_, and stamps the audit
    ''' columns. Returns True when the statement ran, even if no row had that RowID_, since the row
    ''' count is discarded.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long, ByVal RowName_ As String, _
                            ByVal RowDesc_ As String, ByVal IsActive_ As Boolean) As Boolean

        Update_ = False
        Dim cmdUpdate As New SqlClient.SqlCommand
        Try
            Dim UpdatedBy_ As Integer = CurrentUserInfo_.RowID

            Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = MyFormatTime()

            ' These two values are not literal data: they carry a marker prefix followed by SQL
            ' expressions. One stamps server time and the other increments the stored
            ' RowUpdateVersion. How the marker is turned into SQL rests with SQL_Builder.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            Dim Fields_ As Object() = {RowName, IsActive, RowDesc, UpdatedBy, FDateUpdate, FTimeUpdate, _
                                       UpdateServerDateTime, RowUpdateVersion}

            Dim Values_ As Object() = {RowName_, IsActive_, RowDesc_, UpdatedBy_, FDateUpdate_, FTimeUpdate_, _
                                       UpdateServerDateTime_, RowUpdateVersion_}

            ' The WHERE text names @RowID, which is bound just below. The parameter name must
            ' match this string exactly.
            cmdUpdate = SQL_Builder.Build_Update_Command(TableName_, Fields_, Values_, "(RowID = @RowID)")

            With cmdUpdate
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            cmdUpdate.ExecuteNonQuery()
            Update_ = True

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With

        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            cmdUpdate.Dispose()
        End Try

    End Function


    ''' <summary>
    ''' Deletes the row whose RowID equals RowID_, with no company condition. Returns True once the
    ''' statement ran, whether or not a row was removed.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean

        Delete_ = False
        Dim cmdDelete As New SqlClient.SqlCommand
        Try

            Dim Fields_ As Object() = {RowID}
            Dim Values_ As Object() = {RowID_}
            cmdDelete = SQL_Builder.Build_Delete_Command(TableName_, Fields_, Values_)
            With cmdDelete
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With

            cmdDelete.ExecuteNonQuery()
            Delete_ = True

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With

        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            cmdDelete.Dispose()
        End Try

    End Function


    ''' <summary>
    ''' Returns every column of the row RowID_, without joins or company filter. The result has no
    ''' rows when the ID does not exist.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable

        Dim Ds_ As New DataSet
        Dim da_ As New SqlClient.SqlDataAdapter
        Dim cnSelect As New SqlClient.SqlConnection(CnString)
        Dim cmdSelect As New SqlClient.SqlCommand
        Try
            cnSelect.Open()

            cmdSelect = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With cmdSelect
                .Connection = cnSelect
                ' Timeout is 2000 seconds, far longer than the 300 used by the writes.
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            da_.SelectCommand = cmdSelect
            da_.Fill(Ds_)

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With

        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Finally
            cmdSelect.Dispose()
            da_.Dispose()
            If cnSelect.State = ConnectionState.Open Then
                cnSelect.Close()
            End If
        End Try

        ' If Fill failed, the DataSet holds no table, so an empty DataTable is returned instead of
        ' Nothing.
        If Ds_.Tables.Count > 0 Then Select_By_RowID = Ds_.Tables(0) Else Select_By_RowID = New DataTable
        Ds_.Dispose()

    End Function


    ''' <summary>
    ''' Lists the current company's rows, optionally limited to one bank account and by active
    ''' state. Display names of the bank account and of the inserting and updating users are joined
    ''' in as the _N columns, and the caller's Where_ is applied on top.
    ''' </summary>
    Public Function Select_All(ByVal TR_BankAccount_ID_ As Long, ByVal IsActive_ As ERP_Common.Enums.IsActive, ByVal Where_ As String) As DataTable


        Dim Ds_ As New DataSet
        Dim da_ As New SqlClient.SqlDataAdapter
        Dim cnSelect As New SqlClient.SqlConnection(CnString)
        Dim cmdSelect As New SqlClient.SqlCommand
        Try
            Dim strIsActive_ As String = ""
            ' Maps the enum to an extra SQL condition. OnlyActive adds "and (A.IsActive=1)",
            ' OnlyNonActive adds "and (A.IsActive=0)", and All adds nothing.
            Select Case IsActive_
                Case Enums.IsActive.All
                    strIsActive_ = ""
                Case Enums.IsActive.OnlyActive
                    strIsActive_ = "and (A.IsActive=1)"
                Case Enums.IsActive.OnlyNonActive
                    strIsActive_ = "and (A.IsActive=0)"
            End Select

            '----------------------------------------------- Sql_1
            Dim Sql_1 As String = ""
            Sql_1 &= "SELECT A.*" & vbCrLf
            Sql_1 &= ",BA.RowName AS TR_BankAccount_ID_N" & vbCrLf
            Sql_1 &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            Sql_1 &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
            Sql_1 &= "FROM TR_BankAccountPOS A " & vbCrLf
            ' LEFT JOINs keep a row even when its bank account or user is missing; the matching _N
            ' column is then NULL.
            Sql_1 &= "LEFT JOIN TR_BankAccount BA ON A.TR_BankAccount_ID = BA.RowID" & vbCrLf
            Sql_1 &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            Sql_1 &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            Sql_1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf

            ' Passing -1 means any bank account. With TR_BankAccount_ID_ = 5, the inner query adds
            ' "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)", and the value 5 is bound below.
            If TR_BankAccount_ID_ <> -1 Then
                Sql_1 &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
            End If

            Sql_1 &= strIsActive_ & vbCrLf

            '----------------------------------------------- Main Sql
            Dim strSql_ As String = ""
            ' READ UNCOMMITTED lets this read see rows from other connections' uncommitted
            ' transactions, including a pending Insert_ or Update_, without waiting on their
            ' locks.
            strSql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSql_ &= "SELECT * FROM " & vbCrLf
            ' Wrapping the inner query as derived table Q exposes the joined _N aliases as
            ' ordinary columns, so Where_ can filter on them.
            strSql_ &= "(" & Sql_1 & ")Q" & vbCrLf
            strSql_ &= "WHERE (1=1) " & vbCrLf
            ' Where_ follows "WHERE (1=1)", so it must be empty or begin with AND/OR. It may
            ' reference only columns of Q, by their unqualified names.
            strSql_ &= Where_ & vbCrLf
            strSql_ &= "" & vbCrLf

            cnSelect.Open()
            With cmdSelect
                .Connection = cnSelect
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = strSql_
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                ' Always bound, even when -1 and the SQL text does not reference it.
                .Parameters.AddWithValue("@TR_BankAccount_ID", TR_BankAccount_ID_)
            End With

            da_.SelectCommand = cmdSelect
            da_.Fill(Ds_)

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With

        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Finally
            cmdSelect.Dispose()
            da_.Dispose()
            If cnSelect.State = ConnectionState.Open Then
                cnSelect.Close()
            End If
        End Try

        If Ds_.Tables.Count > 0 Then Select_All = Ds_.Tables(0) Else Select_All = New DataTable
        Ds_.Dispose()

    End Function


    ''' <summary>
    ''' Returns True when no other row of the current company has this name, checking the name as
    ''' given plus its GetFarsi and GetArabic forms. Pass the edited row's ID to exclude it. For a
    ''' new row, pass an ID that matches no row. Any error leaves the result False.
    ''' </summary>
    Public Function IsUnique_RowName(ByVal RowName_ As String, ByVal RowID_ As Long) As Boolean

        IsUnique_RowName = False
        Dim cnSelect As New SqlClient.SqlConnection(CnString)
        Dim cmdSelect As New SqlClient.SqlCommand
        Try
            '----------------------------------------------- Main Sql
            Dim strSql_ As String = ""
            strSql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSql_ &= "SELECT COUNT(*) " & vbCrLf
            strSql_ &= "FROM TR_BankAccountPOS A" & vbCrLf
            strSql_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' A match on any of the three spellings counts as a duplicate, so names that differ
            ' only in the character forms these helpers produce still collide.
            strSql_ &= "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
            strSql_ &= "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
            strSql_ &= "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf
            ' Excludes the row being edited, so saving a row under its unchanged name does not
            ' report itself as a duplicate.
            strSql_ &= "AND (A.RowID <> @RowID)" & vbCrLf
            strSql_ &= "" & vbCrLf

            cnSelect.Open()
            With cmdSelect
                .Connection = cnSelect
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = strSql_
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", WelmeviaLibrary.WelmeviaValidation.Validating.GetArabic(RowName_))
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Dim Num_ As Long = 0
            ' COUNT(*) always yields one value. The helper is given 0 as its default for a null
            ' result.
            Num_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(cmdSelect.ExecuteScalar, 0))

            ' For example, a count of 0 returns True, and a count of 1 or more returns False.
            If Num_ = 0 Then
                IsUnique_RowName = True
            Else
                IsUnique_RowName = False
            End If

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "IsUnique_RowName"
            End With

        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "IsUnique_RowName"
            End With
        Finally
            cmdSelect = Nothing
            If cnSelect.State = ConnectionState.Open Then
                cnSelect.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Finds the ID of the current company's row whose name matches RowName_ in any of the three
    ''' forms, with no row excluded. Returns -1 when nothing matches or on error. When several rows
    ''' match, ExecuteScalar takes the first row returned, and this query does not define their
    ''' order.
    ''' </summary>
    Public Function Get_RowID(ByVal RowName_ As String) As Long

        Get_RowID = -1
        Dim cnSelect As New SqlClient.SqlConnection(CnString)
        Dim cmdSelect As New SqlClient.SqlCommand
        Try
            '----------------------------------------------- Main Sql
            Dim strSql_ As String = ""
            strSql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSql_ &= "SELECT RowID " & vbCrLf
            strSql_ &= "FROM TR_BankAccountPOS A" & vbCrLf
            strSql_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            strSql_ &= "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
            strSql_ &= "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
            strSql_ &= "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf
            strSql_ &= "" & vbCrLf

            ' No CommandTimeout is set here, so the SqlCommand default of 30 seconds applies,
            ' unlike the 2000 used by the other reads.
            cnSelect.Open()
            With cmdSelect
                .Connection = cnSelect
                .CommandType = CommandType.Text
                .CommandText = strSql_
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", WelmeviaLibrary.WelmeviaValidation.Validating.GetArabic(RowName_))
            End With

            Get_RowID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(cmdSelect.ExecuteScalar, -1))

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_RowID"
            End With

        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_RowID"
            End With
        Finally
            cmdSelect = Nothing
            If cnSelect.State = ConnectionState.Open Then
                cnSelect.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Returns the name of row RowID_, looked up without any company filter. Returns an empty
    ''' string when the row is missing, its name is null, or an error occurs.
    ''' </summary>
    Public Function Get_RowName(ByVal RowID_ As Long) As String

        Get_RowName = ""
        Dim cnSelect As New SqlClient.SqlConnection(CnString)
        Dim cmdSelect As New SqlClient.SqlCommand
        Try
            '----------------------------------------------- Main Sql
            Dim strSql_ As String = ""
            strSql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSql_ &= "SELECT RowName " & vbCrLf
            strSql_ &= "FROM TR_BankAccountPOS A" & vbCrLf
            strSql_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            strSql_ &= "" & vbCrLf

            cnSelect.Open()
            With cmdSelect
                .Connection = cnSelect
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = strSql_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Get_RowName = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(cmdSelect.ExecuteScalar, "")

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_RowName"
            End With

        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_RowName"
            End With
        Finally
            cmdSelect = Nothing
            If cnSelect.State = ConnectionState.Open Then
                cnSelect.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Returns the bank account ID of row RowID_, or -1 when the row is missing, the value is null,
    ''' or an error occurs.
    ''' </summary>
    Public Function Get_TR_BankAccount_ID(ByVal RowID_ As Long) As Long

        Get_TR_BankAccount_ID = -1
        Dim cnSelect As New SqlClient.SqlConnection(CnString)
        Dim cmdSelect As New SqlClient.SqlCommand
        Try
            '----------------------------------------------- Main Sql
            Dim strSql_ As String = ""
            strSql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSql_ &= "SELECT A.TR_BankAccount_ID " & vbCrLf
            strSql_ &= "FROM TR_BankAccountPOS A" & vbCrLf
            strSql_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            strSql_ &= "" & vbCrLf

            cnSelect.Open()
            With cmdSelect
                .Connection = cnSelect
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = strSql_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Get_TR_BankAccount_ID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(cmdSelect.ExecuteScalar, -1))

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_TR_BankAccount_ID"
            End With

        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_TR_BankAccount_ID"
            End With
        Finally
            cmdSelect = Nothing
            If cnSelect.State = ConnectionState.Open Then
                cnSelect.Close()
            End If
        End Try

    End Function

End Class
End Namespace
