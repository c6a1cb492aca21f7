' Reads and writes rows of the BN_LegalAccountType table for the current company and user,
' building commands through WelmeviaSQL.SQL_Builder or as hand-written SQL text. Insert_, Update_
' and Delete_ run on the Connection and Transaction held by the instance, so a caller can group
' several writes in one transaction. The read methods instead open, use and close their own
' connection from PublicVariables.CnString. Each database method catches its exceptions and
' records them in the shared Err_ object instead of throwing, then returns False, an empty string
' or an empty DataTable. CanEdit and CanDelete build on Select_By_RowID.
Imports ERP_Common
Imports ERP_Common.Enums
Imports WelmeviaLibrary

Namespace Banking
Public Class BN_LegalAccountType

#Region " Variables "
    ''' <summary>
    ''' The routine name is appended to this prefix for Err_.ErrRutine, so a recorded error shows
    ''' which method of this class failed.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Banking.BN_LegalAccountType."
    ''' <summary>
    ''' Only the SQL_Builder calls use this constant; Select_All, IsUnique_RowName and Get_RowName
    ''' spell the table name inside their SQL text, so renaming the table means changing both.
    ''' </summary>
    Public Const TableName_ As String = "BN_LegalAccountType"

    ''' <summary>
    ''' Column-name constants; the field arrays in Insert_ and Update_ and the where arrays in
    ''' Delete_ are built from them, so each must match a real column name.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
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
#End Region

#Region " Properties "
    ''' <summary>
    ''' Used only by the three write methods; when set, it has to belong to Connection_, because
    ''' ADO.NET rejects a command whose transaction is on another connection.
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
    ''' The write methods run their commands on this connection, so it must be open before they are
    ''' called; the read methods never use it.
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
#End Region

#Region " Constructors "
    ''' <summary>
    ''' Use this constructor before any write, passing the open connection and, if needed, its
    ''' transaction.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    ''' <summary>
    ''' Enough for the read methods; Connection must still be set through the property before
    ''' Insert_, Update_ or Delete_.
    ''' </summary>
    Public Sub New()

    End Sub
#End Region

