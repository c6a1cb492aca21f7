' Data-access helper for the PR_AccDocPatternType_InvoiceH table: it inserts, updates and deletes
' rows and reads them back for the current company. Insert_, Update_ and Delete_ run on the
' Connection_ and Transaction_ the caller supplies, so several writes can share one transaction.
' They record any error on Err_ and return False instead of throwing. Select_By_RowID, Select_All
' and IsUnique_RowName each open and close their own connection from PublicVariables.CnString. The
' two Select methods record the error on Err_ and then rethrow it.
Imports System.Data
Imports System.Data.SqlClient
Imports ERP_Common
Imports WelmeviaLibrary

Namespace Purchase
Public Class PR_AccDocPatternType_InvoiceH
    ''' <summary>
    ''' Prefix for ErrRutine, so a recorded error names both this class and the failing method.
    ''' </summary>
    Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.PR_AccDocPatternType_InvoiceH."
    ''' <summary>
    ''' These constants hold the table and column names, and the command builders take them as field
    ''' lists.
    ''' </summary>
    Public Const TableName_ As String = "PR_AccDocPatternType_InvoiceH"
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
    ''' <summary>
    ''' These are shared by Insert_, Update_ and Delete_ only. The parameterless constructor leaves
    ''' both as Nothing, so the caller must set an open connection, and any transaction, before
    ''' calling those methods.
    ''' </summary>
    Private Transaction_ As SqlTransaction
    Private Connection_ As SqlConnection
#Region "Public Property"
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
#End Region
#Region "Constructors"
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    Public Sub New()
    End Sub
#End Region
#Region "Insert"
    ''' <summary>
    ''' Adds one row for the current company, stamping it with the current user and the current
    ''' Farsi date and time. Returns True only when ExecuteNonQuery completes without an exception.
    ''' </summary>
    Public Function Insert_(ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
        Dim Result As Boolean = False
        Dim SqlCmd As New SqlClient.SqlCommand
        Try
            'Local variable(s)
            Dim GN_Company_ID_ As Integer = CurrentCompanyInfo_.RowID
            Dim UpdatedBy_ As Integer = CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()

            'Insert 
            Dim Fields() As Object = {GN_Company_ID, _
            RowName, _
            RowDesc, _
            UniqueIdentifierValue, _
            InsertedBy, _
            FDateInsert, _
            FTimeInsert}

            Dim Values() As Object = {GN_Company_ID_, _
            RowName_, _
            RowDesc_, _
            UniqueIdentifierValue_, _
            UpdatedBy_, _
            FDateUpdate_, _
            FTimeUpdate_}

            'Build And Execute
            SqlCmd = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Fields, Values)
            With SqlCmd
                .Connection = Connection_
                .Transaction = Transaction_
                ' Timeout in seconds. It is shorter here than the 2000 used by the read methods.
                .CommandTimeout = 300
            End With

            SqlCmd.ExecuteNonQuery()
            Result = True

        Catch SqlExcp As SqlException
            Err_.ErrDesc = SqlExcp.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExcp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Catch Excp As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Finally
            SqlCmd.Dispose()
        End Try
        Return Result
    End Function
