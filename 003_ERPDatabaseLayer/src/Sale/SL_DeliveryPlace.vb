' Reads and writes rows of the SL_DeliveryPlace table for the current company. Insert_, Update_
' and Delete_ build their commands through SQL_Builder and run them on the Connection and
' Transaction the caller supplies, so several writes can share one transaction; they report
' failure by returning False and filling Err_ rather than throwing. Select_By_RowID, Select_All
' and IsUnique_RowName each open their own connection from CnString and ignore those two
' properties. The company and user come from the shared CurrentCompanyInfo_ and CurrentUserInfo_
' values, which must be set before any call.
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation

Namespace Sale
    Public Class SL_DeliveryPlace

#Region "Variable"

        ''' <summary>
        ''' Prefix for Err_.ErrRutine; each method appends its own name so a logged error points
        ''' back to the method that raised it.
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Sale.SL_DeliveryPlace."

        ''' <summary>
        ''' Only the SQL_Builder calls and Select_By_RowID use this constant; Select_All and
        ''' IsUnique_RowName write the table name directly into their SQL text, so renaming the
        ''' table means changing those strings too.
        ''' </summary>
        Public Const TableName_ As String = "SL_DeliveryPlace"

        '==================================================================================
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
        ''' <summary>
        ''' Update_ raises this by one on every update through a SQL expression rather than a value
        ''' computed in .NET.
        ''' </summary>
        Public Const RowUpdateVersion As String = "RowUpdateVersion"
        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"
        '==================================================================================  
        Private Transaction_ As SqlClient.SqlTransaction
        ''' <summary>
        ''' Used only by Insert_, Update_ and Delete_; the select methods open separate connections.
        ''' </summary>
        Private Connection_ As SqlClient.SqlConnection

        Public Property Transaction() As System.Data.SqlClient.SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal value As System.Data.SqlClient.SqlTransaction)
                Transaction_ = value
            End Set
        End Property

        Public Property Connection() As SqlClient.SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal value As SqlClient.SqlConnection)
                Connection_ = value
            End Set
        End Property

#End Region

#Region "Constructor"
        ''' <summary>
        ''' The transaction must belong to the given connection; SqlClient refuses to run a command
        ''' whose transaction is tied to a different connection.
        ''' </summary>
        Public Sub New(ByVal _Transaction As System.Data.SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub
        ''' <summary>
        ''' Leaves Connection and Transaction as Nothing, so writes fail (caught, returning False)
        ''' until both properties are set; the select methods still work.
        ''' </summary>
        Public Sub New()

        End Sub
#End Region

#Region "Save Methods"

#Region "Insert"
        ''' <summary>
        ''' Adds one delivery place for the current company and user and returns True on success;
        ''' IsActive, RowID and the update, server-time and version columns are not supplied, so the
        ''' table decides their initial values.
        ''' </summary>
        Public Function Insert_(ByVal RowName_ As String, _
                                ByVal RowDesc_ As String, _
                                ByVal UniqueIdentifierValue_ As String) As Boolean

            Dim Result As Boolean = False

            Dim Cm_ As New SqlClient.SqlCommand

            Try
                Dim CurrentFarsiDate_ As String
                Dim CurrentTime_ As String

                Dim GN_Company_ID_ As Integer
                Dim InsertedBy_ As Integer

                ' Both IDs come from shared session state, not from parameters, so a record is
                ' always stamped with whoever is currently logged in.
                GN_Company_ID_ = CurrentCompanyInfo_.RowID
                InsertedBy_ = CurrentUserInfo_.RowID

                ' The insert date is stored as a Farsi date string and the time as a formatted
                ' string, not as SQL date types.
                CurrentFarsiDate_ = WelmeviaLibrary.FarsiDate.strFarsiDate
                CurrentTime_ = WelmeviaLibrary.Common.Common.MyFormatTime

                ' Column names and values are paired by position: the Nth name receives the Nth
                ' value, so both arrays must keep the same order and length.
                Dim _ColumnNames() As Object = {GN_Company_ID, _
                                                RowName, _
                                                UniqueIdentifierValue, _
                                                RowDesc, _
                                                InsertedBy, _
                                                FDateInsert, _
                                                FTimeInsert}

                Dim _Values() As Object = {GN_Company_ID_, _
                                           RowName_, _
                                           UniqueIdentifierValue_, _
                                           RowDesc_, _
                                           InsertedBy_, _
                                           CurrentFarsiDate_, _
                                           CurrentTime_}

                ' Replaces the blank command created above; if the builder throws, Cm_ still holds
                ' that blank command, so the Finally block can dispose it.
                Cm_ = SQL_Builder.Build_Insert_Command(TableName_, _ColumnNames, _Values)

                With Cm_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' Timeout in seconds; writes allow 300 while the reads in this class allow
                    ' 2000.
                    .CommandTimeout = 300
                End With

                Cm_.ExecuteNonQuery()

                ' Reached only when ExecuteNonQuery did not throw; any error leaves Result False.
                Result = True

            Catch ex As SqlException
                ' The error is stored in Err_ and not rethrown, so callers must test the return
                ' value and read Err_ themselves; ErrNumber joins the VB Err.Number and the
                ' SqlException.ErrorCode with a slash.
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
                Cm_.Dispose()
            End Try

            Return Result
        End Function
