' Reads and writes rows of the AC_Project table, a per-company tree in which each row points to
' its parent through AC_Project_ID and a parent value of -1 means a root. Write methods run on the
' caller's Connection and Transaction, while read methods each open their own short-lived
' connection from PublicVariables.CnString. Insert_ inserts the row, finds it again by its
' UniqueIdentifierValue, then calls Update_FullRowCode and then Insert_Path. Update_FullRowCode
' climbs to the root and rewrites FullRowCode, FullRowName and RowLevel for the whole tree.
' Insert_Path writes one AC_ProjectPath record for the new row and one for each of its ancestors.
' SQL errors are shown through Msg.ErrSql and come back to the caller as False or as an empty
' result, not as exceptions.
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common

Namespace Accounting
Public Class AC_Project

#Region "Fields"

    ''' <summary>
    ''' Table and column names. Write methods put them into the name arrays given to the SQL_Builder
    ''' commands, and read methods use them to pick columns from returned DataTables. AC_Project_ID
    ''' holds the parent row's RowID: the queries below join AC_Project to itself on A.AC_Project_ID
    ''' = P.RowID.
    ''' </summary>
    Public Const TableName_ As String = "AC_Project"
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const AC_Project_ID As String = "AC_Project_ID"
    Public Const RowCode As String = "RowCode"
    Public Const RowCodeSort As String = "RowCodeSort"
    Public Const RowName As String = "RowName"
    ''' <summary>
    ''' Hyphen-joined codes running from the root down to the row, for example "01-02-03".
    ''' Update_FullRowCode keeps this value and FullRowName up to date.
    ''' </summary>
    Public Const FullRowCode As String = "FullRowCode"
    Public Const FullRowName As String = "FullRowName"
    ''' <summary>
    ''' Depth in the tree. Roots are level 1, and each level below adds 1.
    ''' </summary>
    Public Const RowLevel As String = "RowLevel"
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
    ''' <summary>
    ''' Unique value written at insert time, so the new row's RowID can be found again after
    ''' ExecuteNonQuery.
    ''' </summary>
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"
#End Region
#Region "Properties"

    ''' <summary>
    ''' Used by every write method and passed on to AC_ProjectPath. If the connection has an open
    ''' transaction, SqlCommand requires this to be set to that transaction as well.
    ''' </summary>
    Private Transaction_ As SqlTransaction
    Public Property Transaction() As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlTransaction)
            Transaction_ = value
        End Set
    End Property

    ''' <summary>
    ''' Connection for write commands only. The select methods ignore it and open their own
    ''' connection, which does not take part in Transaction.
    ''' </summary>
    Private Connection_ As SqlConnection
    Public Property Connection() As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlConnection)
            Connection_ = value
        End Set
    End Property
#End Region

#Region "Construction And Destruction"

    ''' <summary>
    ''' Use this overload for writes. Both values are copied into every command that Insert_,
    ''' Update_, Update_FullRowCode, Delete_ and Insert_Path build.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves Connection and Transaction as Nothing. That is enough for the read methods, but the
    ''' properties must be set before any write, because SqlCommand.ExecuteNonQuery refuses to run
    ''' without a connection.
    ''' </summary>
    Public Sub New()
    End Sub

#End Region
#Region "Methods"

    ''' <summary>
    ''' Returns True only when the insert, the FullRowCode rebuild and the path records all succeed.
    ''' Any False step leaves through Exit Try with Result_ still False. Only SqlException is
    ''' caught, so other exceptions reach the caller. The caller must supply a fresh
    ''' UniqueIdentifierValue_, because the new RowID is looked up by that value.
    ''' </summary>
    Public Function Insert_(ByVal AC_Project_ID_ As Object, ByVal RowCode_ As String, ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
        Dim Result_ As Boolean = False
        Dim Command_ As New SqlCommand
        Try
            ' A parent value of -1 marks a root row and is stored as NULL, which is the form the
            ' root queries test with IS NULL.
            If AC_Project_ID_ = -1 Then
                AC_Project_ID_ = DBNull.Value
            End If
            ' Company and inserting user come from the session-wide PublicVariables, not from the
            ' arguments.
            Dim GN_Company_ID_ As Integer = PublicVariables.CurrentCompanyInfo_.RowID
            Dim RowCodeSort_ As String = ERP_Common.Common.Common.GetRowCodeSort(RowCode_, 10)
            Dim InsertedBy_ As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim FDateInsert_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime
            ' The name and value arrays are matched by position, so each column name must sit at
            ' the same index as its value.
            Dim ColumnNameArray_() As Object = {GN_Company_ID, AC_Project_ID, RowCode, RowCodeSort, RowName, RowDesc, InsertedBy,
                                   FDateInsert, FTimeInsert, UniqueIdentifierValue}
            Dim ColumnValueArray_() As Object = {GN_Company_ID_, AC_Project_ID_, RowCode_, RowCodeSort_, RowName_, RowDesc_, InsertedBy_,
                                   FDateInsert_, FTimeInsert_, UniqueIdentifierValue_}
            Command_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, ColumnNameArray_, ColumnValueArray_)
            With Command_
                .Connection = Connection_
                .Transaction = Transaction_
            End With
            ' Zero affected rows ends the method with False before any follow-up step runs.
            Dim QueryResult_ As Integer = Command_.ExecuteNonQuery
            If QueryResult_ = 0 Then Exit Try
            Dim RowID_ As Long = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier(TableName_, UniqueIdentifierValue_)
            ' Insert_Path reads the RowLevel of the new row and of its ancestors.
            ' Update_FullRowCode is what stores RowLevel, so it must run first.
            If Not Update_FullRowCode(RowID_) Then Exit Try
            If Not Insert_Path(RowID_) Then Exit Try
            Result_ = True
        Catch ex As SqlException
            ' The error is shown to the user and swallowed, and the method returns False.
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(ex))
        Finally
            Command_.Dispose()
        End Try
        Return Result_
    End Function
    ''' <summary>
    ''' Rewrites the editable columns of one row, identified by RowID_, then rebuilds FullRowCode,
    ''' FullRowName and RowLevel across the row's whole tree, because a changed code, name or parent
    ''' changes those values for descendants too. Insert_Path is not called here, so AC_ProjectPath
    ''' records are left as they were.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long, ByVal AC_Project_ID_ As Object, ByVal RowCode_ As String, ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal IsActive_ As Boolean) As Boolean
        Dim Result_ As Boolean = False
        Dim Command_ As New SqlCommand
        Try
            ' As in Insert_, -1 moves the row to root level by storing NULL.
            If AC_Project_ID_ = -1 Then
                AC_Project_ID_ = DBNull.Value
            End If
            Dim RowCodeSort_ As String = ERP_Common.Common.Common.GetRowCodeSort(RowCode_, 10)
            Dim UpdatedBy_ As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime
            ' These two values are the <<Sql_Keyword>> marker followed by SQL expression text, the
            ' server's current time and the stored version plus one, unlike the plain values
            ' passed for the other columns.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
            Dim ColumnNameArray_() As Object = {AC_Project_ID, RowCode, RowCodeSort, RowName, IsActive, RowDesc, UpdatedBy,
                                   FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
            Dim ColumnValueArray_() As Object = {AC_Project_ID_, RowCode_, RowCodeSort_, RowName_, IsActive_, RowDesc_, UpdatedBy_,
                                   FDateUpdate_, FTimeUpdate_, UpdateServerDateTime_, RowUpdateVersion_}
            ' The WHERE text uses the @RowID parameter, which is added to the built command just
            ' below.
            Command_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, ColumnNameArray_, ColumnValueArray_, "(RowID = @RowID)")
            With Command_
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Dim QueryResult_ As Integer = Command_.ExecuteNonQuery
            ' Zero affected rows, for example an unknown RowID_, returns False and skips the
            ' rebuild.
            If QueryResult_ = 0 Then Exit Try
            If Not Update_FullRowCode(RowID_) Then Exit Try
            Result_ = True
        Catch ex As SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(ex))
        Finally
            Command_.Dispose()
        End Try
        Return Result_
    End Function
    ''' <summary>
    ''' Finds the root above RowID_, reads that root's subtree with computed paths, and writes
    ''' FullRowCode, FullRowName and RowLevel back to each row. Example: root "01", child "02",
    ''' grandchild "03" get FullRowCode "01", "01-02", "01-02-03" and RowLevel 1, 2, 3. Returns
    ''' False on the first update that affects no row. An empty subtree still returns True, because
    ''' the loop simply does not run.
    ''' </summary>
    Public Function Update_FullRowCode(ByVal RowID_ As Long) As Boolean
        Dim Result_ As Boolean = False
        Dim Command_ As New SqlCommand
        Dim RowNotExists_ As Boolean = False

        Try

            Dim MostUpperRowID_ As Long = Get_MostUpperRowID(RowID_)
            ' This read runs on its own connection under READ UNCOMMITTED, so it can see rows the
            ' caller's still-open transaction has just written. Its SqlException is rethrown and
            ' lands in this method's Catch.
            Dim DT_ As DataTable = Select_AccountAndSubAccountsForUpdateFullRowCode(MostUpperRowID_)
            For i As Integer = 0 To DT_.Rows.Count - 1

                ' The -1 and empty-string arguments are fallback values used when a column cannot
                ' be read as a number or string.
                Dim RowID__ As Long = WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(i).Item(RowID), -1)
                Dim FullRowCode_ As String = WelmeviaValidation.Validating.GetStringValue(DT_.Rows(i).Item(FullRowCode), "")
                Dim FullRowName_ As String = WelmeviaValidation.Validating.GetStringValue(DT_.Rows(i).Item(FullRowName), "")
                Dim RowLevel_ As Integer = WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(i).Item(RowLevel), -1)

                Dim ColumnNameArray_() As Object = {FullRowCode, FullRowName, RowLevel}
                Dim ColumnValueArray_() As Object = {FullRowCode_, FullRowName_, RowLevel_}
                ' Command_ is rebuilt on each pass, one UPDATE per tree row.
                Command_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, ColumnNameArray_, ColumnValueArray_, "(RowID = @RowID)")
                With Command_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .Parameters.AddWithValue("@RowID", RowID__)
                End With
                Dim QueryResult_ As Integer = Command_.ExecuteNonQuery
                ' A row that vanished between the read and the write stops the loop and makes the
                ' result False.
                If QueryResult_ <= 0 Then
                    RowNotExists_ = True
                    Exit For
                End If
            Next
            If Not RowNotExists_ Then
                Result_ = True
            End If
        Catch ex As SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(ex))
        Finally
            Command_.Dispose()
        End Try
        Return Result_
    End Function
    ''' <summary>
    ''' Deletes only the row with this RowID. This method does nothing to its children or to
    ''' AC_ProjectPath records. Returns True if at least one row was affected and False on zero rows
    ''' or a SqlException.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Dim Result_ As Boolean = False
        Dim Command_ As New SqlCommand
        Try
            Dim ColumnNameArray_() As Object = {RowID}
            Dim ColumnValueArray_() As Object = {RowID_}
            Command_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, ColumnNameArray_, ColumnValueArray_)
            With Command_
                .Connection = Connection_
                .Transaction = Transaction_
            End With
            Dim QueryResult_ As Integer = Command_.ExecuteNonQuery
            If QueryResult_ > 0 Then
                Result_ = True
            End If
        Catch ex As SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(ex))
        Finally
            Command_.Dispose()
        End Try
        Return Result_
    End Function
    ''' <summary>
    ''' Returns every column of one row, or an empty table if no row matches. This uses a fresh
    ''' connection outside Transaction.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim DS_ As New DataSet
        Dim DA_ As New SqlDataAdapter
        Dim SqlConnection_ As New SqlConnection(PublicVariables.CnString)
        Dim SqlCommand_ As New SqlCommand
        Try
            SqlConnection_.Open()
            SqlCommand_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With SqlCommand_
                .Connection = SqlConnection_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            DA_.SelectCommand = SqlCommand_
            DA_.Fill(DS_)
        Catch ex As SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(ex))
            ' Adding an empty table on error keeps the Tables(0) access below from failing, so
            ' callers always get a DataTable back.
            If DS_.Tables.Count = 0 Then DS_.Tables.Add(New DataTable)
        Finally
            SqlCommand_.Dispose()
            DA_.Dispose()
            If SqlConnection_.State = ConnectionState.Open Then
                SqlConnection_.Close()
            End If
        End Try
        Return DS_.Tables(0)
    End Function
    ''' <summary>
    ''' Lists the direct children of one parent for the current company. Pass -1 as the parent to
    ''' list root rows. Each row also carries its child count and the parent's and users' code or
    ''' name columns.
    ''' </summary>
    Public Function Select_All_(ByVal IsActive_ As Enums.IsActive, ByVal AC_Project_ID_ As Long, ByVal Where_ As String) As DataTable
        Dim DS_ As New DataSet
        Dim DA_ As New SqlDataAdapter
        Dim SqlConnection_ As New SqlConnection(PublicVariables.CnString)
        Dim SqlCommand_ As New SqlCommand
        Try
            Dim SqlIsActive_ As String = ""
            ' Maps the three-way filter to an extra predicate. All adds nothing.
            Select Case IsActive_
                Case Enums.IsActive.All
                    SqlIsActive_ = ""
                Case Enums.IsActive.Active
                    SqlIsActive_ = "and (A.IsActive=1)"
                Case Enums.IsActive.InActive
                    SqlIsActive_ = "and (A.IsActive=0)"
            End Select
            Dim Sql_Select_Section_ As String = ""
            Sql_Select_Section_ &= "SELECT A.*" & vbCrLf
            ' Counts direct children only, by matching rows whose parent is this row.
            Sql_Select_Section_ &= ",(SELECT COUNT(*) FROM AC_Project Pr WHERE (Pr.AC_Project_ID = A.RowID)) AS Count_SubItems" & vbCrLf
            Sql_Select_Section_ &= ",P.RowCode AS AC_Project_ID_C" & vbCrLf
            Sql_Select_Section_ &= ",P.RowName AS AC_Project_ID_N" & vbCrLf
            Sql_Select_Section_ &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            Sql_Select_Section_ &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
            Sql_Select_Section_ &= "FROM AC_Project A" & vbCrLf
            ' LEFT JOIN keeps root rows, whose parent is NULL. For those rows AC_Project_ID_C and
            ' AC_Project_ID_N come back NULL.
            Sql_Select_Section_ &= "LEFT JOIN AC_Project P ON A.AC_Project_ID = P.RowID" & vbCrLf
            Sql_Select_Section_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            Sql_Select_Section_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            Sql_Select_Section_ &= "WHERE (1=1)" & vbCrLf
            Sql_Select_Section_ &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' For -1 the query uses IS NULL instead of the parameter, because an equality test
            ' never matches NULL.
            If AC_Project_ID_ = -1 Then
                Sql_Select_Section_ &= "AND (A.AC_Project_ID IS NULL)" & vbCrLf
            Else
                Sql_Select_Section_ &= "AND (A.AC_Project_ID = @AC_Project_ID)" & vbCrLf
            End If
            Sql_Select_Section_ &= SqlIsActive_ & vbCrLf

            Dim Sql_Where_Group_ As String = ""
            Sql_Where_Group_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_Where_Group_ &= "SELECT * FROM " & vbCrLf
            ' The inner query is wrapped as derived table Q so that Where_ can filter on computed
            ' aliases such as Count_SubItems or InsertedBy_N. Where_ follows "WHERE (1=1)", so it
            ' must begin with AND or OR, or else be empty.
            Sql_Where_Group_ &= "(" & Sql_Select_Section_ & ")Q" & vbCrLf
            Sql_Where_Group_ &= "WHERE (1=1) " & vbCrLf
            Sql_Where_Group_ &= Where_ & vbCrLf
            Sql_Where_Group_ &= "" & vbCrLf

            SqlConnection_.Open()
            With SqlCommand_
                .Connection = SqlConnection_
                .CommandType = CommandType.Text
                .CommandText = Sql_Where_Group_
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                ' Added even when the SQL tests IS NULL. In that case the parameter is simply
                ' unused.
                .Parameters.AddWithValue("@AC_Project_ID", AC_Project_ID_)
            End With
            DA_.SelectCommand = SqlCommand_
            DA_.Fill(DS_)
        Catch ex As SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(ex))
        Finally
            SqlCommand_.Dispose()
            DA_.Dispose()
            If SqlConnection_.State = ConnectionState.Open Then
                SqlConnection_.Close()
            End If
        End Try
        Return DS_.Tables(0)
    End Function
    ''' <summary>
    ''' Builds every tree path of the current company from the roots down, then filters by code
    ''' prefix or name text and by IsActive. With OnlyShowLastNodes_ set, only rows with no children
    ''' are kept. Example: for the rows 01, 01-02 and 01-02-03, only 01-02-03 remains. An empty
    ''' FullRowCode_ matches every code, because the pattern becomes just '%'.
    ''' </summary>
    Public Function Select_All_LastNode(ByVal IsActive_ As Enums.IsActive, ByVal FullRowCode_ As String, ByVal FullRowName_ As String, ByVal OnlyShowLastNodes_ As Boolean) As DataTable
        Dim DS_ As New DataSet
        Dim DA_ As New SqlDataAdapter
        Dim SqlConnection_ As New SqlConnection(PublicVariables.CnString)
        Dim SqlCommand_ As New SqlCommand
        Try
            Dim SqlIsActive_ As String = ""
            Select Case IsActive_
                Case Enums.IsActive.All
                    SqlIsActive_ = ""
                Case Enums.IsActive.Active
                    SqlIsActive_ = "and (CTE.IsActive=1)"
                Case Enums.IsActive.InActive
                    SqlIsActive_ = "and (CTE.IsActive=0)"
            End Select
            Dim Sql_CTE_ As String = ""
            ' The recursive CTE starts from the root rows, those with a NULL parent, and joins
            ' children onto each found row. Each child gets its parent's path plus "-" and its own
            ' code or name, and the parent's level plus 1.
            Sql_CTE_ &= "WITH CTE (RowID , FullRowCode , FullRowName ,AC_Project_ID,IsActive, RowLevel)" & vbCrLf
            Sql_CTE_ &= "AS " & vbCrLf
            Sql_CTE_ &= "(" & vbCrLf
            Sql_CTE_ &= "SELECT P.RowID " & vbCrLf
            ' The cast gives the anchor and recursive parts the same wide type. The concatenated
            ' paths grow longer than the source column.
            Sql_CTE_ &= ",CAST(P.RowCode AS NVARCHAR(4000)) " & vbCrLf
            Sql_CTE_ &= ",CAST(P.RowName AS NVARCHAR(4000)) " & vbCrLf
            Sql_CTE_ &= ", P.AC_Project_ID " & vbCrLf
            Sql_CTE_ &= ", P.IsActive" & vbCrLf
            Sql_CTE_ &= ", 1 AS RowLevel" & vbCrLf
            Sql_CTE_ &= "FROM dbo.AC_Project P" & vbCrLf
            Sql_CTE_ &= "WHERE (P.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Sql_CTE_ &= "AND (P.AC_Project_ID IS NULL)" & vbCrLf
            Sql_CTE_ &= "UNION ALL" & vbCrLf
            Sql_CTE_ &= "SELECT P.RowID " & vbCrLf
            Sql_CTE_ &= ", CTE.FullRowCode + '-' + P.RowCode " & vbCrLf
            Sql_CTE_ &= ", CTE.FullRowName + '-' +  P.RowName " & vbCrLf
            Sql_CTE_ &= ",P.AC_Project_ID" & vbCrLf
            Sql_CTE_ &= ", P.IsActive" & vbCrLf
            Sql_CTE_ &= ", CTE.RowLevel + 1" & vbCrLf
            Sql_CTE_ &= "FROM CTE " & vbCrLf
            Sql_CTE_ &= "INNER JOIN dbo.AC_Project P ON  CTE.RowID = P.AC_Project_ID" & vbCrLf
            Sql_CTE_ &= ")" & vbCrLf
            Sql_CTE_ &= "" & vbCrLf
            Dim Sql_Where_Group_ As String = ""
            Sql_Where_Group_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' The semicolon makes sure the WITH starts its own statement, which SQL Server
            ' requires for a CTE.
            Sql_Where_Group_ &= ";" & Sql_CTE_ & vbCrLf
            Sql_Where_Group_ &= "SELECT CTE.* " & vbCrLf
            Sql_Where_Group_ &= "FROM CTE" & vbCrLf
            Sql_Where_Group_ &= "WHERE (1=1) " & vbCrLf
            If OnlyShowLastNodes_ Then
                ' ISNULL turns the roots' NULL parent into -1 because a NOT IN list that contains
                ' NULL matches no rows at all. Without it, this filter would always return an
                ' empty result.
                Sql_Where_Group_ &= "AND (CTE.RowID NOT IN (SELECT ISNULL(A.AC_Project_ID,-1) FROM CTE A))" & vbCrLf
            End If
            ' The code is matched as a prefix. The name is matched anywhere in the path, in three
            ' forms: the raw input and the results of Validating.GetFarsi and
            ' Validating.GetArabic. A row passes if either the code test or any of the name tests
            ' matches.
            Sql_Where_Group_ &= "and  ((CTE.FullRowCode LIKE N'' + @FullRowCode + '%')" & vbCrLf
            Sql_Where_Group_ &= "or ((CTE.FullRowName LIKE N'%' + @FullRowName + '%')" & vbCrLf
            Sql_Where_Group_ &= "or   (CTE.FullRowName LIKE N'%' + @FullRowName_Farsi + '%')" & vbCrLf
            Sql_Where_Group_ &= "or   (CTE.FullRowName LIKE N'%' + @FullRowName_Arabic + '%')))" & vbCrLf
            ' The IsActive test looks at each row's own flag only, so an active child of an
            ' inactive parent still appears under Active.
            Sql_Where_Group_ &= SqlIsActive_ & vbCrLf
            Sql_Where_Group_ &= "" & vbCrLf

            SqlConnection_.Open()
            With SqlCommand_
                .Connection = SqlConnection_
                .CommandType = CommandType.Text
                .CommandText = Sql_Where_Group_
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@FullRowCode", FullRowCode_)
                .Parameters.AddWithValue("@FullRowName", FullRowName_)
                .Parameters.AddWithValue("@FullRowName_Farsi", Validating.GetFarsi(FullRowName_))
                .Parameters.AddWithValue("@FullRowName_Arabic", Validating.GetArabic(FullRowName_))
            End With
            DA_.SelectCommand = SqlCommand_
            DA_.Fill(DS_)
        Catch ex As SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(ex))
        Finally
            SqlCommand_.Dispose()
            DA_.Dispose()
            If SqlConnection_.State = ConnectionState.Open Then
                SqlConnection_.Close()
            End If
        End Try
        Return DS_.Tables(0)
    End Function
    ''' <summary>
    ''' Builds the root-to-node path for one row by climbing from the row to the root. Example: a
    ''' row "03" under "02" under "01" yields levels 1 "03", 2 "02-03", 3 "01-02-03", and TOP(1) by
    ''' highest RowLevel returns "01-02-03". An unknown RowID_ gives an empty table.
    ''' </summary>
    Public Function Get_FullPathInfo(ByVal RowID_ As Long) As DataTable
        Dim DS_ As New DataSet
        Dim DA_ As New SqlDataAdapter
        Dim SqlConnection_ As New SqlConnection(PublicVariables.CnString)
        Dim SqlCommand_ As New SqlCommand
        Try
            Dim Sql_CTE_ As String = ""
            Sql_CTE_ &= "WITH CTE (RowID , FullRowCode , FullRowName ,AC_Project_ID, RowLevel)" & vbCrLf
            Sql_CTE_ &= "AS " & vbCrLf
            Sql_CTE_ &= "(" & vbCrLf
            Sql_CTE_ &= "SELECT A.RowID" & vbCrLf
            Sql_CTE_ &= ",CAST(A.RowCode AS NVARCHAR(4000)) " & vbCrLf
            Sql_CTE_ &= ",CAST(A.RowName AS NVARCHAR(4000)) " & vbCrLf
            Sql_CTE_ &= ",A.AC_Project_ID" & vbCrLf
            Sql_CTE_ &= ", 1 as RowLevel" & vbCrLf
            Sql_CTE_ &= "FROM dbo.AC_Project A" & vbCrLf
            Sql_CTE_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            Sql_CTE_ &= "UNION ALL" & vbCrLf
            Sql_CTE_ &= "SELECT A.RowID" & vbCrLf
            ' Each ancestor's code is placed in front, which is the opposite order from the
            ' top-down CTEs.
            Sql_CTE_ &= ",A.RowCode + '-' + CTE.FullRowCode" & vbCrLf
            Sql_CTE_ &= ",A.RowName + '-' + CTE.FullRowName " & vbCrLf
            Sql_CTE_ &= ",A.AC_Project_ID" & vbCrLf
            Sql_CTE_ &= ",CTE.RowLevel + 1" & vbCrLf
            Sql_CTE_ &= "FROM CTE " & vbCrLf
            Sql_CTE_ &= "INNER JOIN AC_Project A ON CTE.AC_Project_ID = A.RowID" & vbCrLf
            Sql_CTE_ &= ")" & vbCrLf
            Sql_CTE_ &= "" & vbCrLf
            Dim Sql_Where_Group_ As String = ""
            Sql_Where_Group_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_Where_Group_ &= ";" & Sql_CTE_ & vbCrLf
            Sql_Where_Group_ &= "SELECT TOP(1) " & vbCrLf
            Sql_Where_Group_ &= "CTE.FullRowCode,CTE.FullRowName" & vbCrLf
            Sql_Where_Group_ &= "FROM CTE ORDER BY CTE.RowLevel DESC " & vbCrLf
            Sql_Where_Group_ &= "" & vbCrLf
            SqlConnection_.Open()
            With SqlCommand_
                .Connection = SqlConnection_
                .CommandType = CommandType.Text
                .CommandText = Sql_Where_Group_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            DA_.SelectCommand = SqlCommand_
            DA_.Fill(DS_)
        Catch ex As SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(ex))
        Finally
            SqlCommand_.Dispose()
            DA_.Dispose()
            If SqlConnection_.State = ConnectionState.Open Then
                SqlConnection_.Close()
            End If
        End Try
        Return DS_.Tables(0)
    End Function
    ''' <summary>
    ''' Returns the distinct RowLevel values found for the current company, lowest first.
    ''' </summary>
    Public Function Get_RowLevel() As DataTable
        Dim DS_ As New DataSet
        Dim DA_ As New SqlDataAdapter
        Dim SqlConnection_ As New SqlConnection(PublicVariables.CnString)
        Dim SqlCommand_ As New SqlCommand
        Try
            Dim Sql_Select_Section_ As String = ""
            Sql_Select_Section_ &= "SELECT A.RowLevel" & vbCrLf
            Sql_Select_Section_ &= "FROM AC_Project_View A" & vbCrLf
            ' The company filter is applied through the base table, joined on RowID.
            Sql_Select_Section_ &= "INNER JOIN AC_Project AT ON A.RowID = AT.RowID" & vbCrLf
            Sql_Select_Section_ &= "WHERE (AT.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Sql_Select_Section_ &= "GROUP BY A.RowLevel" & vbCrLf
            Sql_Select_Section_ &= "ORDER BY A.RowLevel ASC" & vbCrLf
            Sql_Select_Section_ &= "" & vbCrLf

            Dim Sql_Where_Group_ As String = ""
            Sql_Where_Group_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_Where_Group_ &= Sql_Select_Section_ & vbCrLf
            Sql_Where_Group_ &= "" & vbCrLf

            SqlConnection_.Open()
            With SqlCommand_
                .Connection = SqlConnection_
                .CommandType = CommandType.Text
                .CommandText = Sql_Where_Group_
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
            End With
            DA_.SelectCommand = SqlCommand_
            DA_.Fill(DS_)
        Catch ex As SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(ex))
        Finally
            SqlCommand_.Dispose()
            DA_.Dispose()
            If SqlConnection_.State = ConnectionState.Open Then
                SqlConnection_.Close()
            End If
        End Try
        Return DS_.Tables(0)
    End Function

    ''' <summary>
    ''' Returns True when no other row under the same parent, or among the roots if AC_Project_ID_
    ''' is -1, in the current company has this code. The code is checked as given and in its
    ''' GetFarsi and GetArabic forms. Pass the edited row's RowID_ so that row does not count
    ''' against itself. For a new row, pass a value that matches no RowID. A SqlException leaves the
    ''' result False, so errors read as "not unique".
    ''' </summary>
    Public Function IsUnique_RowCode(ByVal RowCode_ As String, ByVal RowID_ As Long, ByVal AC_Project_ID_ As Long) As Boolean
        Dim Result_ As Boolean = False
        Dim SqlConnection_ As New SqlConnection(PublicVariables.CnString)
        Dim SqlCommand_ As New SqlCommand
        Try
            Dim Sql_Where_Group_ As String = ""
            Sql_Where_Group_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_Where_Group_ &= "SELECT COUNT(*) " & vbCrLf
            Sql_Where_Group_ &= "FROM AC_Project A" & vbCrLf
            Sql_Where_Group_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            If AC_Project_ID_ = -1 Then
                Sql_Where_Group_ &= "AND (A.AC_Project_ID IS NULL)" & vbCrLf
            Else
                Sql_Where_Group_ &= "AND (A.AC_Project_ID = @AC_Project_ID)" & vbCrLf
            End If
            Sql_Where_Group_ &= "AND ((A.RowCode = N'' + @RowCode + '')" & vbCrLf
            Sql_Where_Group_ &= "OR (A.RowCode = N'' + @RowCode_Farsi + '')" & vbCrLf
            Sql_Where_Group_ &= "OR (A.RowCode = N'' + @RowCode_Arabic + ''))" & vbCrLf
            Sql_Where_Group_ &= "AND (A.RowID <> @RowID)" & vbCrLf
            Sql_Where_Group_ &= "" & vbCrLf
            SqlConnection_.Open()
            With SqlCommand_
                .Connection = SqlConnection_
                .CommandType = CommandType.Text
                .CommandText = Sql_Where_Group_
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowCode", RowCode_)
                .Parameters.AddWithValue("@RowCode_Farsi", Validating.GetFarsi(RowCode_))
                .Parameters.AddWithValue("@RowCode_Arabic", Validating.GetArabic(RowCode_))
                .Parameters.AddWithValue("@RowID", RowID_)
                .Parameters.AddWithValue("@AC_Project_ID", AC_Project_ID_)
            End With
            Dim NumberOfRecords_ As Long = 0
            ' A missing or non-numeric count is read as 0.
            NumberOfRecords_ = WelmeviaValidation.Validating.GetNumericValue(SqlCommand_.ExecuteScalar, 0)
            If NumberOfRecords_ = 0 Then
                Result_ = True
                Exit Try
            End If
            Result_ = False
        Catch ex As SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(ex))
        Finally
            ' The command is dropped rather than disposed. The connection is still closed below if
            ' it was opened.
            SqlCommand_ = Nothing
            If SqlConnection_.State = ConnectionState.Open Then
                SqlConnection_.Close()
            End If
        End Try
        Return Result_
    End Function

    ''' <summary>
    ''' Same sibling-scoped uniqueness test as IsUnique_RowCode, applied to RowName, with the same
    ''' RowID_ exclusion. A SqlException likewise gives False.
    ''' </summary>
    Public Function IsUnique_RowName(ByVal RowName_ As String, ByVal RowID_ As Long, ByVal AC_Project_ID_ As Long) As Boolean
        Dim Result_ As Boolean = False
        Dim SqlConnection_ As New SqlConnection(PublicVariables.CnString)
        Dim SqlCommand_ As New SqlCommand
        Try
            Dim Sql_Where_Group_ As String = ""
            Sql_Where_Group_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_Where_Group_ &= "SELECT COUNT(*) " & vbCrLf
            Sql_Where_Group_ &= "FROM AC_Project A" & vbCrLf
            Sql_Where_Group_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            If AC_Project_ID_ = -1 Then
                Sql_Where_Group_ &= "AND (A.AC_Project_ID IS NULL)" & vbCrLf
            Else
                Sql_Where_Group_ &= "AND (A.AC_Project_ID = @AC_Project_ID)" & vbCrLf
            End If
            Sql_Where_Group_ &= "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
            Sql_Where_Group_ &= "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
            Sql_Where_Group_ &= "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf
            Sql_Where_Group_ &= "AND (A.RowID <> @RowID)" & vbCrLf
            Sql_Where_Group_ &= "" & vbCrLf
            SqlConnection_.Open()
            With SqlCommand_
                .Connection = SqlConnection_
                .CommandType = CommandType.Text
                .CommandText = Sql_Where_Group_
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", Validating.GetArabic(RowName_))
                .Parameters.AddWithValue("@RowID", RowID_)
                .Parameters.AddWithValue("@AC_Project_ID", AC_Project_ID_)
            End With
            Dim NumberOfRecords_ As Long = 0
            NumberOfRecords_ = WelmeviaValidation.Validating.GetNumericValue(SqlCommand_.ExecuteScalar, 0)
            If NumberOfRecords_ = 0 Then
                Result_ = True
                Exit Try
            End If
            Result_ = False
        Catch ex As SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(ex))
        Finally
            SqlCommand_ = Nothing
            If SqlConnection_.State = ConnectionState.Open Then
                SqlConnection_.Close()
            End If
        End Try
        Return Result_
    End Function

    ''' <summary>
    ''' Returns the row RowID_ and all its descendants, each with its path code, path name and a
    ''' RowLevel counted from 1 at RowID_. Update_FullRowCode passes the root, so these levels are
    ''' true tree depths. The connection is never opened here: SqlDataAdapter.Fill opens a closed
    ''' connection itself and closes it again. Unlike the other readers, this method rethrows
    ''' SqlException.
    ''' </summary>
    Public Function Select_AccountAndSubAccountsForUpdateFullRowCode(ByVal RowID_ As Long) As DataTable
        Dim DS_ As New DataSet
        Dim DA_ As New SqlDataAdapter
        Dim SqlConnection_ As New SqlConnection(PublicVariables.CnString)
        Dim SqlCommand_ As New SqlCommand
        Try
            Dim Sql_Where_Group_ As String = ""
            Sql_Where_Group_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_Where_Group_ &= "WITH CTE (RowID , FullRowCode , FullRowName ,AC_Project_ID,IsActive, RowLevel)" & vbCrLf
            Sql_Where_Group_ &= "AS" & vbCrLf
            Sql_Where_Group_ &= "(" & vbCrLf
            Sql_Where_Group_ &= "SELECT A.RowID " & vbCrLf
            Sql_Where_Group_ &= ",CAST(A.RowCode AS NVARCHAR(4000)) " & vbCrLf
            Sql_Where_Group_ &= ",CAST(A.RowName AS NVARCHAR(4000)) " & vbCrLf
            Sql_Where_Group_ &= ", A.AC_Project_ID " & vbCrLf
            Sql_Where_Group_ &= ", A.IsActive" & vbCrLf
            Sql_Where_Group_ &= ", 1 AS RowLevel" & vbCrLf
            Sql_Where_Group_ &= "FROM dbo.AC_Project A" & vbCrLf
            Sql_Where_Group_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            Sql_Where_Group_ &= "UNION ALL" & vbCrLf
            Sql_Where_Group_ &= "SELECT A.RowID " & vbCrLf
            Sql_Where_Group_ &= ", CTE.FullRowCode + '-' + A.RowCode " & vbCrLf
            Sql_Where_Group_ &= ", CTE.FullRowName + '-' +  A.RowName " & vbCrLf
            Sql_Where_Group_ &= ",A.AC_Project_ID" & vbCrLf
            Sql_Where_Group_ &= ",A.IsActive" & vbCrLf
            Sql_Where_Group_ &= ", CTE.RowLevel + 1" & vbCrLf
            Sql_Where_Group_ &= "FROM CTE " & vbCrLf
            Sql_Where_Group_ &= "INNER JOIN dbo.AC_Project A ON  CTE.RowID = A.AC_Project_ID" & vbCrLf
            Sql_Where_Group_ &= ")" & vbCrLf
            Sql_Where_Group_ &= "SELECT CTE.* " & vbCrLf
            Sql_Where_Group_ &= "FROM CTE" & vbCrLf
            Sql_Where_Group_ &= "" & vbCrLf

            With SqlCommand_
                .Connection = SqlConnection_
                .CommandType = CommandType.Text
                .CommandText = Sql_Where_Group_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            DA_.SelectCommand = SqlCommand_
            DA_.Fill(DS_)
        Catch ex As SqlException
            Throw
        Finally
            SqlCommand_.Dispose()
            DA_.Dispose()
            If SqlConnection_.State = ConnectionState.Open Then
                SqlConnection_.Close()
            End If
        End Try
        Return DS_.Tables(0)
    End Function

    ''' <summary>
    ''' Follows parent links upward, one Select_By_RowID query per step, and returns the topmost row
    ''' reached. A root returns itself. Example: for 30 under 20 under 10, it returns 10.
    ''' </summary>
    Public Function Get_MostUpperRowID(ByVal RowID_ As Long) As Long
        Dim AC_Project_ID_ As Long
        Dim Result_ As Long = RowID_
        AC_Project_ID_ = Get_AC_Project_ID(RowID_)
        If AC_Project_ID_ = -1 Then
            Return Result_
        Else
            Result_ = AC_Project_ID_
            ' Result_ always holds the last real parent found, because the final lookup returns -1
            ' and is not stored.
            Do Until AC_Project_ID_ = -1
                AC_Project_ID_ = Get_AC_Project_ID(AC_Project_ID_)
                If AC_Project_ID_ <> -1 Then
                    Result_ = AC_Project_ID_
                End If
            Loop
        End If
        Get_MostUpperRowID = Result_
    End Function

    ''' <summary>
    ''' Returns the parent RowID, or -1 both when the row does not exist and when it is a root.
    ''' </summary>
    Public Function Get_AC_Project_ID(ByVal RowID_ As Long) As Long
        Dim DT_ As DataTable
        Dim AC_Project_ID_ As Long
        Get_AC_Project_ID = -1
        DT_ = Select_By_RowID(RowID_)
        If DT_.Rows.Count > 0 Then
            AC_Project_ID_ = WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(0).Item(AC_Project.AC_Project_ID), -1)
            If AC_Project_ID_ <> -1 Then
                Get_AC_Project_ID = AC_Project_ID_
            End If
        End If
    End Function

    ''' <summary>
    ''' Despite its name, AC_Project_ID_ receives the new row's own RowID. The method writes one
    ''' AC_ProjectPath record pairing the row with itself at its own RowLevel, then one for each
    ''' ancestor with that ancestor's RowLevel. Example: row 30 at level 3 under 20 and 10 gives
    ''' (30, 3, 30), (30, 2, 20), (30, 1, 10).
    ''' </summary>
    Private Function Insert_Path(ByVal AC_Project_ID_ As Long) As Boolean
        Dim Result_ As Boolean = False
        Try
            ' The path writer shares this object's connection and transaction, so its inserts
            ' commit or roll back together with the project row.
            Dim Obj As New AC_ProjectPath(Transaction_, Connection_)
            Dim NextRecord_ As Long = -1
            Dim RowLevel_ As Integer = -1
            Dim DT_ As DataTable = Select_By_RowID(AC_Project_ID_)
            If DT_.Rows.Count > 0 Then
                NextRecord_ = WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(0).Item(AC_Project.AC_Project_ID), -1)
                RowLevel_ = WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(0).Item(AC_Project.RowLevel), -1)
            End If
            Dim UniqueIdentifierValue_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If Not Obj.Insert_(AC_Project_ID_, RowLevel_, AC_Project_ID_, UniqueIdentifierValue_) Then Exit Try
            ' Each pass reads the next ancestor, records it, and moves to that ancestor's parent.
            ' The walk stops once the parent value read is -1, the marker this class uses for a
            ' root.
            Do While NextRecord_ > -1
                DT_ = Nothing
                DT_ = Select_By_RowID(NextRecord_)
                Dim AC_Project_ID__ As Long = -1
                If DT_.Rows.Count > 0 Then
                    AC_Project_ID__ = WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(0).Item(AC_Project.RowID), -1)
                    NextRecord_ = WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(0).Item(AC_Project.AC_Project_ID), -1)
                    RowLevel_ = WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(0).Item(AC_Project.RowLevel), -1)
                End If
                ' Every path record gets its own fresh unique identifier.
                UniqueIdentifierValue_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                If Not Obj.Insert_(AC_Project_ID_, RowLevel_, AC_Project_ID__, UniqueIdentifierValue_) Then Exit Try
            Loop
            Result_ = True
        Catch ex As SqlException
            WelmeviaLibrary.Msg.ErrSql(WelmeviaLibrary.Msg.GetFarsiException(ex))
        Finally
        End Try
        Return Result_
    End Function

#End Region

End Class
End Namespace