#End Region
#Region "Update"
    ''' <summary>
    ''' Rewrites the editable columns of the row whose RowID equals RowID_. It returns True even
    ''' when no row matches, because the affected-row count from ExecuteNonQuery is ignored.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long, ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal IsActive_ As Boolean) As Boolean
        Dim Result As Boolean = False
        Dim SqlCmd As New SqlCommand
        Try
            'Local variables
            Dim UpdatedBy_ As Integer = CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
            ' Unlike the other values, these two strings start with the <<Sql_Keyword>> marker
            ' followed by SQL text, GETDATE() and RowUpdateVersion + 1, rather than holding
            ' literal data.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            'Update
            Dim Fields() As Object = {RowName, IsActive, RowDesc, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
            Dim Values() As Object = {RowName_, IsActive_, RowDesc_, UpdatedBy_, FDateUpdate_, FTimeUpdate_, UpdateServerDateTime_, RowUpdateVersion_}

            'Build And Execute
            SqlCmd = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Fields, Values, "(RowID = @RowID)")
            With SqlCmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            SqlCmd.ExecuteNonQuery()
            Result = True
        Catch SqlExcp As SqlException
            Err_.ErrDesc = SqlExcp.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExcp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_"
        Catch Excp As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_"
        Finally
            SqlCmd.Dispose()
        End Try
        Return Result
    End Function
#End Region
#Region "Delete"
    ''' <summary>
    ''' Removes the row whose RowID equals RowID_. The builder receives one field and one value,
    ''' RowID and RowID_, as parallel arrays. Errors leave the method returning False, as in
    ''' Insert_.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Dim Result As Boolean = False
        Dim SqlCmd As New SqlCommand
        Try
            'Delete
            Dim wFields() As Object = {RowID}
            Dim wValues() As Object = {RowID_}

            'Build And Execute
            SqlCmd = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, wFields, wValues)
            With SqlCmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With

            SqlCmd.ExecuteNonQuery()
            Result = True
        Catch SqlExcp As SqlException
            Err_.ErrDesc = SqlExcp.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExcp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_"
        Catch Excp As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_"
        Finally
            SqlCmd.Dispose()
        End Try
        Return Result
    End Function
#End Region
#Region "Select"
    ''' <summary>
    ''' Returns every column of the row with the given RowID. The result is an empty table if there
    ''' is no such row.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim DS As New DataSet
        Dim DA As New SqlDataAdapter
        ' Uses a fresh connection rather than Connection_, so this read does not run inside
        ' Transaction_.
        Dim Connection As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand
        Try
            Connection.Open()
            Cmd = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")

            'Execute 
            With Cmd
                .Connection = Connection
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            DA.SelectCommand = Cmd
            DA.Fill(DS)
        Catch SqlExcp As SqlException
            Err_.ErrDesc = SqlExcp.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExcp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            ' Unlike the write methods, the read methods rethrow after recording the error, so
            ' callers get the exception rather than a missing table.
            Throw
        Catch Excp As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            Throw
        Finally
            Cmd.Dispose()
            DA.Dispose()
            If Connection.State = ConnectionState.Open Then Connection.Close()
        End Try
        Return DS.Tables(0)
    End Function

    ''' <summary>
    ''' Lists the current company's rows, adding the names of the inserting and updating users.
    ''' IsActive_ filters on the active flag, and Where_ is raw SQL appended to the outer query.
    ''' </summary>
    Public Function Select_All(ByVal IsActive_ As Enums.IsActive, ByVal Where_ As String) As DataTable
        Dim DS As New DataSet
        Dim DA As New SqlDataAdapter
        Dim Connection As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand
        Try
            Dim CommandWhere As String = ""
            ' HasNotValue, and any value not listed here, adds no filter. Each fragment begins
            ' with "and" because it follows the company condition.
            Select Case IsActive_
                Case Enums.IsActive.HasNotValue
                    CommandWhere += ""
                Case Enums.IsActive.ActiveOnly
                    CommandWhere += "and (A.IsActive=1)"
                Case Enums.IsActive.NonActiveOnly
                    CommandWhere += "and (A.IsActive=0)"
            End Select

            Dim Commandselect As String = ""
            Commandselect += "SELECT A.*" & vbCrLf
            ' LEFT JOINs keep rows whose InsertedBy or UpdatedBy has no match in SC_UserInfo. In
            ' that case InsertedBy_N or UpdatedBy_N is NULL.
            Commandselect += ",U1.RowName AS InsertedBy_N" & vbCrLf
            Commandselect += ",U2.RowName AS UpdatedBy_N" & vbCrLf
            Commandselect += "FROM PR_AccDocPatternType_InvoiceH A " & vbCrLf
            Commandselect += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            Commandselect += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            Commandselect += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Commandselect += CommandWhere & vbCrLf

            Dim Command As String = ""
            ' READ UNCOMMITTED lets the query read rows that other transactions have not yet
            ' committed, without waiting on their locks.
            Command += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' The inner query is wrapped as Q, so Where_ can filter on the joined name columns
            ' too. Because it follows WHERE (1=1), it must begin with AND. For example, with
            ' ActiveOnly and Where_ = "AND (Q.RowID > 5)", the query ends in "(A.IsActive=1) ...)Q
            ' WHERE (1=1) AND (Q.RowID > 5)".
            Command += "SELECT * FROM " & vbCrLf
            Command += "(" & Commandselect & ")Q" & vbCrLf
            Command += "WHERE (1=1) " & vbCrLf
            Command += Where_ & vbCrLf
            Command += vbCrLf

            'Execute
            Connection.Open()
            With Cmd
                .Connection = Connection
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Command
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
            End With

            DA.SelectCommand = Cmd
            DA.Fill(DS)
        Catch SqlExcp As SqlException
            Err_.ErrDesc = SqlExcp.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExcp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_All"
            Throw
        Catch Excp As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_All"
            Throw
        Finally
            Cmd.Dispose()
            DA.Dispose()
            If Connection.State = ConnectionState.Open Then Connection.Close()
        End Try
        Return DS.Tables(0)
    End Function

    ''' <summary>
    ''' Returns True when no other row of the current company already has this name. The name is
    ''' checked as typed and in the forms returned by GetFarsi and GetArabic, and the row RowID_ is
    ''' left out so a row being edited does not clash with itself.
    ''' </summary>
    Public Function IsUnique_RowName(ByVal RowName_ As String, ByVal RowID_ As Long) As Boolean
        Dim Result As Boolean = False
        Dim Connection As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand
        Try
            Dim Command As String = ""
            Command += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Command += "SELECT COUNT(*) " & vbCrLf
            Command += "FROM PR_AccDocPatternType_InvoiceH A" & vbCrLf
            Command += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Command += "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
            Command += "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
            Command += "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf
            ' Excluding @RowID lets an update keep its own name. For a new row, pass a RowID_ that
            ' matches no row.
            Command += "AND (A.RowID <> @RowID)" & vbCrLf
            Command += vbCrLf

            'Execute 
            Connection.Open()
            With Cmd
                .Connection = Connection
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Command
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", WelmeviaValidation.Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", WelmeviaValidation.Validating.GetArabic(RowName_))
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Dim Out_ As Long = 0
            ' The count decides the result. For example, a count of 0 returns True, and a count of
            ' 2 (matches under two spellings) returns False.
            Out_ = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, 0))
            If Out_ = 0 Then
                Result = True
            Else
                '-- شماره تکراری هست
                Result = False
            End If
        Catch SqlExcp As SqlException
            Err_.ErrDesc = SqlExcp.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExcp.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "IsUnique_RowName"
        Catch Excp As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "IsUnique_RowName"
        Finally
            Cmd = Nothing
            If Connection.State = ConnectionState.Open Then Connection.Close()
        End Try
        Return Result
    End Function
#End Region
End Class
End Namespace