#End Region

#Region "Update"
        ''' <summary>
        ''' Rewrites the name, description and active flag of one row by RowID and stamps who
        ''' changed it and when; the WHERE clause does not check the company, so any RowID is
        ''' updated.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Int64, _
                                ByVal RowName_ As String, _
                                ByVal RowDesc_ As String, _
                                ByVal IsActive_ As Boolean) As Boolean

            Dim Result As Boolean = False

            Dim Cm_ As New SqlClient.SqlCommand

            Try
                Dim CurrentFarsiDate_ As String
                Dim CurrentTime_ As String

                Dim UpdatedBy_ As Integer

                Dim FDateUpdate_ As String
                Dim FTimeUpdate_ As String

                UpdatedBy_ = CurrentUserInfo_.RowID

                CurrentFarsiDate_ = WelmeviaLibrary.FarsiDate.strFarsiDate
                CurrentTime_ = WelmeviaLibrary.Common.Common.MyFormatTime

                ' These strings carry the <<Sql_Keyword>> marker and SQL text instead of plain
                ' data. By array position the GETDATE() string goes to UpdateServerDateTime and
                ' the RowUpdateVersion + 1 string goes to RowUpdateVersion, whatever the variable
                ' names suggest.
                FTimeUpdate_ = "<<Sql_Keyword>> GETDATE() "
                FDateUpdate_ = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                ' Pairs with _Values by position: FDateUpdate gets the Farsi date string,
                ' FTimeUpdate the formatted time, and the last two columns get the marker
                ' expressions.
                Dim _ColumnNames() As Object = {RowName, _
                                                IsActive, _
                                                RowDesc, _
                                                UpdatedBy, _
                                                FDateUpdate, _
                                                FTimeUpdate, _
                                                UpdateServerDateTime, _
                                                RowUpdateVersion}

                Dim _Values() As Object = {RowName_, _
                                           IsActive_, _
                                           RowDesc_, _
                                           UpdatedBy_, _
                                           CurrentFarsiDate_, _
                                           CurrentTime_, _
                                           FTimeUpdate_, _
                                           FDateUpdate_}

                ' The condition refers to @RowID, which is only added to the command's parameters
                ' below, so it must be added before the command runs.
                Cm_ = SQL_Builder.Build_Update_Command(TableName_, _ColumnNames, _Values, "(" & RowID & " = @" & RowID & ")")
                With Cm_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With

                Cm_.ExecuteNonQuery()

                ' True even when no row has that RowID, because the affected-row count from
                ' ExecuteNonQuery is not checked.
                Result = True

            Catch ex As SqlException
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
                Cm_.Dispose()
            End Try

            Return Result
        End Function
#End Region