#Region " Write "
    ''' <summary>
    ''' Adds one row for the current company, stamped with the current user and the date and time
    ''' strings. IsActive, RowID, InsertServerDateTime and RowUpdateVersion are not in the field
    ''' list, so they get whatever the table supplies for omitted columns. Returns True only when at
    ''' least one row was affected.
    ''' </summary>
    Public Function Insert_( _
                            ByVal RowName_ As String, _
                            ByVal RowDesc_ As String, _
                            ByVal UniqueIdentifierValue_ As String _
                            ) As Boolean

        ' Stays False if any exception is caught, so False means either nothing was inserted or
        ' Err_ holds the cause.
        Dim bolRet As Boolean = False
        ' Replaced by the command Build_Insert_Command returns; Finally disposes whichever command
        ' cmdToExecute holds at that point.
        Dim cmdToExecute As New SqlClient.SqlCommand
        Try
            With cmdToExecute

                Dim CompanyID_ As Integer = CurrentCompanyInfo_.RowID
                Dim UserID_ As Integer = CurrentUserInfo_.RowID
                Dim FDateInsert_ As String = FarsiDate.strFarsiDate
                Dim FTimeInsert_ As String = Common.Common.MyFormatTime

                ' FieldsArray and ValuesArray are matched by position, e.g. index 4 pairs
                ' InsertedBy with UserID_; a new column must go into both arrays at the same
                ' index.
                Dim FieldsArray() As Object = _
                { _
                    GN_Company_ID, _
                    RowName, _
                    RowDesc, _
                    UniqueIdentifierValue, _
                    InsertedBy, _
                    FDateInsert, _
                    FTimeInsert _
                }
                Dim ValuesArray() As Object = _
                { _
                    CompanyID_, _
                    RowName_, _
                    RowDesc_, _
                    UniqueIdentifierValue_, _
                    UserID_, _
                    FDateInsert_, _
                    FTimeInsert_ _
                }
                cmdToExecute = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, FieldsArray, ValuesArray)

                With cmdToExecute
                    ' Binds the built command to the instance's connection and transaction, so the
                    ' insert commits or rolls back with the caller's transaction.
                    .Connection = Connection_
                    .Transaction = Transaction_

                    Dim RecordsAffected_ As Integer = cmdToExecute.ExecuteNonQuery
                    If RecordsAffected_ > 0 Then bolRet = True

                End With

            End With

        Catch SqlExcp As SqlClient.SqlException
            ' For SQL errors, ErrNumber joins the VB Err.Number and the exception's ErrorCode as
            ' "number/code".
            With Err_
                .ErrDesc = SqlExcp.Message
                .ErrNumber = Err.Number & "/" & SqlExcp.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch ex As Exception
            ' Other exceptions keep only the VB Err description and number.
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            cmdToExecute.Dispose()
        End Try

        Return bolRet

    End Function

    ''' <summary>
    ''' Overwrites the name, description and active flag of row RowID_ and refreshes its update
    ''' audit columns; company and insert columns are left unchanged.
    ''' </summary>
    Public Function Update_( _
                            ByVal RowID_ As Long, _
                            ByVal RowName_ As String, _
                            ByVal RowDesc_ As String, _
                            ByVal IsActive_ As Boolean _
                          ) As Boolean

        Dim bolRet As Boolean = False
        Dim cmdToExecute As New SqlClient.SqlCommand
        Try
            With cmdToExecute

                Dim UserID_ As Integer = CurrentUserInfo_.RowID
                Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
                Dim FTimeUpdate_ As String = Common.Common.MyFormatTime

                ' These two values are SQL expressions behind the <<Sql_Keyword>> marker, not
                ' literal data: the server's current time, and the row's version plus one, so a
                ' row at RowUpdateVersion 3 is left at 4.
                Dim Update_Server_DateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                ' As in Insert_, each field lines up by index with its value, e.g. index 7
                ' RowUpdateVersion with RowVersion_.
                Dim FieldsArray() As Object = _
                { _
                    RowName, _
                    IsActive, _
                    RowDesc, _
                    UpdatedBy, _
                    FDateUpdate, _
                    FTimeUpdate, _
                    UpdateServerDateTime, _
                    RowUpdateVersion _
                }
                Dim ValuesArray() As Object = _
                { _
                    RowName_, _
                    IsActive_, _
                    RowDesc_, _
                    UserID_, _
                    FDateUpdate_, _
                    FTimeUpdate_, _
                    Update_Server_DateTime_, _
                    RowVersion_ _
                }
                ' The where text names @RowID, but the builder is given no value for it; the
                ' parameter is added below, before execution.
                cmdToExecute = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, FieldsArray, ValuesArray, "(RowID = @RowID)")

                With cmdToExecute
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' Without this parameter the command fails, since the where clause passed to
                    ' the builder refers to @RowID.
                    .Parameters.AddWithValue("@RowID", RowID_)

                    Dim RecordsAffected_ As Integer = cmdToExecute.ExecuteNonQuery
                    ' A RowID_ that matches no row yields zero affected rows and a False result
                    ' without any entry in Err_.
                    If RecordsAffected_ > 0 Then bolRet = True

                End With

            End With

        Catch SqlExcp As SqlClient.SqlException
            With Err_
                .ErrDesc = SqlExcp.Message
                .ErrNumber = Err.Number & "/" & SqlExcp.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            cmdToExecute.Dispose()
        End Try

        Return bolRet

    End Function

    ''' <summary>
    ''' Removes the row whose RowID equals RowID_ and returns True when a row was deleted.
    ''' </summary>
    Public Function Delete_( _
                            ByVal RowID_ As Long _
                           ) As Boolean

        ' A Boolean with no initializer starts as False in VB, so failure and zero rows both
        ' return False.
        Dim bolRet As Boolean
        Dim cmdToExecute As New SqlClient.SqlCommand
        Try
            With cmdToExecute

                ' One-element field and value arrays, matched by position, become the delete's
                ' where condition.
                Dim WhereFields() As Object = {RowID}
                Dim WhereValues() As Object = {RowID_}
                cmdToExecute = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, WhereFields, WhereValues)

                With cmdToExecute
                    .Connection = Connection_
                    .Transaction = Transaction_

                    Dim intRecordsAffected As Integer = cmdToExecute.ExecuteNonQuery
                    If intRecordsAffected > 0 Then bolRet = True

                End With

            End With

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
            cmdToExecute.Dispose()
        End Try

        Return bolRet
    End Function
#End Region

#Region " Read "
    ''' <summary>
    ''' Loads the full row with RowID_ into a DataTable through a connection of its own rather than
    ''' Connection_ or Transaction_, and closes that connection in Finally.
    ''' </summary>
    Public Function Select_By_RowID( _
                                    ByVal RowID_ As Long _
                                   ) As DataTable

        Dim ds As New DataSet
        Dim sqldaToFill As New SqlClient.SqlDataAdapter
        Dim sqlcnToConnect As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim cmdToExecute As New SqlClient.SqlCommand
        Try
            sqlcnToConnect.Open()

            ' Filters only on RowID, with no company condition.
            cmdToExecute = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")

            With cmdToExecute
                .Connection = sqlcnToConnect
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            sqldaToFill.SelectCommand = cmdToExecute

            ' The connection is already open, so Fill leaves it open and the Finally block closes
            ' it.
            sqldaToFill.Fill(ds)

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
            cmdToExecute.Dispose()
            sqldaToFill.Dispose()
            If sqlcnToConnect.State = ConnectionState.Open Then sqlcnToConnect.Close()
        End Try

        ' On error or when no result set came back, an empty DataTable with no columns is returned
        ' instead of Nothing; CanEdit and CanDelete rely on this to read Rows.Count safely.
        If ds.Tables.Count = 0 Then Return New DataTable
        Return ds.Tables(0)

    End Function

    ''' <summary>
    ''' Returns the current company's rows, filtered by active state, plus the names of the
    ''' inserting and updating users. Where_ is raw SQL appended after "WHERE (1=1)" on the outer
    ''' query, so it must be empty or start with AND/OR, e.g. "AND (InsertedBy_N = N'x')".
    ''' </summary>
    Public Function Select_All( _
                                ByVal IsActive_ As Enums.IsActive, _
                                ByVal Where_ As String _
                              ) As DataTable

        Dim ds As New DataSet
        Dim sqldaToFill As New SqlClient.SqlDataAdapter
        Dim sqlcnToConnect As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim cmdToExecute As New SqlClient.SqlCommand

        Try
            '//
            Dim strWhere_IsActive As String = ""
            ' For example IsActive.Yes yields "and (A.IsActive=1)"; DoesntMatter adds no
            ' condition.
            Select Case IsActive_
                Case Enums.IsActive.DoesntMatter : strWhere_IsActive = ""
                Case Enums.IsActive.Yes : strWhere_IsActive = "and (A.IsActive=1)"
                Case Enums.IsActive.No : strWhere_IsActive = "and (A.IsActive=0)"
            End Select
            '//
            Dim strSQL As String = ""
            strSQL &= "SELECT A.*" & vbCrLf
            strSQL &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            strSQL &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
            strSQL &= "FROM BN_LegalAccountType A " & vbCrLf
            ' Joins SC_UserInfo twice to turn the two user ids into names; LEFT JOIN keeps rows
            ' with no matching user, whose InsertedBy_N or UpdatedBy_N is then NULL.
            strSQL &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            strSQL &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            ' "(1=1)" lets every later condition, including an empty one, start with AND.
            strSQL &= "WHERE (1=1)" & vbCrLf
            strSQL &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            strSQL &= strWhere_IsActive & vbCrLf
            '//
            Dim cmdText As String
            cmdText = ""
            ' Runs in the same batch, so the select reads under READ UNCOMMITTED and can return
            ' data from transactions not yet committed.
            cmdText &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            cmdText &= "SELECT * FROM " & vbCrLf
            ' The inner query is wrapped as derived table Q, so Where_ refers to its output
            ' columns such as RowName or UpdatedBy_N, not to the alias A.
            cmdText &= "(" & strSQL & ")Q" & vbCrLf
            cmdText &= "WHERE (1=1) " & vbCrLf
            cmdText &= Where_ & vbCrLf
            cmdText &= "" & vbCrLf
            '//
            sqlcnToConnect.Open()
            With cmdToExecute
                .Connection = sqlcnToConnect
                .CommandType = CommandType.Text
                .CommandText = cmdText
                ' Fills the company filter of the inner query with the current company's RowID.
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
            End With
            sqldaToFill.SelectCommand = cmdToExecute
            sqldaToFill.Fill(ds)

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
            cmdToExecute.Dispose()
            sqldaToFill.Dispose()
            If sqlcnToConnect.State = ConnectionState.Open Then sqlcnToConnect.Close()
        End Try

        If ds.Tables.Count = 0 Then Return New DataTable
        Return ds.Tables(0)

    End Function

    ''' <summary>
    ''' Counts the current company's rows other than RowID_ whose RowName equals the given name in
    ''' any of three forms, and returns True only when the count is zero. When editing, pass the
    ''' edited row's id so it is not matched against itself; when inserting, pass an id no row has.
    ''' On error the result is False, so a failed check reads as "not unique".
    ''' </summary>
    Public Function IsUnique_RowName( _
                                    ByVal RowName_ As String, _
                                    ByVal RowID_ As Long _
                                   ) As Boolean

        Dim bolRet As Boolean = False
        Dim sqlcnToConnect As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim cmdToExecute As New SqlClient.SqlCommand

        Try

            Dim strSQL As String
            strSQL = ""
            strSQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSQL &= "SELECT COUNT(*) " & vbCrLf
            strSQL &= "FROM BN_LegalAccountType A" & vbCrLf
            strSQL &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            strSQL &= "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
            strSQL &= "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
            strSQL &= "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf
            ' Excludes the row being edited from the comparison.
            strSQL &= "AND (A.RowID <> @RowID)" & vbCrLf
            strSQL &= "" & vbCrLf
            sqlcnToConnect.Open()
            With cmdToExecute
                .Connection = sqlcnToConnect
                ' SqlCommand.CommandTimeout is in seconds, so this allows up to 2000 seconds.
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowName", RowName_)
                ' The two extra parameters hold what GetFarsi and GetArabic return for RowName_,
                ' so a name that matches any of the three forms counts as a duplicate.
                .Parameters.AddWithValue("@RowName_Farsi", WelmeviaValidation.Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", WelmeviaValidation.Validating.GetArabic(RowName_))
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Dim Counter_ As Long = 0
            Counter_ = WelmeviaValidation.Validating.GetNumericValue(cmdToExecute.ExecuteScalar, 0)
            ' One or more matching rows makes the name not unique.
            If Counter_ = 0 Then
                bolRet = True
            Else
                bolRet = False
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
            cmdToExecute = Nothing
            If sqlcnToConnect.State = ConnectionState.Open Then sqlcnToConnect.Close()
        End Try

        Return bolRet
    End Function

    ''' <summary>
    ''' Clears Err_, then allows editing only if Select_By_RowID finds the row. If that read fails,
    ''' it records its error and returns an empty table, and the not-found message then replaces its
    ''' ErrDesc. With IsShowErrMsg_ True, a refusal is also shown through Err_.MsgErr.
    ''' </summary>
    Public Function CanEdit( _
                            ByVal RowID_ As Long, _
                            ByVal IsShowErrMsg_ As Boolean _
                           ) As Boolean

        Dim dt As DataTable
        Dim bolRet As Boolean = False
        Err_.ClearErr()

        dt = Select_By_RowID(RowID_)
        If dt.Rows.Count <= 0 Then
            ' A Persian message that the selected record was not found in the database and cannot
            ' be edited.
            Err_.ErrDesc = "رکورد انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد"
        Else
            bolRet = True
        End If

        ' Shows the message only when the check fails and the caller asked for it.
        If bolRet = False And IsShowErrMsg_ = True Then Err_.MsgErr()
        Return bolRet

    End Function

    ''' <summary>
    ''' The same pattern as CanEdit for deletion: it checks only that the row exists, and sets its
    ''' own Persian not-found message for delete.
    ''' </summary>
    Public Function CanDelete( _
                            ByVal RowID_ As Long, _
                            ByVal IsShowErrMsg_ As Boolean _
                           ) As Boolean

        Dim dt As DataTable
        Dim bolRet As Boolean = False
        Err_.ClearErr()

        dt = Select_By_RowID(RowID_)
        If dt.Rows.Count <= 0 Then
            Err_.ErrDesc = "رکورد انتخاب شده در پایگاه داده یافت نشد، امکان حذف وجود ندارد"
        Else
            bolRet = True
        End If

        If bolRet = False And IsShowErrMsg_ = True Then Err_.MsgErr()
        Return bolRet

    End Function

    ''' <summary>
    ''' Returns the RowName of row RowID_, with no company filter; the result is "" when the row is
    ''' missing or the query fails.
    ''' </summary>
    Public Function Get_RowName( _
                                  ByVal RowID_ As Long _
                                 ) As String

        Dim strRet As String = ""
        Dim sqlcnToConnect As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim cmdToExecute As New SqlClient.SqlCommand

        Try

            Dim strSQL As String
            strSQL = ""
            strSQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSQL &= "SELECT A.RowName " & vbCrLf
            strSQL &= "FROM BN_LegalAccountType A" & vbCrLf
            strSQL &= "WHERE (A.RowID = @RowID)" & vbCrLf
            strSQL &= "" & vbCrLf
            sqlcnToConnect.Open()
            With cmdToExecute
                .Connection = sqlcnToConnect
                ' The timeout is in seconds, as in IsUnique_RowName.
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ' ExecuteScalar returns Nothing when no row has RowID_; the value is passed to
            ' GetStringValue with "" as its second argument, and strRet also stays "" if an
            ' exception is caught.
            strRet = WelmeviaValidation.Validating.GetStringValue(cmdToExecute.ExecuteScalar, "")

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
            cmdToExecute = Nothing
            If sqlcnToConnect.State = ConnectionState.Open Then sqlcnToConnect.Close()
        End Try

        Return strRet

    End Function
#End Region

End Class
End Namespace
