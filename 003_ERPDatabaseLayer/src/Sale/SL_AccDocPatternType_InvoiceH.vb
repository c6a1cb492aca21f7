' Data-access class for the SL_AccDocPatternType_InvoiceH table. Writes go through a connection
' and transaction supplied by the caller, while reads open short-lived connections of their own
' from the shared connection string. Insert_, Update_ and Delete_ build their commands with
' SQL_Builder and stamp rows with the current company, user, date and time from shared public
' variables. On failure they fill the shared Err_ object and return False. The select methods fill
' a DataSet and return its first table, recording errors in Err_ and then rethrowing, and
' IsUnique_RowName counts same-company rows whose name matches in any of three spellings.
#Region "Option"
Option Explicit On
Option Infer Off
#End Region

Namespace Sale
    Public Class SL_AccDocPatternType_InvoiceH
        ''' <summary>
        ''' Joined with a method name to fill Err_.ErrRutine, for example
        ''' "ERP_DatabaseLayer.Sale.SL_AccDocPatternType_InvoiceH.Insert_".
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Sale.SL_AccDocPatternType_InvoiceH."
        Public Const TableName_ As String = "SL_AccDocPatternType_InvoiceH"

#Region "Columns"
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
        ''' <summary>
        ''' Only Insert_, Update_ and Delete_ use these two fields; the read methods open their own
        ''' connections, so reads do not take part in this transaction.
        ''' </summary>
        Private Transaction_ As System.Data.SqlClient.SqlTransaction
        Private Connection_ As System.Data.SqlClient.SqlConnection

        Public Property Transaction() As System.Data.SqlClient.SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal value As System.Data.SqlClient.SqlTransaction)
                Transaction_ = value
            End Set
        End Property

        Public Property Connection() As System.Data.SqlClient.SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal value As System.Data.SqlClient.SqlConnection)
                Connection_ = value
            End Set
        End Property

        ''' <summary>
        ''' The caller owns both objects and this class never opens, commits or closes them. The
        ''' connection must be open, with the transaction begun on it, before any write method runs.
        ''' </summary>
        Public Sub New(ByVal _Transaction As System.Data.SqlClient.SqlTransaction, ByVal _Connection As System.Data.SqlClient.SqlConnection)
            MyBase.New()

            Me.Transaction_ = _Transaction
            Me.Connection_ = _Connection

        End Sub

        ''' <summary>
        ''' Leaves Connection and Transaction as Nothing. Set both properties before calling a write
        ''' method, otherwise ExecuteNonQuery throws, the general handler records it and the method
        ''' returns False.
        ''' </summary>
        Public Sub New()
            MyBase.New()

        End Sub

        ''' <summary>
        ''' Returns True only when ExecuteNonQuery completes. Any exception is recorded in Err_ and
        ''' swallowed, so callers must check the result and read Err_ for the cause.
        ''' </summary>
        Public Function Insert_(ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean

            Dim Result As Boolean = False

            Dim myCommand As New System.Data.SqlClient.SqlCommand

            Try

                Dim GN_Company_ID_ As Integer
                Dim InsertedBy_ As Integer
                Dim FDateInsert_ As String
                Dim FTimeInsert_ As String
                Dim FieldsVL_ As Object()
                Dim ValuesVL_ As Object()

                ' Company and user come from shared state rather than arguments, so the new row
                ' belongs to whoever is currently logged in.
                GN_Company_ID_ = CInt(ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                InsertedBy_ = CInt(ERP_Common.PublicVariables.CurrentUserInfo_.RowID)
                FDateInsert_ = WelmeviaLibrary.FarsiDate.strFarsiDate
                FTimeInsert_ = WelmeviaLibrary.Common.Common.MyFormatTime()


                ' The two arrays pair up by position, so the nth field receives the nth value;
                ' keep both in the same order and length when adding a column. Columns not listed
                ' here, such as RowID, IsActive and the update columns, are left to the table
                ' itself.
                FieldsVL_ = New Object() {GN_Company_ID, RowName, RowDesc, UniqueIdentifierValue, InsertedBy, FDateInsert, FTimeInsert}
                ValuesVL_ = New Object() {GN_Company_ID_, RowName_, RowDesc_, UniqueIdentifierValue_, InsertedBy_, FDateInsert_, FTimeInsert_}

                ' The builder returns a new command that replaces the empty one created at the
                ' declaration. Connection, transaction and timeout therefore have to be set on the
                ' returned object, after this call.
                myCommand = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, FieldsVL_, ValuesVL_)
                With myCommand
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' Timeout is in seconds, so writes get five minutes.
                    .CommandTimeout = 300
                End With

                myCommand.ExecuteNonQuery()

                Result = True

            Catch ex As System.Data.SqlClient.SqlException
                ' The SqlException handler stores ErrNumber as "Err.Number/ErrorCode", while the
                ' general handler below stores Err.Description and Err.Number only.
                Dim Err_ As ERP_Common.AppErrors = CType(ERP_Common.PublicVariables.Err_, ERP_Common.AppErrors)
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Insert_"
                Err_ = Nothing

            Catch ex As Exception
                Dim Err_ As ERP_Common.AppErrors = CType(ERP_Common.PublicVariables.Err_, ERP_Common.AppErrors)
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = CStr(Err.Number)
                Err_.ErrRutine = ClassFullName_ & "Insert_"
                Err_ = Nothing

            Finally
                ' Disposes whatever myCommand holds at this point: the built command if the
                ' builder returned one, otherwise the initial empty command.
                myCommand.Dispose()

            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Sets the name, active flag, description and audit columns of one row. It returns True
        ''' even when RowID_ matches no row, because the affected-row count from ExecuteNonQuery is
        ''' not checked.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Int64, ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal IsActive_ As Boolean) As Boolean

            Dim Result As Boolean = False
            Dim myCommand As New System.Data.SqlClient.SqlCommand

            Try

                Dim UpdatedBy_ As Integer
                Dim FDateUpdate_ As String
                Dim FTimeUpdate_ As String
                Dim UpdateServerDateTime_ As String
                Dim RowUpdateVersion_ As String
                Dim FieldsVL_ As Object()
                Dim ValuesVL_ As Object()

                UpdatedBy_ = CInt(ERP_Common.PublicVariables.CurrentUserInfo_.RowID)
                FDateUpdate_ = WelmeviaLibrary.FarsiDate.strFarsiDate
                FTimeUpdate_ = WelmeviaLibrary.Common.Common.MyFormatTime()
                ' Unlike the other values, these two strings carry SQL expressions behind a marker
                ' prefix instead of data. For example, RowUpdateVersion_ becomes "<<Sql_Keyword>>
                ' (RowUpdateVersion + 1) ", an expression that increments the stored version.
                UpdateServerDateTime_ = "<<Sql_Keyword>> GETDATE() "
                RowUpdateVersion_ = "<<Sql_Keyword>> (" & RowUpdateVersion & " + 1) "


                FieldsVL_ = New Object() {RowName, IsActive, RowDesc, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
                ValuesVL_ = New Object() {RowName_, IsActive_, RowDesc_, UpdatedBy_, FDateUpdate_, FTimeUpdate_, UpdateServerDateTime_, RowUpdateVersion_}

                ' The WHERE text names @RowID, and the parameter is added to the returned command
                ' below, so the name here and in AddWithValue must match.
                myCommand = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, FieldsVL_, ValuesVL_, "(" & RowID & " = @" & RowID & ")")

                With myCommand
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With

                myCommand.ExecuteNonQuery()

                Result = True

            Catch ex As System.Data.SqlClient.SqlException
                Dim Err_ As ERP_Common.AppErrors = CType(ERP_Common.PublicVariables.Err_, ERP_Common.AppErrors)
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Update_"
                Err_ = Nothing

            Catch ex As Exception
                Dim Err_ As ERP_Common.AppErrors = CType(ERP_Common.PublicVariables.Err_, ERP_Common.AppErrors)
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = CStr(Err.Number)
                Err_.ErrRutine = ClassFullName_ & "Update_"
                Err_ = Nothing

            Finally
                myCommand.Dispose()

            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Selects the row by RowID alone, passed as the only field-value pair, with no company
        ''' filter. Like the other writes, it returns False and fills Err_ on failure.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Int64) As Boolean

            Dim Result As Boolean = False

            Dim myCommand As New System.Data.SqlClient.SqlCommand

            Try

                Dim FieldsVL_ As Object()
                Dim ValuesVL_ As Object()


                FieldsVL_ = New Object() {RowID}
                ValuesVL_ = New Object() {RowID_}

                myCommand = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, FieldsVL_, ValuesVL_)

                With myCommand
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With

                myCommand.ExecuteNonQuery()

                Result = True

            Catch ex As System.Data.SqlClient.SqlException
                Dim Err_ As ERP_Common.AppErrors = CType(ERP_Common.PublicVariables.Err_, ERP_Common.AppErrors)
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Delete_"
                Err_ = Nothing

            Catch ex As Exception
                Dim Err_ As ERP_Common.AppErrors = CType(ERP_Common.PublicVariables.Err_, ERP_Common.AppErrors)
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = CStr(Err.Number)
                Err_.ErrRutine = ClassFullName_ & "Delete_"
                Err_ = Nothing

            Finally
                myCommand.Dispose()

            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Opens its own connection from CnString and closes it in Finally. On error it records
        ''' Err_ and rethrows to the caller. When no row matches, the returned table has no rows.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable

            Dim myCommand As New System.Data.SqlClient.SqlCommand
            Dim myConnection As New System.Data.SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim myAdapter As New System.Data.SqlClient.SqlDataAdapter()
            Dim myDataSet As New DataSet()

            Try
                myConnection.Open()

                myCommand = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)

                With myCommand
                    .Connection = myConnection
                    ' Reads allow 2000 seconds, far longer than the 300 used by writes.
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With
                myAdapter.SelectCommand = myCommand
                myAdapter.Fill(myDataSet)

            Catch ex As System.Data.SqlClient.SqlException
                Dim Err_ As ERP_Common.AppErrors = CType(ERP_Common.PublicVariables.Err_, ERP_Common.AppErrors)
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
                ' Rethrows the original exception with its stack, so the assignment after it does
                ' not run.
                Throw
                Err_ = Nothing

            Catch ex As Exception
                Dim Err_ As ERP_Common.AppErrors = CType(ERP_Common.PublicVariables.Err_, ERP_Common.AppErrors)
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = CStr(Err.Number)
                Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
                Throw
                Err_ = Nothing

            Finally
                myCommand.Dispose()
                myAdapter.Dispose()

                ' The state check means Close runs only when Open had succeeded.
                If myConnection.State = ConnectionState.Open Then
                    myConnection.Close()
                End If

            End Try

            ' The table stays usable after the connection closes because Fill has already copied
            ' the rows into myDataSet.
            Return myDataSet.Tables(0)

        End Function

        ''' <summary>
        ''' Lists the current company's rows, filtered by active state and by a caller-supplied
        ''' condition, together with the names of the users who inserted and last updated each row.
        ''' </summary>
        Public Function Select_All(ByVal IsActive_ As ERP_Common.Enums.IsActive, ByVal Where_ As String) As DataTable

            Dim myCommand As New System.Data.SqlClient.SqlCommand
            Dim myConnection As New System.Data.SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim myAdapter As New System.Data.SqlClient.SqlDataAdapter()
            Dim myDataSet As New DataSet()

            Try

                Dim WIsActive As String = ""
                ' An IsActive_ value outside these three cases leaves WIsActive empty, which
                ' behaves the same as All.
                Select Case IsActive_
                    Case ERP_Common.Enums.IsActive.All
                        WIsActive = ""
                    Case ERP_Common.Enums.IsActive.Active
                        WIsActive = "and (A.IsActive=1)"
                    Case ERP_Common.Enums.IsActive.DeActive
                        WIsActive = "and (A.IsActive=0)"
                End Select

                Dim Qr1 As String = ""
                ' The inner query returns every table column plus InsertedBy_N and UpdatedBy_N,
                ' the user names taken from SC_UserInfo. LEFT JOIN keeps rows whose user id has no
                ' match, giving those rows a null name.
                Qr1 &= "SELECT A.*" & vbCrLf
                Qr1 &= ",U1.RowName AS " & InsertedBy & "_N" & vbCrLf
                Qr1 &= ",U2.RowName AS " & UpdatedBy & "_N" & vbCrLf
                Qr1 &= "FROM " & TableName_ & " A " & vbCrLf
                Qr1 &= "LEFT JOIN SC_UserInfo U1 ON A." & InsertedBy & " = U1." & RowID & vbCrLf
                Qr1 &= "LEFT JOIN SC_UserInfo U2 ON A." & UpdatedBy & " = U2." & RowID & vbCrLf
                ' The company filter is parameterized. The active-state text is appended after it,
                ' which is why each filter string starts with "and".
                Qr1 &= "WHERE (A." & GN_Company_ID & " = @" & GN_Company_ID & ")" & vbCrLf
                Qr1 &= "" & WIsActive & vbCrLf

                Dim Qr As String = ""
                ' READ UNCOMMITTED applies to this batch, so results can include rows that other
                ' transactions have not committed.
                Qr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Qr &= "SELECT * FROM " & vbCrLf
                ' Wrapping the query as Q lets Where_ refer to the computed columns InsertedBy_N
                ' and UpdatedBy_N.
                Qr &= "(" & Qr1 & ")Q" & vbCrLf
                Qr &= "WHERE (1=1) " & vbCrLf
                ' Where_ is appended as is after WHERE (1=1), so it must be empty or start with
                ' AND or OR. For example, "AND Q.RowName LIKE N'A%'" yields "WHERE (1=1) AND
                ' Q.RowName LIKE N'A%'".
                Qr &= "" & Where_ & vbCrLf
                Qr &= "" & vbCrLf

                myConnection.Open()

                With myCommand
                    .Connection = myConnection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = Qr
                    .Parameters.AddWithValue("@" & GN_Company_ID, ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                End With

                myAdapter.SelectCommand = myCommand
                myAdapter.Fill(myDataSet)

            Catch ex As System.Data.SqlClient.SqlException
                Dim Err_ As ERP_Common.AppErrors = CType(ERP_Common.PublicVariables.Err_, ERP_Common.AppErrors)
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Select_All"
                Throw
                Err_ = Nothing

            Catch ex As Exception
                Dim Err_ As ERP_Common.AppErrors = CType(ERP_Common.PublicVariables.Err_, ERP_Common.AppErrors)
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = CStr(Err.Number)
                Err_.ErrRutine = ClassFullName_ & "Select_All"
                Throw
                Err_ = Nothing

            Finally
                myCommand.Dispose()
                myAdapter.Dispose()

                If myConnection.State = ConnectionState.Open Then
                    myConnection.Close()
                End If

            End Try

            Return myDataSet.Tables(0)

        End Function

        ''' <summary>
        ''' Returns True when no other row of the current company uses the name. Pass the edited
        ''' row's RowID_ so that row is not counted, or an id that no row has when checking a new
        ''' name. Errors also return False, so a failure reads as "not unique".
        ''' </summary>
        Public Function IsUnique_RowName(ByVal RowName_ As String, ByVal RowID_ As Int64) As Boolean

            Dim Result As Boolean = False
            Dim myConnection As New System.Data.SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim myCommand As New System.Data.SqlClient.SqlCommand

            Try


                Dim Qr_Str As String = ""
                ' Under READ UNCOMMITTED, names in uncommitted inserts from other transactions
                ' also count as taken.
                Qr_Str &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Qr_Str &= "SELECT COUNT(*) " & vbCrLf
                Qr_Str &= "FROM " & TableName_ & " A" & vbCrLf
                Qr_Str &= "WHERE (A." & GN_Company_ID & " = @" & GN_Company_ID & ")" & vbCrLf
                ' The name is compared in three forms: as given, as returned by GetFarsi, and as
                ' returned by GetArabic. A match on any form counts, and the outer parentheses
                ' make the company and RowID conditions apply to all three.
                Qr_Str &= "AND ((A." & RowName & " = N'' + @" & RowName & " + '')" & vbCrLf
                Qr_Str &= "OR (A." & RowName & " = N'' + @" & RowName & "_Farsi" & " + '')" & vbCrLf
                Qr_Str &= "OR (A." & RowName & " = N'' + @" & RowName & "_Arabic" & " + ''))" & vbCrLf
                Qr_Str &= "AND (A." & RowID & " <> @" & RowID & ")" & vbCrLf
                Qr_Str &= "" & vbCrLf


                myConnection.Open()

                With myCommand
                    .Connection = myConnection
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = Qr_Str
                    .Parameters.AddWithValue("@" & GN_Company_ID, ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@" & RowName, RowName_)
                    .Parameters.AddWithValue("@" & RowName & "_Farsi", WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowName_))
                    .Parameters.AddWithValue("@" & RowName & "_Arabic", WelmeviaLibrary.WelmeviaValidation.Validating.GetArabic(RowName_))
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With

                Dim Count_ As Long = 0
                ' The ExecuteScalar result goes through GetNumericValue, with 0D as its second
                ' argument, before CLng. A count of 0 means the name is unique.
                Count_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(myCommand.ExecuteScalar(), 0D))

                If Count_ = 0 Then
                    Result = True
                Else
                    Result = False
                End If

            Catch ex As System.Data.SqlClient.SqlException
                Dim Err_ As ERP_Common.AppErrors = CType(ERP_Common.PublicVariables.Err_, ERP_Common.AppErrors)
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "IsUnique_RowName"
                Err_ = Nothing

            Catch ex As Exception
                Dim Err_ As ERP_Common.AppErrors = CType(ERP_Common.PublicVariables.Err_, ERP_Common.AppErrors)
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = CStr(Err.Number)
                Err_.ErrRutine = ClassFullName_ & "IsUnique_RowName"
                Err_ = Nothing

            Finally
                myCommand = Nothing
                ' The connection is closed here only when Open had succeeded.
                If myConnection.State = ConnectionState.Open Then
                    myConnection.Close()
                End If

            End Try

            Return Result

        End Function

    End Class

End Namespace