#Region "Delete"
        ''' <summary>
        ''' Removes one row by RowID on the caller's connection and transaction; like Update_, it
        ''' does not filter by company and returns True even when nothing was deleted.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Int64) As Boolean

            Dim Result As Boolean = False

            Dim Cm_ As New SqlClient.SqlCommand

            Try

                ' A single where column and value; SQL_Builder turns the pair into the DELETE
                ' condition.
                Dim _WhereColumnNames() As Object = {RowID}
                Dim _WhereValues() As Object = {RowID_}

                Cm_ = SQL_Builder.Build_Delete_Command(TableName_, _WhereColumnNames, _WhereValues)

                With Cm_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With

                Cm_.ExecuteNonQuery()

                Result = True

            Catch ex As SqlException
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
                Cm_.Dispose()
            End Try

            Return Result
        End Function
#End Region

#End Region

#Region "Select Methods"

#Region "Select By Primary Key"
        ''' <summary>
        ''' Returns all columns of the row with this RowID, or an empty table when none matches. It
        ''' uses a fresh connection, so it runs outside any transaction held by Insert_, Update_ or
        ''' Delete_. Errors are logged to Err_ and then rethrown.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable

            Dim Ds_ As New DataSet
            Dim Da_ As New SqlClient.SqlDataAdapter
            Dim Cn_ As New SqlClient.SqlConnection(CnString)
            Dim Cm_ As New SqlClient.SqlCommand

            Try
                Cn_.Open()

                Cm_ = SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)

                With Cm_
                    .Connection = Cn_
                    ' Timeout in seconds; reads allow 2000.
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With

                Da_.SelectCommand = Cm_
                Da_.Fill(Ds_)

            Catch ex As SqlException
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
                Throw
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
                Throw
            Finally
                Cm_.Dispose()
                Da_.Dispose()
                ' Close only if Open succeeded; a failed Open leaves the connection closed.
                If (Cn_.State = ConnectionState.Open) Then Cn_.Close()
            End Try

            ' Fill creates a table for a SELECT even when no rows match, so Tables(0) exists
            ' whenever this line is reached; on error the method has already rethrown.
            Return Ds_.Tables(0)
        End Function
#End Region

#Region "Select All"
        ''' <summary>
        ''' Lists the current company's delivery places with the names of the inserting and updating
        ''' users, filtered by active state and an extra condition from the caller; errors are
        ''' logged to Err_ and rethrown.
        ''' </summary>
        Public Function Select_All(ByVal IsActive_ As ERP_Common.Enums.IsActive, _
                                   ByVal Where_ As String) As DataTable

            Dim Ds_ As New DataSet
            Dim Da_ As New SqlClient.SqlDataAdapter
            Dim Cn_ As New SqlClient.SqlConnection(CnString)
            Dim Cm_ As New SqlClient.SqlCommand

            Dim SelectCmd As String
            Dim SelectCmd_Final As String

            Try

                Dim IsActiveCmd As String = ""
                ' Any enum value other than these three leaves IsActiveCmd empty, which behaves
                ' like All.
                Select Case IsActive_
                    Case ERP_Common.Enums.IsActive.All : IsActiveCmd = ""
                    Case ERP_Common.Enums.IsActive.Active : IsActiveCmd = "and (A.IsActive=1)"
                    Case ERP_Common.Enums.IsActive.NonActive : IsActiveCmd = "and (A.IsActive=0)"
                End Select

                '====================================
                '0
                SelectCmd = ""
                ' LEFT JOINs keep rows whose InsertedBy or UpdatedBy match no user; the name
                ' columns are then NULL.
                SelectCmd += "SELECT A.*" & vbCrLf
                SelectCmd += ",U1.RowName AS InsertedBy_N" & vbCrLf
                SelectCmd += ",U2.RowName AS UpdatedBy_N" & vbCrLf
                SelectCmd += "FROM SL_DeliveryPlace A" & vbCrLf
                SelectCmd += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                SelectCmd += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
                SelectCmd += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                SelectCmd += IsActiveCmd & vbCrLf
                '====================================
                SelectCmd_Final = ""
                ' Read uncommitted lets the query read rows from transactions still open, such as
                ' writes in progress on another connection, instead of waiting for their locks.
                SelectCmd_Final += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SelectCmd_Final += "SELECT * FROM " & vbCrLf
                ' Wrapping the query as Q lets Where_ refer to the computed InsertedBy_N and
                ' UpdatedBy_N columns and to the table columns without the A alias.
                SelectCmd_Final += "(" & SelectCmd & ")Q" & vbCrLf
                SelectCmd_Final += "WHERE (1=1) " & vbCrLf
                ' Where_ is appended as raw SQL after WHERE (1=1), so it must be empty or begin
                ' with AND or OR; for example "AND (IsActive = 1)" gives WHERE (1=1) AND (IsActive
                ' = 1), while an empty string returns every row that passed the inner filters.
                SelectCmd_Final += Where_ & vbCrLf
                SelectCmd_Final += vbCrLf
                '====================================
                Cn_.Open()

                With Cm_
                    .Connection = Cn_
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SelectCmd_Final
                    ' The only parameter in the text; company filtering happens inside the inner
                    ' query, before Where_ applies.
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                End With

                Da_.SelectCommand = Cm_
                Da_.Fill(Ds_)


            Catch ex As SqlException
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_All_"
                End With
                Throw
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_All_"
                End With
                Throw
            Finally
                Cm_.Dispose()
                Da_.Dispose()
                If (Cn_.State = ConnectionState.Open) Then Cn_.Close()
            End Try

            Return Ds_.Tables(0)
        End Function
