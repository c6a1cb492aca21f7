' Provides database access for the SL_InvoiceDecreaseType table: insert, update and delete by row
' ID, reads by row ID or as a filtered list, and a check that a name is unique within the current
' company. Insert_, Update_ and Delete_ run on the Connection and Transaction the caller supplies
' through the constructor or properties. The two select methods and IsUnique_RowName open their
' own connection from PublicVariables.CnString and close it themselves. The write methods and the
' uniqueness check catch every exception, record it in PublicVariables.Err_ and return False,
' while the select methods record the error and rethrow it.
Imports ERP_Common
Imports ERP_Common.Enums
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaMessageBox
Imports WelmeviaLibrary

Namespace Sale
Public Class SL_InvoiceDecreaseType

    ''' <summary>
    ''' Joined with a method name to fill ErrRutine, so the recorded error names the routine that
    ''' failed.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Sale.SL_InvoiceDecreaseType."

    ''' <summary>
    ''' Only the SQL builder calls use this constant; Select_All and IsUnique_RowName write the
    ''' table name straight into their query text, so a rename has to be made in both places.
    ''' </summary>
    Public Const TableName_ As String = "SL_InvoiceDecreaseType"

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

    ''' <summary>
    ''' Insert_ writes none of these columns; Update_ writes UpdateServerDateTime and
    ''' RowUpdateVersion on every call.
    ''' </summary>
    Public Const InsertServerDateTime As String = "InsertServerDateTime"
    Public Const UpdateServerDateTime As String = "UpdateServerDateTime"
    Public Const RowUpdateVersion As String = "RowUpdateVersion"

    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"


    ''' <summary>
    ''' Used only by Insert_, Update_ and Delete_. With the parameterless constructor it stays
    ''' Nothing until the property is set, and a write with no connection throws inside the Try, so
    ''' the method returns False.
    ''' </summary>
    Private Transaction_ As System.Data.SqlClient.SqlTransaction
    Public Property Transaction() As System.Data.SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal _Transaction As System.Data.SqlClient.SqlTransaction)
            Transaction_ = _Transaction
        End Set
    End Property

    Private Connection_ As System.Data.SqlClient.SqlConnection
    Public Property Connection() As System.Data.SqlClient.SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal _Connection As System.Data.SqlClient.SqlConnection)
            Connection_ = _Connection
        End Set
    End Property

    ''' <summary>
    ''' For writes inside a caller's transaction; SqlCommand requires the transaction to belong to
    ''' the connection given here.
    ''' </summary>
    Public Sub New(ByVal _Transaction As System.Data.SqlClient.SqlTransaction, ByVal _Connection As System.Data.SqlClient.SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Enough for the select methods and IsUnique_RowName, which never touch Connection_ or
    ''' Transaction_.
    ''' </summary>
    Public Sub New()
    End Sub



    ''' <summary>
    ''' Stamps the row with the current company, the current user, the Persian date and the
    ''' formatted time. It returns True only when ExecuteNonQuery completes. IsActive is not
    ''' supplied.
    ''' </summary>
    Public Function Insert_(ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
        Dim ReturnValue As Boolean = False
        Dim Command As New System.Data.SqlClient.SqlCommand
        Try
            Dim CompanyRowID As Integer = PublicVariables.CurrentCompanyInfo_.RowID
            Dim CurrentUserRowID As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim CurrentStringPersianDate As String = FarsiDate.strFarsiDate
            Dim CurrentMyFormatTime As String = Common.MyFormatTime()

            ' Parallel arrays: entry i of Fields_ pairs with entry i of FieldsValue_, so
            ' reordering one without the other writes values into the wrong columns.
            Dim Fields_() As Object = {GN_Company_ID, RowName, RowDesc, UniqueIdentifierValue, InsertedBy, FDateInsert, FTimeInsert}
            Dim FieldsValue_() As Object = {CompanyRowID, RowName_, RowDesc_, UniqueIdentifierValue_, CurrentUserRowID, CurrentStringPersianDate, CurrentMyFormatTime}
            ' Replaces the SqlCommand created above, so the Finally block disposes the builder's
            ' command, or the original one if the builder throws.
            Command = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Fields_, FieldsValue_)

            With Command
                .Connection = Connection_
                .Transaction = Transaction_
                ' Timeout in seconds.
                .CommandTimeout = 300
            End With

            Command.ExecuteNonQuery()

            ReturnValue = True

        Catch Ex As System.Data.SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch Ex As System.Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            Command.Dispose()
        End Try
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Changes the name, the active flag and the description, and stamps the update user, date,
    ''' time, server time and version. The affected row count is not checked, so an ID that matches
    ''' no row still returns True.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long, ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal IsActive_ As Boolean) As Boolean
        Dim ReturnValue As Boolean = False
        Dim Command As New System.Data.SqlClient.SqlCommand
        Try
            Dim CurrentUserRowID As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim CurrentStringPersianDate As String = FarsiDate.strFarsiDate
            Dim CurrentMyFormatTime As String = Common.MyFormatTime()

            ' Each value is the marker prefix followed by an SQL expression, the server's current
            ' time and the stored version plus one, so a row at version 3 moves to 4.
            Dim ServerDateTime As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_Val As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            Dim Fields_() As Object = {RowName, IsActive, RowDesc, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
            Dim FieldsValue_() As Object = {RowName_, IsActive_, RowDesc_, CurrentUserRowID, CurrentStringPersianDate, CurrentMyFormatTime, ServerDateTime, RowUpdateVersion_Val}

            ' The filter text refers to @RowID, which receives its value only when the parameter
            ' is added below.
            Command = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Fields_, FieldsValue_, "(" & RowID & " = @" & RowID & ")")

            With Command
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With

            Command.ExecuteNonQuery()

            ReturnValue = True

        Catch Ex As System.Data.SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch Ex As System.Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            Command.Dispose()
        End Try
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Deletes by RowID alone, without the company filter the reads use. A missing ID still returns
    ''' True because the row count is not checked.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Dim ReturnValue As Boolean = False
        Dim Command As New System.Data.SqlClient.SqlCommand
        Try
            Dim Fields_() As Object = {RowID}
            Dim FieldsValue_() As Object = {RowID_}

            Command = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, Fields_, FieldsValue_)

            With Command
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With

            Command.ExecuteNonQuery()

            ReturnValue = True
        Catch Ex As System.Data.SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch Ex As System.Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            Command.Dispose()
        End Try
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Reads on a fresh connection, outside any transaction set on this object. A missing ID gives
    ''' a table with no rows. Errors are recorded and then rethrown.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As System.Data.DataTable
        Dim Command As New System.Data.SqlClient.SqlCommand
        Dim Connection As New System.Data.SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Adapter As New System.Data.SqlClient.SqlDataAdapter
        Dim Table_ As New System.Data.DataSet
        Try
            Connection.Open()

            Command = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)
            With Command
                .Connection = Connection
                ' Reads allow 2000 seconds, against 300 for the writes.
                .CommandTimeout = 2000

                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With

            Adapter.SelectCommand = Command
            Adapter.Fill(Table_)

        Catch Ex As System.Data.SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
            Throw
        Catch Ex As System.Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
            Throw
        Finally
            Command.Dispose()
            Adapter.Dispose()
            ' Checks the state because Open may have failed before the connection was ever opened.
            If Connection.State = ConnectionState.Open Then Connection.Close()
        End Try
        ' Reached only when Fill succeeded, since both Catch blocks rethrow.
        Return Table_.Tables.Item(0)
    End Function


    ''' <summary>
    ''' The inner query adds the inserting and updating users' names and filters by company and
    ''' active flag. It is wrapped as derived table Q so Where_ can filter on InsertedBy_N and
    ''' UpdatedBy_N as well as the table's own columns. Where_ is appended as raw text after WHERE
    ''' (1=1), so it must start with AND or OR, e.g. "AND RowName LIKE N'%a%'"; an empty string adds
    ''' no filter.
    ''' </summary>
    Public Function Select_All(ByVal IsActive_ As Enums.IsActive, ByVal Where_ As String) As System.Data.DataTable
        Dim Command As New System.Data.SqlClient.SqlCommand
        Dim Connection As New System.Data.SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Adapter As New System.Data.SqlClient.SqlDataAdapter
        Dim Table_ As New System.Data.DataSet
        Try
            Dim IsActiveCondStr As String = ""
            ' There is no Case Else, so a value outside these three leaves the condition empty and
            ' behaves like All. Active, for example, appends "and (A.IsActive=1)".
            Select Case IsActive_
                Case Enums.IsActive.All : IsActiveCondStr = ""
                Case Enums.IsActive.Active : IsActiveCondStr = "and (A.IsActive=1)"
                Case Enums.IsActive.DeActive : IsActiveCondStr = "and (A.IsActive=0)"
            End Select

            Dim Query_Fields As String = ""
            Query_Fields &= "SELECT A.*" & vbCrLf
            Query_Fields &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            Query_Fields &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
            Query_Fields &= "FROM SL_InvoiceDecreaseType A " & vbCrLf
            ' LEFT JOINs keep rows whose InsertedBy or UpdatedBy has no matching user; those name
            ' columns come back null.
            Query_Fields &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            Query_Fields &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            Query_Fields &= "WHERE (A.GN_Company_ID = @" & GN_Company_ID & ")" & vbCrLf

            Query_Fields &= IsActiveCondStr & vbCrLf


            Dim Query As String = ""

            ' Lets the read see uncommitted rows instead of waiting on other sessions' locks.
            Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Query &= "SELECT * FROM " & vbCrLf
            Query &= "(" & Query_Fields & ")Q" & vbCrLf
            Query &= "WHERE (1=1) " & vbCrLf
            Query &= Where_ & vbCrLf
            Query &= vbCrLf

            Connection.Open()

            With Command
                .Connection = Connection
                .CommandTimeout = 2000
                .CommandType = System.Data.CommandType.Text
                .CommandText = Query
                .Parameters.AddWithValue("@" & GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
            End With

            Adapter.SelectCommand = Command
            Adapter.Fill(Table_)

        Catch Ex As System.Data.SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
            Throw
        Catch Ex As System.Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
            Throw
        Finally
            Command.Dispose()
            Adapter.Dispose()
            If Connection.State = ConnectionState.Open Then Connection.Close()
        End Try
        Return Table_.Tables.Item(0)
    End Function


    ''' <summary>
    ''' Counts other rows in the current company whose name equals RowName_ or its GetFarsi or
    ''' GetArabic form, so spelling variants count as duplicates. Excluding RowID_ lets an edited
    ''' row keep its own name; for a new row, an ID that matches no row excludes nothing. Any error
    ''' also returns False, so a failure reads as "not unique".
    ''' </summary>
    Public Function IsUnique_RowName(ByVal RowName_ As String, ByVal RowID_ As Long) As Boolean
        Dim ReturnValue As Boolean = False
        Dim Connection As New System.Data.SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Command As New System.Data.SqlClient.SqlCommand
        Try

            Dim Query As String = ""

            Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Query &= "SELECT COUNT(*) " & vbCrLf
            Query &= "FROM SL_InvoiceDecreaseType A" & vbCrLf
            Query &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' Concatenating empty strings around the parameter leaves its value unchanged.
            Query &= "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
            Query &= "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
            Query &= "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf
            Query &= "AND (A.RowID <> @RowID)" & vbCrLf
            Query &= vbCrLf

            Connection.Open()

            With Command
                .Connection = Connection
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Query

                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", WelmeviaLibrary.WelmeviaValidation.Validating.GetArabic(RowName_))
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Dim MyCount As Long = 0
            ' GetNumericValue is given the scalar result and 0 as a fallback; a count of 2, for
            ' example, makes the method return False.
            MyCount = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Command.ExecuteScalar, 0)
            If MyCount = 0 Then
                ReturnValue = True
            Else
                ReturnValue = False
            End If
        Catch Ex As System.Data.SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "IsUnique_RowName"
            End With
        Catch Ex As System.Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "IsUnique_RowName"
            End With
        Finally
            Command = Nothing
            ' Only the connection is closed here; the command is just released to Nothing.
            If Connection.State = ConnectionState.Open Then Connection.Close()
        End Try
        Return ReturnValue
    End Function

End Class
End Namespace
