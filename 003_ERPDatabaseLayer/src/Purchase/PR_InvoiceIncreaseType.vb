' Reads and writes rows of the PR_InvoiceIncreaseType table for the current company. Insert_,
' Update_ and Delete_ get their commands from the shared SQL builder and run them on the
' connection and transaction held in Connection_ and Transaction_, so the caller must set these,
' through the first constructor or the properties, before any write. Select_By_RowID, Select_All
' and IsUnique_RowName instead open and close their own connection from the global connection
' string. Company and user IDs come from the global current-company and current-user info. Each
' data method records failures in the global Err_ object; the writes and IsUnique_RowName then
' return False, while the selects rethrow.
Option Strict On
Imports System.Data.SqlClient

Namespace Purchase
    Public Class PR_InvoiceIncreaseType

        ''' <summary>
        ''' Prefix for the routine name stored in Err_.ErrRutine; each method appends its own name,
        ''' giving for example "ERP_DatabaseLayer.Purchase.PR_InvoiceIncreaseType.Insert_".
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.PR_InvoiceIncreaseType."
        Public Const TableName_ As String = "PR_InvoiceIncreaseType"

        Public Const [RowID] As String = "RowID"
        Public Const [GN_Company_ID] As String = "GN_Company_ID"
        Public Const [RowName] As String = "RowName"
        Public Const [IsActive] As String = "IsActive"
        Public Const [RowDesc] As String = "RowDesc"
        Public Const [InsertedBy] As String = "InsertedBy"
        Public Const [UpdatedBy] As String = "UpdatedBy"
        Public Const [FDateInsert] As String = "FDateInsert"
        Public Const [FDateUpdate] As String = "FDateUpdate"
        Public Const [FTimeInsert] As String = "FTimeInsert"
        Public Const [FTimeUpdate] As String = "FTimeUpdate"
        Public Const [InsertServerDateTime] As String = "InsertServerDateTime"
        Public Const [UpdateServerDateTime] As String = "UpdateServerDateTime"
        Public Const [RowUpdateVersion] As String = "RowUpdateVersion"
        Public Const [UniqueIdentifierValue] As String = "UniqueIdentifierValue"

        ''' <summary>
        ''' Shared by the three write methods and never opened, closed or committed here; the caller
        ''' owns the connection's lifetime and the transaction's commit or rollback.
        ''' </summary>
        Private Transaction_ As SqlTransaction
        Private Connection_ As SqlConnection

        Public Property Transaction() As SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal Value As SqlTransaction)
                Transaction_ = Value
            End Set
        End Property

        Public Property Connection() As SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal Value As SqlConnection)
                Connection_ = Value
            End Set
        End Property

        ''' <summary>
        ''' Use this constructor when the writes must join a caller's transaction. Under ADO.NET, a
        ''' command on a connection with a pending transaction must carry that transaction, so both
        ''' should come from the same connection.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' Leaves Connection_ and Transaction_ as Nothing, so the properties must be set before
        ''' Insert_, Update_ or Delete_ is called; the select methods do not need them.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Returns True only when the insert ran without an exception; on failure it records the
        ''' error in Err_ and returns False without rethrowing, so callers must check the result.
        ''' </summary>
        Public Function Insert_( _
            ByVal RowName_ As String, _
            ByVal RowDesc_ As String, _
            ByVal UniqueIdentifierValue_ As String) As Boolean

            Dim ReturnValue As Boolean = False
            Dim Command_ As New SqlCommand
            Try
                ' Despite the variable name, this value is the current company's RowID and fills
                ' the GN_Company_ID column, not the row's own key.
                Dim PrimaryKeyValue_ As Integer = CInt(ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                Dim UserRowID_ As Integer = CInt(ERP_Common.PublicVariables.CurrentUserInfo_.RowID)

                ' Insert date and time are stored as formatted strings from the app's own date
                ' helpers, not as server datetimes.
                Dim CurrentFarsiDate_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
                Dim CurrentTime_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()

                '[Table Fields - Begin]
                Dim Fields_() As Object = { _
                                            GN_Company_ID, _
                                            RowName, _
                                            RowDesc, _
                                            UniqueIdentifierValue, _
                                            InsertedBy, _
                                            FDateInsert, _
                                            FTimeInsert}
                '[Table Fields - End]

                Dim Values_() As Object = {PrimaryKeyValue_, _
                                           RowName_, _
                                           RowDesc_, _
                                           UniqueIdentifierValue_, _
                                           UserRowID_, _
                                           CurrentFarsiDate_, _
                                           CurrentTime_}

                Command_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Fields_, Values_)

                With Command_
                    ' ExecuteNonQuery needs Connection_ to be open already; this class never opens
                    ' it.
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With
                Command_.ExecuteNonQuery()

                ReturnValue = True

            Catch ex As System.Data.SqlClient.SqlException
                With ERP_Common.PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Catch ex As Exception
                With ERP_Common.PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Finally
                Command_.Dispose()
            End Try

            Return ReturnValue
        End Function


        ''' <summary>
        ''' The row is found by RowID_ alone, without a company filter. True means only that no
        ''' exception occurred, since the affected-row count is ignored; an ID matching no row still
        ''' returns True.
        ''' </summary>
        Public Function Update_( _
                ByVal RowID_ As Long, _
                ByVal RowName_ As String, _
                ByVal RowDesc_ As String, _
                ByVal IsActive_ As Boolean) As Boolean

            Dim ReturnValue As Boolean = False

            Dim Command_ As New SqlCommand
            Try
                Dim UserRowID_ As Integer = CInt(ERP_Common.PublicVariables.CurrentUserInfo_.RowID)

                Dim CurrentFarsiDate_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
                Dim CurrentTime_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
                ' These two values are text with the "<<Sql_Keyword>>" prefix rather than plain
                ' data. The server time and the version increment are not computed in this method;
                ' it passes only the expressions GETDATE() and RowUpdateVersion + 1 to the
                ' builder.
                Dim GetDateSqlServer_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                '[Table Fields - Begin]
                Dim Fields_() As Object = { _
                                           RowName, _
                                           IsActive, _
                                           RowDesc, _
                                           UpdatedBy, _
                                           FDateUpdate, _
                                           FTimeUpdate, _
                                           UpdateServerDateTime, _
                                           RowUpdateVersion}
                '[Table Fields - End]

                Dim Values_() As Object = {RowName_, _
                                           IsActive_, _
                                           RowDesc_, _
                                           UserRowID_, _
                                           CurrentFarsiDate_, _
                                           CurrentTime_, _
                                           GetDateSqlServer_, _
                                           RowUpdateVersion_}


                ' The WHERE text is "(RowID = @RowID)"; the key is supplied as a parameter below,
                ' not as part of the field and value arrays. For RowID_ = 5, @RowID is set to 5.
                Command_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Fields_, Values_, "(" & [RowID] & " = @" & [RowID] & ")")

                With Command_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300

                    ' The parameter name must match the one in the WHERE text built above, because
                    ' both are made from the same RowID constant.
                    .Parameters.AddWithValue("@" & [RowID], RowID_)

                End With
                Command_.ExecuteNonQuery()
                ReturnValue = True

            Catch ex As System.Data.SqlClient.SqlException
                With ERP_Common.PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Catch ex As Exception
                With ERP_Common.PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Finally
                Command_.Dispose()
            End Try

            Return ReturnValue

        End Function
        ''' <summary>
        ''' Deletes by RowID alone and, like Update_, returns True whenever no exception occurs,
        ''' even if no row had that ID.
        ''' </summary>
        Public Function Delete_( _
            ByVal RowID_ As Long) As Boolean

            Dim ReturnValue As Boolean = False
            Dim Command_ As New SqlCommand
            Try

                '[Table Fields - Begin]
                Dim Fields_() As Object = { _
                    [RowID]}
                '[Table Fields - End]

                Dim Values_() As Object = {RowID_}

                Command_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, Fields_, Values_)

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
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
            Catch ex As Exception
                With ERP_Common.PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
            Finally
                Command_.Dispose()

            End Try

            Return ReturnValue
        End Function

        ''' <summary>
        ''' Opens its own connection, so it does not run inside the shared transaction. Errors are
        ''' recorded and rethrown, so the return line runs only on success. An unknown RowID_ yields
        ''' a table with zero rows rather than Nothing.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
            Dim DS_ As New DataSet
            Dim DataAdapater_ As New SqlDataAdapter
            Dim CN_ As New SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim Command_ As New SqlCommand
            Try
                CN_.Open()
                ' The concatenation yields "RowID = @RowID"; the empty strings add nothing.
                Command_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, [RowID] & "" & " = @" & [RowID] & "")
                With Command_
                    .Connection = CN_
                    ' Reads allow up to 2000 seconds, against 300 for the write methods.
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@" & [RowID], RowID_)
                End With
                DataAdapater_.SelectCommand = Command_
                DataAdapater_.Fill(DS_)

            Catch ex As System.Data.SqlClient.SqlException
                With ERP_Common.PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
                Throw
            Catch ex As Exception
                With ERP_Common.PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
                Throw
            Finally
                Command_.Dispose()
                DataAdapater_.Dispose()
                ' The connection is closed here whether the fill succeeded or threw.
                If CN_.State = ConnectionState.Open Then CN_.Close()
            End Try
            Return DS_.Tables(0)
        End Function

        ''' <summary>
        ''' Where_ is appended as raw text after "WHERE (1=1)", so it must be empty or begin with
        ''' AND. It is applied to the outer query, so it can refer to the joined columns
        ''' InsertedBy_N and UpdatedBy_N, for example "AND (InsertedBy_N = N'x')".
        ''' </summary>
        Public Function Select_All(ByVal IsActive_ As ERP_Common.Enums.IsActive, ByVal Where_ As String) As DataTable

            Dim DS_ As New DataSet
            Dim DataAdapater_ As New SqlDataAdapter
            Dim CN_ As New SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim Command_ As New SqlCommand
            Try
                Dim WhereIsActive_ As String = ""

                ' IsActive.All adds no filter. Active and NotActive add "and (A.IsActive=1)" or
                ' "=0", which follow the company condition inside the inner query.
                Select Case IsActive_
                    Case ERP_Common.Enums.IsActive.All
                        WhereIsActive_ = ""
                    Case ERP_Common.Enums.IsActive.Active
                        WhereIsActive_ = "and (A." & [IsActive] & "=1)"
                    Case ERP_Common.Enums.IsActive.NotActive
                        WhereIsActive_ = "and (A." & [IsActive] & "=0)"
                End Select

                Dim SQL_ As String = ""
                SQL_ &= "SELECT A.*" & ControlChars.NewLine
                SQL_ &= ",U1.RowName AS [InsertedBy_N]" & ControlChars.NewLine
                SQL_ &= ",U2.RowName AS [UpdatedBy_N]" & ControlChars.NewLine
                SQL_ &= "FROM [" & TableName_ & "] A " & ControlChars.NewLine
                ' LEFT JOINs keep rows whose InsertedBy or UpdatedBy is null or matches no user;
                ' the name column is then null. SC_UserInfo is joined twice so each ID gets its
                ' own name.
                SQL_ &= "LEFT JOIN SC_UserInfo U1 ON A.[InsertedBy] = U1.RowID" & ControlChars.NewLine
                SQL_ &= "LEFT JOIN SC_UserInfo U2 ON A.[UpdatedBy] = U2.RowID" & ControlChars.NewLine
                SQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & ControlChars.NewLine
                SQL_ &= WhereIsActive_ & ControlChars.NewLine

                Dim SQL_Total_ As String = ""
                ' READ UNCOMMITTED lets this read see uncommitted changes from other transactions,
                ' including a write running on the shared transaction, and avoids waiting on their
                ' locks.
                SQL_Total_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
                SQL_Total_ &= "SELECT * FROM " & ControlChars.NewLine
                ' Wrapping the inner query as derived table Q exposes the alias columns by name,
                ' so the caller's Where_ can filter on them.
                SQL_Total_ &= "(" & SQL_ & ")Q" & ControlChars.NewLine
                SQL_Total_ &= "WHERE (1=1) " & ControlChars.NewLine
                SQL_Total_ &= Where_ & ControlChars.NewLine
                SQL_Total_ &= ControlChars.NewLine

                CN_.Open()
                With Command_
                    .Connection = CN_
                    .CommandTimeout = 2000
                    .CommandType = System.Data.CommandType.Text
                    .CommandText = SQL_Total_
                    ' Only the company ID is a parameter; the active filter and Where_ are already
                    ' inside the command text.
                    .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)

                End With

                DataAdapater_.SelectCommand = Command_
                DataAdapater_.Fill(DS_)


            Catch ex As System.Data.SqlClient.SqlException
                With ERP_Common.PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
                Throw
            Catch ex As Exception
                With ERP_Common.PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
                Throw
            Finally
                Command_.Dispose()
                DataAdapater_.Dispose()
                If CN_.State = ConnectionState.Open Then CN_.Close()
            End Try
            Return DS_.Tables(0)

        End Function

        ''' <summary>
        ''' Returns True when no other row of the current company has RowName_ or either of its two
        ''' converted forms. RowID_ excludes the row being edited. Passing an ID that matches no row
        ''' checks the name against all of the company's rows.
        ''' </summary>
        Public Function IsUnique_RowName( _
            ByVal RowName_ As String, _
            ByVal RowID_ As Long) As Boolean


            ' Starts False, so any failure, which is recorded but not rethrown, reports the name
            ' as not unique.
            Dim ReturnValue = False
            Dim CN_ As New SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim Command_ As New SqlCommand
            Try
                Dim SQL_ As String = ""
                ' The count also includes uncommitted rows from other transactions, because of
                ' READ UNCOMMITTED.
                SQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
                SQL_ &= "SELECT COUNT(*) " & ControlChars.NewLine
                SQL_ &= "FROM [" & TableName_ & "] A" & ControlChars.NewLine
                SQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & ControlChars.NewLine
                ' Each comparison concatenates empty strings around the parameter, which leaves
                ' the value unchanged. A match on any of the three forms counts the row.
                SQL_ &= "AND ((A.RowName = N'' + @RowName + '')" & ControlChars.NewLine
                SQL_ &= "OR (A.RowName = N'' + @RowName_Farsi + '')" & ControlChars.NewLine
                SQL_ &= "OR (A.RowName = N'' + @RowName_Arabic + ''))" & ControlChars.NewLine
                SQL_ &= "AND (A.RowID <> @RowID)" & ControlChars.NewLine
                SQL_ &= ControlChars.NewLine

                CN_.Open()
                With Command_
                    .Connection = CN_
                    .CommandTimeout = 2000
                    .CommandType = System.Data.CommandType.Text
                    .CommandText = SQL_
                    .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)

                    .Parameters.AddWithValue("@RowName", RowName_)
                    ' The Farsi and Arabic forms come from the validation helpers, so names that
                    ' differ only in those character forms can be matched as duplicates.
                    .Parameters.AddWithValue("@RowName_Farsi", WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowName_))
                    .Parameters.AddWithValue("@RowName_Arabic", WelmeviaLibrary.WelmeviaValidation.Validating.GetArabic(RowName_))

                    .Parameters.AddWithValue("@RowID", RowID_)

                End With

                Dim TotalRowsCount_ As Long = 0
                ' The scalar COUNT result goes through GetNumericValue with 0 as the fallback
                ' argument before conversion to Long. For example, one other row already named the
                ' same gives 1, so the method returns False.
                TotalRowsCount_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Command_.ExecuteScalar(), 0D))
                If TotalRowsCount_ = 0 Then
                    ReturnValue = True
                Else
                    ReturnValue = False
                End If


            Catch ex As System.Data.SqlClient.SqlException
                With ERP_Common.PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                    .ErrRutine = ClassFullName_ & "IsUnique_RowName"
                End With
            Catch ex As Exception
                With ERP_Common.PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ & "IsUnique_RowName"
                End With
            Finally
                ' The command is only released here, not disposed, unlike in the other methods;
                ' the connection is still closed whenever it is open.
                Command_ = Nothing
                If CN_.State = ConnectionState.Open Then CN_.Close()
            End Try
            Return ReturnValue
        End Function

    End Class
End Namespace