#End Region

#Region "Union"

#End Region

#End Region

#Region "Utility Methods"

#Region "IsUnique"

#Region "RowName"
        ''' <summary>
        ''' Returns True when no other row of the current company already uses this name. Pass the
        ''' edited row's RowID so the row does not count against itself; a RowID that matches no row
        ''' checks against every row of the company.
        ''' </summary>
        Public Function IsUnique_RowName(ByVal RowName_ As String, ByVal RowID_ As Int64) As Boolean
            Dim Result As Boolean = False

            Dim Cn_ As New SqlClient.SqlConnection(CnString)
            Dim Cm_ As New SqlClient.SqlCommand

            Try
                Dim RecordCount As Int64

                Dim SelectCmd As String

                '======================================================== 0

                SelectCmd = ""
                SelectCmd += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SelectCmd += "SELECT COUNT(*) " & vbCrLf
                SelectCmd += "FROM SL_DeliveryPlace A" & vbCrLf
                SelectCmd += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' Prefixing and suffixing empty strings leaves the parameter value unchanged, so
                ' each test is a plain equality against one spelling of the name.
                SelectCmd += "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
                SelectCmd += "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
                SelectCmd += "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf
                ' With RowID_ = 5 and row 5 already holding the name, that row is skipped, the
                ' count is 0 and the result is True.
                SelectCmd += "AND (A.RowID <> @RowID)" & vbCrLf
                '===================================================== 
                SelectCmd += vbCrLf

                Cn_.Open()

                With Cm_
                    .Connection = Cn_
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SelectCmd
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)

                    .Parameters.AddWithValue("@RowName", RowName_)
                    ' Validating.GetFarsi and Validating.GetArabic supply two more spellings of
                    ' the name to compare, so a name counts as taken if any of the three spellings
                    ' is already in use.
                    .Parameters.AddWithValue("@RowName_Farsi", Validating.GetFarsi(RowName_))
                    .Parameters.AddWithValue("@RowName_Arabic", Validating.GetArabic(RowName_))
                    .Parameters.AddWithValue("@RowID", RowID_)

                End With
                '===================================================
                RecordCount = 0

                ' COUNT(*) returns a single number that is converted to Int64 for the zero test
                ' below.
                RecordCount = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cm_.ExecuteScalar, 0))

                If RecordCount = 0 Then
                    Result = True
                Else
                    Result = False
                End If

            Catch ex As SqlException
                ' Errors are logged but not rethrown, and Result stays False, so a failed check
                ' reads as "name already used".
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
                Cm_ = Nothing
                ' The command is only released by setting it to Nothing; the connection is closed
                ' here only if it was opened.
                If (Cn_.State = ConnectionState.Open) Then Cn_.Close()
            End Try

            Return Result
        End Function
#End Region

#End Region

#End Region

    End Class
End Namespace
