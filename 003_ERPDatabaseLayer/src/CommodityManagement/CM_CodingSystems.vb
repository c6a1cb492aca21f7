' Reads and writes rows of the CM_CodingSystems table, each row tied to a company through
' GN_Company_ID. The writes (Insert_, Update_, Update_IsDefault, Delete_) run on the Connection
' and Transaction handed in by the caller, so several writes can share one transaction that the
' caller commits or rolls back. The reads open and close their own connection from
' PublicVariables.CnString. Each data method catches any exception in its Try, records message,
' number and routine name in PublicVariables.Err_, and returns False or an empty DataTable, so
' callers must check the result and then read Err_. Update_IsDefault leaves exactly one default
' row in a company. IsUnique_RowName reports whether a name is already taken there, and neither
' Insert_ nor Update_ runs that check itself.
Imports System.Data.SqlClient
Imports ERP_Common
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL
Namespace CommodityManagement
Public Class CM_CodingSystems
    ''' <summary>
    ''' Prefix written into Err_.ErrRutine ahead of the method name, so a recorded error names the
    ''' failing routine, e.g. "ERP_DatabaseLayer.CommodityManagement.CM_CodingSystems.Insert_".
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.CommodityManagement.CM_CodingSystems."
    '------------------------------------------------------
    Public Const TableName_ As String = "CM_CodingSystems"
    '------------------------------------------------------
    ' "CM_CodingSystems" Table Columns
    Public Const RowID As String = "RowID"
    ''' <summary>
    ''' Scopes each row to one company. Insert_ fills it from the session's current company,
    ''' Select_All and IsUnique_RowName filter on that same company, and Update_IsDefault uses the
    ''' target row's own value.
    ''' </summary>
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const RowName As String = "RowName"
    ''' <summary>
    ''' Only Update_IsDefault writes this column: it clears it for a whole company and then sets it
    ''' on one row. Insert_ and Update_ never include it.
    ''' </summary>
    Public Const IsDefault As String = "IsDefault"
    ''' <summary>
    ''' Written by Update_. Select_All filters on it through its IsActive_ argument.
    ''' </summary>
    Public Const IsActive As String = "IsActive"
    Public Const RowDesc As String = "RowDesc"
    '--------------------------------------------------
    Public Const InsertedBy As String = "InsertedBy"
    Public Const UpdatedBy As String = "UpdatedBy"
    Public Const FDateInsert As String = "FDateInsert"
    Public Const FDateUpdate As String = "FDateUpdate"
    Public Const FTimeInsert As String = "FTimeInsert"
    Public Const FTimeUpdate As String = "FTimeUpdate"
    ''' <summary>
    ''' Only UpdateServerDateTime is written in this class, by Update_ as the server's GETDATE().
    ''' InsertServerDateTime is not in Insert_'s field list.
    ''' </summary>
    Public Const InsertServerDateTime As String = "InsertServerDateTime"
    Public Const UpdateServerDateTime As String = "UpdateServerDateTime"
    ''' <summary>
    ''' Update_ sends the expression (RowUpdateVersion + 1), so each successful update raises the
    ''' stored number by one without the client reading it first.
    ''' </summary>
    Public Const RowUpdateVersion As String = "RowUpdateVersion"
    ''' <summary>
    ''' Supplied by the caller of Insert_. No method here changes it afterwards.
    ''' </summary>
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"
    '--------------------------------------------------
    Private Transaction_ As SqlTransaction
    ''' <summary>
    ''' Used only by the four write methods. The parameterless constructor leaves both Nothing, so
    ''' they must be set through the properties before any write. Otherwise ExecuteNonQuery throws,
    ''' and the failure ends up in Err_ with a False result.
    ''' </summary>
    Private Connection_ As SqlConnection
    '------------------------------------------------------
    Public Property Transaction As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(value As SqlTransaction)
            Transaction_ = value
        End Set
    End Property
    '------------------------------------------------------
    Public Property Connection As SqlConnection
        Get
            Return Connection_
        End Get
        Set(value As SqlConnection)
            Connection_ = value
        End Set
    End Property
    '------------------------------------------------------
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        '-------------------------------------------------
        Transaction_ = _Transaction
        ' The instance never opens, closes or disposes these. The caller owns their lifetime,
        ' including the commit or rollback.
        Connection_ = _Connection
        '--------------------------------------------------
    End Sub
    '------------------------------------------------------
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Adds one row for the current company with the given name, description and identifier,
    ''' stamped with the current user, date and time. Columns outside the field list are left for
    ''' the table to supply. Returns True once ExecuteNonQuery finishes without error, whatever the
    ''' affected-row count. The new RowID is not returned, so a caller that needs it must query for
    ''' it.
    ''' </summary>
    Public Function Insert_(ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
        '-------------------------------------------------
        Dim Result_ As Boolean = False
        Dim cmd_command As New SqlCommand
        Try
            '-------------------------------------------------
            Dim CurrentCompanyID As Integer = PublicVariables.CurrentCompanyInfo_.RowID
            Dim CurrentUserID As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim CurrentDateFa As String = FarsiDate.strFarsiDate
            Dim CurrentTimeFa As String = Common.MyFormatTime()
            '--------------------------------------------------------
            Dim UpdateFieldsName_() As Object = {GN_Company_ID, RowName,
                                                 RowDesc, UniqueIdentifierValue,
                                                 InsertedBy, FDateInsert, FTimeInsert}

            ' Names and values pair by position: the fourth name, UniqueIdentifierValue, takes the
            ' fourth value, UniqueIdentifierValue_. Both arrays must change together and keep
            ' equal length.
            Dim UpdateFieldsValue_() As Object = {CurrentCompanyID, RowName_,
                                                 RowDesc_, UniqueIdentifierValue_,
                                                CurrentUserID, CurrentDateFa, CurrentTimeFa}
            '--------------------------------------------------------
            cmd_command = SQL_Builder.Build_Insert_Command(TableName_, UpdateFieldsName_, UpdateFieldsValue_)
            '-------------------------------------------------
            With cmd_command
                ' Attaching Connection_ and Transaction_ after building puts the insert inside the
                ' caller's transaction. A Transaction_ that belongs to a different connection
                ' makes ExecuteNonQuery fail.
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                '-------------------------------------------------
            End With
            '-------------------------------------------------
            cmd_command.ExecuteNonQuery()
            '-------------------------------------------------
            Result_ = True
        Catch Sqlex As SqlException
            ' A SQL error stores ErrNumber as two parts joined by "/": the VB error number and
            ' SqlException.ErrorCode. Result_ stays False.
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Sqlex.Message
                .ErrNumber = Err.Number & "/" & Sqlex.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
                '-------------------------------------------------
            End With
        Catch ex As Exception
            ' Any other failure, such as a Nothing Connection_ or missing session data, is stored
            ' with the VB error description and number.
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Insert_"
                '-------------------------------------------------
            End With
        Finally
            ' Runs on success and failure alike. The connection itself stays open for the caller.
            cmd_command.Dispose()
        End Try
        '-------------------------------------------------
        Return Result_
    End Function
    ''' <summary>
    ''' Overwrites the name, description and active flag of the row with RowID_, plus the update
    ''' audit columns. Company, IsDefault and the insert columns stay as they are. A RowID_ that
    ''' matches no row changes nothing and still returns True, since the affected-row count is not
    ''' read.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long, ByVal RowName_ As String,
                            ByVal RowDesc_ As String, ByVal IsActive_ As Boolean) As Boolean
        '-------------------------------------------------
        Dim Result_ As Boolean = False
        Dim cmd_command As New SqlCommand
        Try
            '-------------------------------------------------
            Dim CurrentUserID As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim CurrentDateFa As String = FarsiDate.strFarsiDate
            Dim CurrentTimeFa As String = Common.MyFormatTime()

            ' Unlike the other entries, these two hold SQL text behind a marker prefix: server
            ' time, and the stored version plus one. They are not values computed on the client.
            Dim FieldValue_Server_DateTime As String = "<<Sql_Keyword>> GETDATE() "
            Dim FieldValue_RowUpdateVersion As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
            '--------------------------------------------------------
            Dim UpdateFieldsName_() As Object = {RowName, IsActive, RowDesc, UpdatedBy, FDateUpdate,
                                                   FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}

            ' Pairs by position with the names above: RowName_ to RowName, IsActive_ to IsActive,
            ' RowDesc_ to RowDesc, CurrentUserID to UpdatedBy, and so on, so reordering one array
            ' means reordering the other.
            Dim UpdateFieldsValue_() As Object = {RowName_, IsActive_, RowDesc_, CurrentUserID, CurrentDateFa,
                                                  CurrentTimeFa, FieldValue_Server_DateTime, FieldValue_RowUpdateVersion}
            '--------------------------------------------------------
            cmd_command = SQL_Builder.Build_Update_Command(TableName_, UpdateFieldsName_, UpdateFieldsValue_, "(RowID = @RowID)")
            '-------------------------------------------------
            With cmd_command
                ' The WHERE text handed to the builder refers to @RowID, so that parameter is
                ' added to the returned command below, before it runs.
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                '-------------------------------------------------
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            '-------------------------------------------------
            cmd_command.ExecuteNonQuery()
            '-------------------------------------------------
            Result_ = True
        Catch Sqlex As SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Sqlex.Message
                .ErrNumber = Err.Number & "/" & Sqlex.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
                '-------------------------------------------------
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
                '-------------------------------------------------
            End With
        Finally
            cmd_command.Dispose()
        End Try
        '-------------------------------------------------
        Return Result_
        '-------------------------------------------------
    End Function
    ''' <summary>
    ''' Makes RowID_ the single default of its own company in one batch of two statements. First
    ''' every row of that company gets IsDefault = 0, then the target row gets 1. The company is
    ''' read from the target row, not from CurrentCompanyInfo_. If RowID_ does not exist, the
    ''' subquery yields NULL, the first WHERE matches nothing, neither statement changes a row, and
    ''' True is still returned.
    ''' </summary>
    Public Function Update_IsDefault(ByVal RowID_ As Long) As Boolean
        '-------------------------------------------------
        Dim Result_ As Boolean = False
        Dim cmd_command As New SqlCommand
        Try
            '-------------------------------------------------
            Dim SQL As String = ""
            '-------------------------------------------------
            SQL = ""
            ' Order matters: running the second statement first would let the company-wide reset
            ' wipe the 1 it had just set.
            SQL &= "UPDATE CM_CodingSystems" & vbNewLine
            SQL &= "SET IsDefault = 0" & vbNewLine
            ' Example: rows 5 and 9 belong to company 2, and row 9 is the default. Calling with 5
            ' sets both rows to 0 here, then sets row 5 to 1 below, leaving row 5 as the only
            ' default.
            SQL &= "WHERE (GN_Company_ID = (SELECT GN_Company_ID FROM CM_CodingSystems WHERE RowID = @RowID))" & vbNewLine
            SQL &= "" & vbNewLine
            SQL &= "UPDATE CM_CodingSystems" & vbNewLine
            SQL &= "SET IsDefault = 1" & vbNewLine
            SQL &= "WHERE (RowID = @RowID)" & vbNewLine
            SQL &= "" & vbNewLine
            '-------------------------------------------------
            With cmd_command
                .Connection = Connection_
                ' When Transaction_ is set, both statements run inside it, so a rollback by the
                ' caller also restores the earlier default.
                .Transaction = Transaction_
                .CommandType = CommandType.Text
                .CommandText = SQL
                .CommandTimeout = 300
                '-------------------------------------------------
                .Parameters.AddWithValue("@RowID", RowID_)
                '-------------------------------------------------
            End With
            '-------------------------------------------------
            cmd_command.ExecuteNonQuery()
            '-------------------------------------------------
            Result_ = True
        Catch Sqlex As SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Sqlex.Message
                .ErrNumber = Err.Number & "/" & Sqlex.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_IsDefault"
                '-------------------------------------------------
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_IsDefault"
                '-------------------------------------------------
            End With
        Finally
            cmd_command.Dispose()
        End Try
        '-------------------------------------------------
        Return Result_
        '-------------------------------------------------
    End Function
    ''' <summary>
    ''' Removes the row whose RowID equals RowID_. The WHERE clause and its parameter come from
    ''' Build_Delete_Command, built from the position-paired WhereFields_ and WhereValues_. Returns
    ''' True whenever the statement runs, including when no row matched. A SQL error leaves False,
    ''' with the message in Err_.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        '-------------------------------------------------
        Dim Result_ As Boolean = False
        Dim cmd_command As New SqlCommand
        Try
            '--------------------------------------------------------
            Dim WhereFields_() As Object = {RowID}
            '-------------------------------------------------
            Dim WhereValues_() As Object = {RowID_}
            '--------------------------------------------------------
            cmd_command = SQL_Builder.Build_Delete_Command(TableName_, WhereFields_, WhereValues_)
            '-------------------------------------------------
            With cmd_command
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                '-------------------------------------------------
            End With
            '-------------------------------------------------
            cmd_command.ExecuteNonQuery()
            '-------------------------------------------------
            Result_ = True
        Catch Sqlex As SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Sqlex.Message
                .ErrNumber = Err.Number & "/" & Sqlex.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
                '-------------------------------------------------
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"
                '-------------------------------------------------
            End With
        Finally
            cmd_command.Dispose()
            '-------------------------------------------------
        End Try
        '-------------------------------------------------
        Return Result_
        '-------------------------------------------------
    End Function
    '------------------------------------------------------
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        '-------------------------------------------------
        Dim dt_Table As New DataSet
        Dim da_Adapter As New SqlClient.SqlDataAdapter
        ' Reads the whole row for RowID_ on a fresh connection from CnString instead of
        ' Connection_, so the query runs outside any transaction this instance holds.
        Dim cn_Connection As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim cmd_SelectCommand As New SqlClient.SqlCommand
        '-------------------------------------------------
        Try
            cn_Connection.Open()
            '-------------------------------------------------
            cmd_SelectCommand = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            '-------------------------------------------------
            With cmd_SelectCommand
                .Connection = cn_Connection
                .CommandTimeout = 2000
                '-------------------------------------------------
                .Parameters.AddWithValue("@RowID", RowID_)
                '-------------------------------------------------
            End With
            '-------------------------------------------------
            da_Adapter.SelectCommand = cmd_SelectCommand
            ' Fill adds a table only when the query runs. A RowID_ with no match still yields a
            ' table with columns and no rows.
            da_Adapter.Fill(dt_Table)
            '-------------------------------------------------
        Catch Sqlex As SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Sqlex.Message
                .ErrNumber = Err.Number & "/" & Sqlex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
                '-------------------------------------------------
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
                '-------------------------------------------------
            End With
        Finally
            cmd_SelectCommand.Dispose()
            da_Adapter.Dispose()
            ' Closes the connection on every path, so the returned DataTable is detached and needs
            ' no open connection.
            If cn_Connection.State = ConnectionState.Open Then cn_Connection.Close()
            '-------------------------------------------------
        End Try
        '-------------------------------------------------
        If dt_Table.Tables.Count = 0 Then Return New DataTable
        ' When the query failed, the DataSet has no table and a new DataTable without columns is
        ' returned. Only Err_ tells that case apart from a real read.
        Return dt_Table.Tables(0)
        '-------------------------------------------------
    End Function
    ''' <summary>
    ''' Lists the current company's coding systems together with the names of the inserting and
    ''' updating users. The list is filtered first by IsActive_ and then by the caller's Where_
    ''' text.
    ''' </summary>
    Public Function Select_All(ByVal IsActive_ As Enums.IsActive, ByVal Where_ As String) As DataTable
        '-------------------------------------------------
        Dim dt_Table As New DataSet
        Dim da_Adapter As New SqlClient.SqlDataAdapter
        Dim cn_Connection As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim cmd_SelectCommand As New SqlClient.SqlCommand
        '-------------------------------------------------
        Try
            Dim Condition1 As String = ""
            '------------------------------------------------------
            Select Case IsActive_
                Case Enums.IsActive.All
                    Condition1 = ""
                Case Enums.IsActive.IsActive
                    ' Begins with "and" because it is appended straight after the company WHERE
                    ' line.
                    Condition1 = "and (A.IsActive=1)"
                Case Enums.IsActive.IsNotActive
                    Condition1 = "and (A.IsActive=0)"
            End Select
            '-------------------------------------------------
            Dim SQL_Command_ As String = ""
            '-------------------------------------------------
            SQL_Command_ = ""
            SQL_Command_ &= "SELECT A.*" & vbNewLine
            SQL_Command_ &= ",U1.RowName AS InsertedBy_N" & vbNewLine
            SQL_Command_ &= ",U2.RowName AS UpdatedBy_N" & vbNewLine
            SQL_Command_ &= "FROM CM_CodingSystems A " & vbNewLine
            ' The LEFT JOINs keep rows whose InsertedBy or UpdatedBy has no match in SC_UserInfo.
            ' For those rows, InsertedBy_N or UpdatedBy_N is NULL.
            SQL_Command_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbNewLine
            SQL_Command_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbNewLine
            SQL_Command_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            SQL_Command_ &= Condition1 & vbNewLine
            '----------------------------------------------------------------
            Dim SQL_Command As String = ""
            '----------------------------------------------------------------
            SQL_Command = " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            SQL_Command &= "SELECT * FROM " & vbNewLine
            ' Wrapping the query as subquery Q lets Where_ use the joined name columns
            ' InsertedBy_N and UpdatedBy_N as well as the table's own columns.
            SQL_Command &= "(" & SQL_Command_ & ")Q" & vbNewLine
            SQL_Command &= "WHERE (1=1) " & vbNewLine
            ' Where_ is appended as raw SQL after WHERE (1=1), so it must be empty or start with
            ' AND/OR, e.g. "AND (RowName LIKE N'A%')". The (1=1) keeps the statement valid when
            ' Where_ is empty.
            SQL_Command &= Where_ & vbNewLine
            SQL_Command &= vbNewLine
            '-------------------------------------------------
            cn_Connection.Open()
            '-------------------------------------------------
            With cmd_SelectCommand
                .Connection = cn_Connection
                .CommandTimeout = 2000
                '-------------------------------------------------
                .CommandType = CommandType.Text
                .CommandText = SQL_Command
                '-------------------------------------------------
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                '-------------------------------------------------
            End With
            '-------------------------------------------------
            da_Adapter.SelectCommand = cmd_SelectCommand
            da_Adapter.Fill(dt_Table)
            '-------------------------------------------------
        Catch Sqlex As SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Sqlex.Message
                .ErrNumber = Err.Number & "/" & Sqlex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
                '-------------------------------------------------
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
                '-------------------------------------------------
            End With
        Finally
            cmd_SelectCommand.Dispose()
            da_Adapter.Dispose()
            If cn_Connection.State = ConnectionState.Open Then cn_Connection.Close()
            '-------------------------------------------------
        End Try
        '-------------------------------------------------
        If dt_Table.Tables.Count = 0 Then Return New DataTable
        Return dt_Table.Tables(0)
        '-------------------------------------------------
    End Function
    ''' <summary>
    ''' Returns True when no other row of the current company carries RowName_, either as given or
    ''' in the forms returned by GetFarsi and GetArabic. The row with RowID_ is excluded, so a
    ''' record being edited does not clash with its own name. For a new record, a RowID_ matching no
    ''' row compares against every row. Result starts False, so any failure reports the name as
    ''' taken.
    ''' </summary>
    Public Function IsUnique_RowName(ByVal RowName_ As String, ByVal RowID_ As Long) As Boolean
        '---------------------------------------------------------------------------
        Dim Result As Boolean = False
        Dim cmd_SelectCommand As New SqlClient.SqlCommand
        Dim cn_Connection As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        '---------------------------------------------------------------------------
        Try
            Dim SQL_Command As String = ""
            '---------------------------------------------------------------------------
            SQL_Command = ""
            ' Because of READ UNCOMMITTED, a name inserted by another transaction that has not yet
            ' committed already counts as taken.
            SQL_Command &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            SQL_Command &= "SELECT COUNT(*) " & vbNewLine
            SQL_Command &= "FROM CM_CodingSystems A" & vbNewLine
            SQL_Command &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            SQL_Command &= "AND ((A.RowName = @RowName)" & vbNewLine
            SQL_Command &= "OR (A.RowName = @RowName_Farsi)" & vbNewLine
            SQL_Command &= "OR (A.RowName = @RowName_Arabic))" & vbNewLine
            SQL_Command &= "AND (A.RowID <> @RowID)" & vbNewLine
            SQL_Command &= "" & vbNewLine
            '---------------------------------------------------------------------------
            cn_Connection.Open()
            '---------------------------------------------------------------------------
            With cmd_SelectCommand
                .Connection = cn_Connection
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQL_Command
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowName", RowName_)
                ' Example: if GetFarsi turns the input into a different string, a stored row
                ' holding that converted string also counts as a duplicate. The same holds for
                ' GetArabic.
                .Parameters.AddWithValue("@RowName_Farsi", WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", WelmeviaLibrary.WelmeviaValidation.Validating.GetArabic(RowName_))
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            '-------------------------------------------------
            Dim NotUniqueCount_ As Long = 0
            ' The COUNT(*) from ExecuteScalar goes through GetNumericValue with 0 as fallback,
            ' then becomes Int64. A count of 1 or more makes Result False.
            NotUniqueCount_ = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(cmd_SelectCommand.ExecuteScalar, 0D))
            If NotUniqueCount_ = 0 Then Result = True Else Result = False
        Catch Sqlex As SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Sqlex.Message
                .ErrNumber = Err.Number & "/" & Sqlex.ErrorCode
                .ErrRutine = ClassFullName_ & "IsUnique_RowName"
                '-------------------------------------------------
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "IsUnique_RowName"
                '-------------------------------------------------
            End With
        Finally
            cmd_SelectCommand = Nothing
            ' Closes the connection on every path, including when the query failed after Open.
            If cn_Connection.State = ConnectionState.Open Then cn_Connection.Close()
            '-------------------------------------------------
        End Try
        '-------------------------------------------------
        Return Result
        '-------------------------------------------------
    End Function
End Class
End Namespace
