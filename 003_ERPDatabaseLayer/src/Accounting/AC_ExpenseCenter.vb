' Data access for a company-scoped tree of expense centers kept in one SQL Server table, where
' each row points to its parent through AC_ExpenseCenter_ID and a null parent marks a root. Writes
' run on the caller-supplied Connection and Transaction. Every read opens its own connection from
' the shared connection string, and most reads set READ UNCOMMITTED. Insert_ runs fixed steps in
' order: insert the row, find its RowID by its unique identifier, rebuild paths and levels for the
' whole tree under the topmost ancestor, then write the ancestor path rows. Across the public
' methods a parent ID of -1 means "no parent".
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports System
Imports System.Data
Imports System.Data.SqlClient

Namespace Accounting
    ''' <summary>
    ''' One instance holds the caller's connection and transaction for writes. Reads ignore both and
    ''' open a fresh connection each time, so an instance built with the parameterless constructor
    ''' can still run every Select, Get and IsUnique method.
    ''' </summary>
    Public Class AC_ExpenseCenter
        'Table Information
        Public Const TableName_ As String = "AC_ExpenseCenter"
        ''' <summary>
        ''' Column names used both to build SQL text and to index DataRows. The trailing comments
        ''' give the SQL type of each column.
        ''' </summary>
        Public Const RowID As String = "RowID" 'long
        Public Const GN_Company_ID As String = "GN_Company_ID" 'int
        Public Const AC_ExpenseCenter_ID As String = "AC_ExpenseCenter_ID" 'long
        Public Const RowCode As String = "RowCode" 'nvarchar(50)
        Public Const RowCodeSort As String = "RowCodeSort" 'nvarchar(600)
        Public Const RowName As String = "RowName" 'nvarchar(50)
        Public Const FullRowCode As String = "FullRowCode" 'nvarchar(2000)
        Public Const FullRowName As String = "FullRowName" 'nvarchar(2000)
        Public Const RowLevel As String = "RowLevel" 'int
        Public Const IsActive As String = "IsActive" 'bit
        Public Const RowDesc As String = "RowDesc" 'nvarchar(300)
        Public Const InsertedBy As String = "InsertedBy" 'int
        Public Const UpdatedBy As String = "UpdatedBy" 'int
        Public Const FDateInsert As String = "FDateInsert" 'char(10)
        Public Const FDateUpdate As String = "FDateUpdate" 'char(10)
        Public Const FTimeInsert As String = "FTimeInsert" 'char(8)
        Public Const FTimeUpdate As String = "FTimeUpdate" 'char(8)
        Public Const InsertServerDateTime As String = "InsertServerDateTime" 'DateTime
        Public Const UpdateServerDateTime As String = "UpdateServerDateTime" 'DateTime
        Public Const RowUpdateVersion As String = "RowUpdateVersion" 'timestamp
        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue" 'nvarchar(1000)

        ''' <summary>
        ''' Attached to every write command, including the rebuild commands in Update_FullRowCode
        ''' and the AC_ExpenseCenterPath instance in Insert_Path. No method here commits or rolls it
        ''' back; that stays with the caller.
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
        ''' Used only by the write methods. It must be set and open before Insert_, Update_,
        ''' Update_FullRowCode or Delete_ run ExecuteNonQuery. Reads never touch it.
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


#Region "Constructor"
        ''' <summary>
        ''' Use this overload for writes, so that Insert_, its path rows and the FullRowCode rebuild
        ''' all share one transaction.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub
        Public Sub New()
        End Sub
#End Region

#Region "Insert,Update,Delete"
        ''' <summary>
        ''' Returns True only if the insert, the RowID lookup, the FullRowCode rebuild and the path
        ''' insert all succeed; any False step exits early with False. UniqueIdentifierValue_ must
        ''' be unique in the table, because it is the only key used to find the new RowID
        ''' afterwards. A SqlException is caught and turned into False with no message.
        ''' </summary>
        Public Function Insert_(ByVal AC_ExpenseCenter_ID_ As Object, ByVal RowCode_ As String, ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
            Dim Insert_Cmd As New SqlCommand
            Dim Inserted_Count As Integer
            Dim NewRowID As Long
            Dim RowCodeSort_ As String

            Insert_ = False

            ' The parent ID comes in as Object so the same variable can carry either a number or
            ' DBNull into the value array.
            Try
                'Is Root Account ?
                If (AC_ExpenseCenter_ID_ = -1) Then
                    ' A -1 parent becomes DBNull, so the row is stored as a root with a NULL
                    ' AC_ExpenseCenter_ID. This is the form that the IS NULL branches of
                    ' Select_All_ and the IsUnique methods look for.
                    AC_ExpenseCenter_ID_ = System.DBNull.Value
                End If

                ' The company and the inserting user come from the process-wide current company
                ' and user, not from parameters. FullRowCode, FullRowName and RowLevel are left
                ' out of the insert; Update_FullRowCode fills them right after.
                Dim GN_Company_ID_ As Integer = ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID
                RowCodeSort_ = ERP_Common.Common.Common.GetRowCodeSort(RowCode_, 10)
                Dim InsertedBy_ As Integer = ERP_Common.PublicVariables.CurrentUserInfo_.RowID
                Dim FDateInsert_ As String = FarsiDate.strFarsiDate
                Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime

                'Build Command
                Dim FieldsName_() As Object = {GN_Company_ID _
                , AC_ExpenseCenter_ID _
                , RowCode _
                , RowCodeSort _
                , RowName _
                , UniqueIdentifierValue _
                , RowDesc _
                , InsertedBy _
                , FDateInsert _
                , FTimeInsert}

                Dim FieldsValue_() As Object = {GN_Company_ID_ _
                , AC_ExpenseCenter_ID_ _
                , RowCode_ _
                , RowCodeSort_ _
                , RowName_ _
                , UniqueIdentifierValue_ _
                , RowDesc_ _
                , InsertedBy_ _
                , FDateInsert_ _
                , FTimeInsert_}

                Insert_Cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, FieldsName_, FieldsValue_)
                With Insert_Cmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    'Do Command
                    Inserted_Count = Insert_Cmd.ExecuteNonQuery
                    ' Zero rows inserted means failure and returns False before any follow-up
                    ' step.
                    If (Inserted_Count = 0) Then
                        Exit Function
                    End If
                End With

                ' The RowID is found again through the unique identifier instead of being returned
                ' by the insert.
                NewRowID = CLng(ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier(TableName_, UniqueIdentifierValue_))
                ' This must run before Insert_Path. It writes the new row's RowLevel, which
                ' Insert_Path reads back for the first path row.
                If (Not Update_FullRowCode(NewRowID)) Then
                    Exit Function
                End If

                If (Not Insert_Path(NewRowID)) Then
                    Exit Function
                End If

                Insert_ = True

            Catch SqlExc_ As SqlException
                Exit Function
            Finally
                Insert_Cmd.Dispose()
            End Try
        End Function
        ''' <summary>
        ''' Rewrites the editable columns of one row and then rebuilds the paths of its whole tree.
        ''' The rebuild also refreshes descendants when the code, the name or the parent changed. As
        ''' in Insert_, a parent of -1 becomes DBNull, a SqlException becomes False with no message,
        ''' and no path rows are rewritten here.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Long, ByVal AC_ExpenseCenter_ID_ As Object, ByVal RowCode_ As String, _
                                ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal IsActive_ As Boolean) As Boolean
            Dim Update_Cmd As New SqlCommand
            Dim Updated_Count As Integer
            Dim RowCodeSort_ As String

            Update_ = False

            Try
                'Is Root Account ?
                If (AC_ExpenseCenter_ID_ = -1) Then
                    AC_ExpenseCenter_ID_ = System.DBNull.Value
                End If

                RowCodeSort_ = ERP_Common.Common.Common.GetRowCodeSort(RowCode_, 10)

                Dim UpdatedBy_ As Integer = ERP_Common.PublicVariables.CurrentUserInfo_.RowID
                Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
                Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime
                ' These two values are SQL expressions behind a marker string, not data: they set
                ' the server time and add one to the version. Plain values here would not carry
                ' that meaning.
                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> " & "GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> " & "(RowUpdateVersion + 1) "

                'Build Command
                Dim FieldsName_() As Object = {AC_ExpenseCenter_ID _
                , RowCode _
                , RowCodeSort _
                , RowName _
                , IsActive _
                , RowDesc _
                , UpdatedBy _
                , FDateUpdate _
                , FTimeUpdate _
                , UpdateServerDateTime _
                , RowUpdateVersion}

                Dim FieldsValue_() As Object = {AC_ExpenseCenter_ID_ _
                , RowCode_ _
                , RowCodeSort_ _
                , RowName_ _
                , IsActive_ _
                , RowDesc_ _
                , UpdatedBy_ _
                , FDateUpdate_ _
                , FTimeUpdate_ _
                , UpdateServerDateTime_ _
                , RowUpdateVersion_}

                ' Only the WHERE text names the parameter. Its value is added a few lines down, so
                ' the added name must keep matching "@" & RowID.
                Update_Cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, FieldsName_, FieldsValue_, "(" & RowID & " = @" & RowID & ")")
                With Update_Cmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .Parameters.AddWithValue("@" & RowID, RowID_)

                    'Do Command
                    Updated_Count = Update_Cmd.ExecuteNonQuery
                    ' Zero rows means no row had that RowID, and the method returns False before
                    ' the rebuild.
                    If (Updated_Count = 0) Then
                        Exit Function
                    End If
                End With

                If (Not Update_FullRowCode(RowID_)) Then
                    Exit Function
                End If

                Update_ = True

            Catch SqlExc_ As SqlException
                Exit Function
            Finally
                Update_Cmd.Dispose()
            End Try
        End Function
        ''' <summary>
        ''' Climbs to the topmost ancestor and rebuilds FullRowCode, FullRowName and RowLevel for
        ''' every row in that tree, one UPDATE per row. For example, with root code 1, child 02 and
        ''' grandchild 3, the grandchild gets FullRowCode "1-02-3" and RowLevel 3. The method
        ''' returns False if the read returns Nothing, if any UPDATE hits zero rows (the loop stops
        ''' there), or on a SqlException, which is also shown as a message.
        ''' </summary>
        Public Function Update_FullRowCode(ByVal RowID_ As Long) As Boolean
            Dim Update_Cmd As New SqlCommand
            Dim Updated_Count As Integer
            Dim Error_ As Boolean = False

            Update_FullRowCode = False

            ' Starting from the topmost ancestor, rather than from RowID_, makes the levels
            ' absolute, with the root at 1. It also makes the codes cover the full path from the
            ' root.
            Try

                'Get Most Upper RowID
                Dim MostUpperRowID As Long = Get_MostUpperRowID(RowID_)

                'Update all FullRowCode and FullRowName Fields with RowID
                Dim dtAccounts As DataTable = Select_AccountAndSubAccountsForUpdateFullRowCode(MostUpperRowID)
                ' Nothing comes back only when the read failed with a SqlException, which that
                ' method has already reported.
                If dtAccounts Is Nothing Then Exit Function
                Dim AC_Account_ID_ As Long
                Dim FullRowCode_ As String
                Dim FullRowName_ As String
                Dim RowLevel As Integer

                For Ind_ As Integer = 0 To dtAccounts.Rows.Count - 1
                    ' Each row from the CTE already carries the final values. The loop only copies
                    ' FullRowCode, FullRowName and RowLevel onto the row with the same RowID.
                    AC_Account_ID_ = CLng(GetNumericValue(dtAccounts.Rows(Ind_)(RowID), -1))
                    FullRowCode_ = GetStringValue(dtAccounts.Rows(Ind_)(FullRowCode), "")
                    FullRowName_ = GetStringValue(dtAccounts.Rows(Ind_)(FullRowName), "")
                    RowLevel = CInt(GetNumericValue(dtAccounts.Rows(Ind_)(AC_ExpenseCenter.RowLevel), -1))

                    'Build Command
                    Dim FieldsName_() As Object = {AC_ExpenseCenter.FullRowCode _
                     , AC_ExpenseCenter.FullRowName _
                     , AC_ExpenseCenter.RowLevel}

                    Dim FieldsValue_() As Object = {FullRowCode_ _
                     , FullRowName_ _
                     , RowLevel}

                    ' A new command is built for each row, and the RowID parameter gives each
                    ' UPDATE exactly one target.
                    Update_Cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, FieldsName_, FieldsValue_, "(" & AC_ExpenseCenter.RowID & " = @" & AC_ExpenseCenter.RowID & ")")
                    With Update_Cmd
                        .Connection = Connection_
                        .Transaction = Transaction_
                        .Parameters.AddWithValue("@" & AC_ExpenseCenter.RowID, AC_Account_ID_)

                        'Do Command
                        Updated_Count = Update_Cmd.ExecuteNonQuery
                        If (Updated_Count <= 0) Then
                            Error_ = True
                            Exit For
                        End If
                    End With
                Next

                If Not Error_ Then
                    Update_FullRowCode = True
                End If

            Catch SqlExc_ As SqlException
                Msg.ErrSql(Msg.GetFarsiException(SqlExc_))
                Exit Function
            Finally
                Update_Cmd.Dispose()
            End Try
        End Function
        ''' <summary>
        ''' Removes the single row whose RowID matches and returns True only if at least one row was
        ''' deleted. Child rows and AC_ExpenseCenterPath rows are not touched here. A SqlException
        ''' is shown as a message and yields False.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Long) As Boolean
            Dim Delete_Cmd As New SqlCommand
            Dim Deleted_Count As Integer

            Delete_ = False
            Try
                'Build Command
                Dim FieldsName_() As Object = {RowID}
                Dim FieldsValue_() As Object = {RowID_}

                Delete_Cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, FieldsName_, FieldsValue_)
                With Delete_Cmd
                    .Connection = Connection_
                    .Transaction = Transaction_

                    Deleted_Count = Delete_Cmd.ExecuteNonQuery
                    If (Deleted_Count > 0) Then
                        Delete_ = True
                    End If

                End With

            Catch SqlExc_ As SqlException
                Msg.ErrSql(Msg.GetFarsiException(SqlExc_))
                Exit Function
            Finally
                Delete_Cmd.Dispose()
            End Try

        End Function
#End Region

#Region "Select "
        ''' <summary>
        ''' Reads one row on its own connection, outside the caller's transaction and with no
        ''' isolation hint. On a SqlException it returns an empty table with the table's name
        ''' instead of Nothing, so Get_AC_ExpenseCenter_ID and Insert_Path can read Rows.Count
        ''' without a null check.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
            Dim Select_Cmd As New SqlCommand
            Dim Select_Cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim Select_DataAdapter As New SqlDataAdapter
            Dim Select_DataSet As New DataSet
            Dim SheetName As String = TableName_

            Select_By_RowID = Nothing
            Try
                Select_Cn.Open()
                Select_Cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
                With Select_Cmd
                    .Connection = Select_Cn
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                Select_DataAdapter.SelectCommand = Select_Cmd
                ' Fill names its table after TableName_, and Tables(0) below returns that one
                ' table. When no row matches, the result is an empty table, not Nothing.
                Select_DataAdapter.Fill(Select_DataSet, SheetName)

            Catch SqlExc_ As SqlException
                Msg.ErrSql(Msg.GetFarsiException(SqlExc_))
                Select_By_RowID = New DataTable(SheetName)
                Exit Function
            Finally
                Select_Cmd.Dispose()
                Select_DataAdapter.Dispose()
                If Select_Cn.State = ConnectionState.Open Then
                    Select_Cn.Close()
                End If
            End Try

            Select_By_RowID = Select_DataSet.Tables(0)
        End Function
        ''' <summary>
        ''' Lists the children of one parent in the current company; pass -1 as the parent to list
        ''' the roots. Each row adds Count_SubItems, the parent's code and name, and the inserting
        ''' and updating user names. Where_ is pasted raw after "WHERE (1=1)" of an outer query over
        ''' the aliased result Q, so it must start with AND or OR and may use the computed columns.
        ''' It returns Nothing on a SqlException.
        ''' </summary>
        Public Function Select_All_(ByVal IsActive_ As ERP_Common.Enums.IsActive, ByVal AC_ExpenseCenter_ID_ As Long, ByVal Where_ As String) As DataTable
            Dim Select_Cmd As New SqlCommand
            Dim Select_Cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim Select_DataAdapter As New SqlDataAdapter
            Dim Select_DataSet As New DataSet
            Dim SheetName As String = TableName_

            Select_All_ = Nothing
            Try
                Dim IsActiveWhere As String = ""
                ' Any IsActive value other than these three leaves the filter empty, the same as
                ' All.
                Select Case IsActive_
                    Case ERP_Common.Enums.IsActive.All
                        IsActiveWhere = ""
                    Case ERP_Common.Enums.IsActive.YES
                        IsActiveWhere = "and (A." & IsActive & "=1)"
                    Case ERP_Common.Enums.IsActive.No
                        IsActiveWhere = "and (A." & IsActive & "=0)"
                End Select

                Dim Select_Part_1 As String = ""
                Select_Part_1 &= "SELECT A.*" & vbCrLf
                ' The correlated count gives the number of direct children. The caller can tell
                ' leaves (0) from branches without another query.
                Select_Part_1 &= ",(SELECT COUNT(*) FROM AC_ExpenseCenter ExC WHERE (ExC.AC_ExpenseCenter_ID = A.RowID)) AS Count_SubItems" & vbCrLf
                Select_Part_1 &= ",EC.RowCode AS AC_ExpenseCenter_ID_C" & vbCrLf
                Select_Part_1 &= ",EC.RowName AS AC_ExpenseCenter_ID_N" & vbCrLf
                Select_Part_1 &= ",U1.RowName AS InsertedBy_N" & vbCrLf
                Select_Part_1 &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
                Select_Part_1 &= "FROM " & SheetName & " A" & vbCrLf
                Select_Part_1 &= "LEFT JOIN AC_ExpenseCenter EC ON A.AC_ExpenseCenter_ID = EC.RowID" & vbCrLf
                Select_Part_1 &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                Select_Part_1 &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf

                Select_Part_1 &= "WHERE (1=1)" & vbCrLf
                Select_Part_1 &= "AND (A." & GN_Company_ID & " = @" & GN_Company_ID & ")" & vbCrLf

                ' SQL equality never matches NULL, so roots need the IS NULL form. The -1 itself
                ' is never compared in SQL even though it is still passed as a parameter.
                If AC_ExpenseCenter_ID_ = -1 Then
                    Select_Part_1 &= "AND (A." & AC_ExpenseCenter_ID & " IS NULL)" & vbCrLf
                Else
                    Select_Part_1 &= "AND (A." & AC_ExpenseCenter_ID & " = @" & AC_ExpenseCenter_ID & ")" & vbCrLf
                End If

                Select_Part_1 &= IsActiveWhere & vbCrLf

                Dim Select_ As String = ""
                Select_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Select_ &= "SELECT * FROM " & vbCrLf
                ' The inner query is wrapped as Q so that Where_ can filter on the aliases
                ' Count_SubItems, AC_ExpenseCenter_ID_C and the rest.
                Select_ &= "(" & Select_Part_1 & ")Q" & vbCrLf
                Select_ &= "WHERE (1=1) " & vbCrLf
                Select_ &= Where_ & vbCrLf
                Select_ &= "" & vbCrLf

                Select_Cn.Open()
                With Select_Cmd
                    .Connection = Select_Cn
                    .CommandType = CommandType.Text
                    .CommandText = Select_
                    .Parameters.AddWithValue("@" & GN_Company_ID, ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@" & AC_ExpenseCenter_ID, AC_ExpenseCenter_ID_)
                End With

                Select_DataAdapter.SelectCommand = Select_Cmd
                Select_DataAdapter.Fill(Select_DataSet, SheetName)

            Catch SqlExc_ As SqlException
                Msg.ErrSql(Msg.GetFarsiException(SqlExc_))
                Exit Function
            Finally
                Select_Cmd.Dispose()
                Select_DataAdapter.Dispose()
                If Select_Cn.State = ConnectionState.Open Then
                    Select_Cn.Close()
                End If
            End Try

            Select_All_ = Select_DataSet.Tables(0)
        End Function
        ''' <summary>
        ''' Searches the current company's rows, returning RowID, both paths, the parent, IsActive
        ''' and RowLevel. FullRowCode_ is matched as a prefix. FullRowName_ is matched as a
        ''' substring in its given form, its Farsi form and its Arabic form. An empty FullRowCode_
        ''' makes the prefix test "LIKE '%'", so every row with a non-null FullRowCode matches
        ''' regardless of the name. It returns Nothing on a SqlException.
        ''' </summary>
        Public Function Select_All_LastNode(ByVal IsActive_ As ERP_Common.Enums.IsActive, ByVal FullRowCode_ As String, ByVal FullRowName_ As String, ByVal OnlyShowLastNodes_ As Boolean) As DataTable
            Dim Select_Cmd As New SqlCommand
            Dim Select_Cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim Select_DataAdapter As New SqlDataAdapter
            Dim Select_DataSet As New DataSet
            Dim SheetName As String = TableName_

            Select_All_LastNode = Nothing
            Try
                Dim IsActiveWhere As String = ""
                Select Case IsActive_
                    Case ERP_Common.Enums.IsActive.All
                        IsActiveWhere = ""
                    Case ERP_Common.Enums.IsActive.YES
                        IsActiveWhere = "and (A." & IsActive & "=1)"
                    Case ERP_Common.Enums.IsActive.No
                        IsActiveWhere = "and (A." & IsActive & "=0)"
                End Select

                Dim Select_Part_1 As String = ""
                Select_Part_1 &= "SELECT A." & RowID & vbCrLf
                Select_Part_1 &= ",A." & FullRowCode & vbCrLf
                Select_Part_1 &= ",A." & FullRowName & vbCrLf
                Select_Part_1 &= ",A." & AC_ExpenseCenter_ID & vbCrLf
                Select_Part_1 &= ",A." & IsActive & vbCrLf
                Select_Part_1 &= ",A." & RowLevel & vbCrLf
                Select_Part_1 &= "FROM " & SheetName & " A" & vbCrLf
                Select_Part_1 &= "WHERE (1=1) " & vbCrLf
                Select_Part_1 &= "AND (A." & GN_Company_ID & " = @" & GN_Company_ID & ")" & vbCrLf
                If OnlyShowLastNodes_ Then
                    ' Keeps only leaves by dropping any RowID that appears as some row's parent.
                    ' The ISNULL to -1 is needed because roots have NULL parents, and NOT IN
                    ' against a list that contains NULL yields no rows at all.
                    Select_Part_1 &= "AND (A." & RowID & " NOT IN (SELECT ISNULL(EC." & AC_ExpenseCenter_ID & ",-1) FROM " & SheetName & " EC))" & vbCrLf
                End If
                Select_Part_1 &= "and  ((A." & FullRowCode & " LIKE N'' + @" & FullRowCode & " + '%')" & vbCrLf
                Select_Part_1 &= "or ((A." & FullRowName & " LIKE N'%' + @" & FullRowName & " + '%')" & vbCrLf
                ' The name is searched three ways because the GetFarsi and GetArabic forms can
                ' differ from the input in their characters. Stored names written in either form
                ' still match.
                Select_Part_1 &= "or   (A." & FullRowName & " LIKE N'%' + @FullRowName_Farsi + '%')" & vbCrLf
                Select_Part_1 &= "or   (A." & FullRowName & " LIKE N'%' + @FullRowName_Arabic + '%')))" & vbCrLf
                Select_Part_1 &= IsActiveWhere & vbCrLf
                Select_Part_1 &= "" & vbCrLf

                Dim Select_ As String = ""
                Select_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Select_ &= Select_Part_1 & vbCrLf
                Select_ &= "" & vbCrLf

                Select_Cn.Open()
                With Select_Cmd
                    .Connection = Select_Cn
                    .CommandType = CommandType.Text
                    .CommandText = Select_
                    .Parameters.AddWithValue("@" & GN_Company_ID, ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@" & FullRowCode, FullRowCode_)
                    .Parameters.AddWithValue("@" & FullRowName, FullRowName_)
                    .Parameters.AddWithValue("@FullRowName_Farsi", Validating.GetFarsi(FullRowName_))
                    .Parameters.AddWithValue("@FullRowName_Arabic", Validating.GetArabic(FullRowName_))
                End With

                Select_DataAdapter.SelectCommand = Select_Cmd
                Select_DataAdapter.Fill(Select_DataSet, SheetName)

            Catch SqlExc_ As SqlException
                Msg.ErrSql(Msg.GetFarsiException(SqlExc_))
                Exit Function
            Finally
                Select_Cmd.Dispose()
                Select_DataAdapter.Dispose()
                If Select_Cn.State = ConnectionState.Open Then
                    Select_Cn.Close()
                End If
            End Try

            Select_All_LastNode = Select_DataSet.Tables(0)
        End Function
#End Region

#Region "GetExtendedInfoMethods"
        ''' <summary>
        ''' Builds the full dash-joined code and name path of one row by walking upward. Each step
        ''' prepends the parent's code and name and adds one to the level. For example, with
        ''' grandchild 3, parent 02 and root 1, the levels are "3", "02-3" and "1-02-3". TOP(1)
        ''' ordered by level descending returns the root-most result, "1-02-3". The result is empty
        ''' if no row has RowID_, and Nothing on a SqlException.
        ''' </summary>
        Public Function Get_FullPathInfo(ByVal RowID_ As Long) As DataTable
            Dim Select_Cmd As New SqlCommand
            Dim Select_Cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim Select_DataAdapter As New SqlDataAdapter
            Dim Select_DataSet As New DataSet
            Dim SheetName As String = TableName_

            Get_FullPathInfo = Nothing
            Try
                Dim Sql_CTE As String = ""
                Sql_CTE &= "WITH CTE (" & RowID & " , " & FullRowCode & " , " & FullRowName & " ," & AC_ExpenseCenter_ID & ", " & RowLevel & ")" & vbCrLf
                Sql_CTE &= "AS " & vbCrLf
                Sql_CTE &= "(" & vbCrLf
                Sql_CTE &= "SELECT A." & RowID & vbCrLf
                ' The anchor is cast to NVARCHAR(4000) because a recursive CTE needs matching
                ' column types in its anchor and recursive parts. The concatenated paths also need
                ' room to grow beyond the 50-character columns.
                Sql_CTE &= ",CAST(A." & RowCode & " AS NVARCHAR(4000)) " & vbCrLf
                Sql_CTE &= ",CAST(A." & RowName & " AS NVARCHAR(4000)) " & vbCrLf
                Sql_CTE &= ",A." & AC_ExpenseCenter_ID & vbCrLf
                Sql_CTE &= ", 1 as " & RowLevel & vbCrLf
                Sql_CTE &= "FROM dbo." & TableName_ & " A" & vbCrLf
                Sql_CTE &= "WHERE (" & "A." & RowID & " = @" & RowID & ")" & vbCrLf
                Sql_CTE &= "UNION ALL" & vbCrLf
                Sql_CTE &= "SELECT A." & RowID & vbCrLf
                Sql_CTE &= ",A." & RowCode & " + '-' + CTE." & FullRowCode & vbCrLf
                Sql_CTE &= ",A." & RowName & " + '-' + CTE." & FullRowName & " " & vbCrLf
                Sql_CTE &= ",A." & AC_ExpenseCenter_ID & vbCrLf
                Sql_CTE &= ",CTE." & RowLevel & " + 1" & vbCrLf
                Sql_CTE &= "FROM CTE " & vbCrLf
                ' The join follows each row's parent link upward and stops once a row has a NULL
                ' parent.
                Sql_CTE &= "INNER JOIN " & TableName_ & " A ON CTE." & AC_ExpenseCenter_ID & " = A." & RowID & vbCrLf
                Sql_CTE &= ")" & vbCrLf
                Sql_CTE &= "" & vbCrLf

                Dim Select_ As String = ""
                Select_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                ' The semicolon ends the SET statement before WITH, because SQL Server requires
                ' the statement before a CTE to be terminated.
                Select_ &= ";" & Sql_CTE & vbCrLf
                Select_ &= "SELECT TOP(1) " & vbCrLf
                Select_ &= "CTE." & FullRowCode & ",CTE." & FullRowName & vbCrLf
                Select_ &= "FROM CTE ORDER BY CTE." & RowLevel & " DESC " & vbCrLf
                Select_ &= "" & vbCrLf

                Select_Cn.Open()
                With Select_Cmd
                    .Connection = Select_Cn
                    .CommandType = CommandType.Text
                    .CommandText = Select_
                    .Parameters.AddWithValue("@" & ERP_DatabaseLayer.Accounting.AC_ExpenseCenter.RowID, RowID_)
                End With

                Select_DataAdapter.SelectCommand = Select_Cmd
                Select_DataAdapter.Fill(Select_DataSet, SheetName)

            Catch SqlExc_ As SqlException
                Msg.ErrSql(Msg.GetFarsiException(SqlExc_))
                Exit Function
            Finally
                Select_Cmd.Dispose()
                Select_DataAdapter.Dispose()
                If Select_Cn.State = ConnectionState.Open Then
                    Select_Cn.Close()
                End If
            End Try

            Get_FullPathInfo = Select_DataSet.Tables(0)
        End Function
        ''' <summary>
        ''' Returns the distinct RowLevel values, ascending, that occur in the current company, one
        ''' row per level. The levels are read from AC_ExpenseCenter_View; the join to the base
        ''' table exists only to apply the company filter.
        ''' </summary>
        Public Function Get_RowLevel() As DataTable
            Dim Select_Cmd As New SqlCommand
            Dim Select_Cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim Select_DataAdapter As New SqlDataAdapter
            Dim Select_DataSet As New DataSet
            Dim SheetName As String = TableName_

            Get_RowLevel = Nothing
            Try
                Dim Select_ As String = ""
                Select_ &= "SELECT A." & RowLevel & vbCrLf
                Select_ &= "FROM AC_ExpenseCenter_View A" & vbCrLf
                Select_ &= "INNER JOIN AC_ExpenseCenter AT ON A.RowID = AT.RowID" & vbCrLf
                Select_ &= "WHERE (AT." & GN_Company_ID & " = @" & GN_Company_ID & ")" & vbCrLf
                Select_ &= "GROUP BY A." & RowLevel & vbCrLf
                Select_ &= "ORDER BY A." & RowLevel & " ASC" & vbCrLf
                Select_ &= "" & vbCrLf

                Dim Select_Tmp_ As String = ""
                Select_Tmp_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Select_Tmp_ &= Select_ & vbCrLf
                Select_Tmp_ &= "" & vbCrLf

                Select_Cn.Open()
                With Select_Cmd
                    .Connection = Select_Cn
                    .CommandType = CommandType.Text
                    .CommandText = Select_Tmp_
                    .Parameters.AddWithValue("@" & GN_Company_ID, ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                End With

                Select_DataAdapter.SelectCommand = Select_Cmd
                Select_DataAdapter.Fill(Select_DataSet, SheetName)

            Catch SqlExc_ As SqlException
                Msg.ErrSql(Msg.GetFarsiException(SqlExc_))
                Exit Function
            Finally
                Select_Cmd.Dispose()
                Select_DataAdapter.Dispose()
                If Select_Cn.State = ConnectionState.Open Then
                    Select_Cn.Close()
                End If
            End Try

            Get_RowLevel = Select_DataSet.Tables(0)
        End Function
#End Region

#Region "IsUnique"
        ''' <summary>
        ''' Returns True when no other row under the same parent in the current company has this
        ''' code in its given, Farsi or Arabic form. Pass -1 as the parent to check among roots.
        ''' RowID_ excludes the row being edited; for a new row, pass an ID that no row has. A
        ''' SqlException is shown and yields False, so a database error reads as "not unique".
        ''' </summary>
        Public Function IsUnique_RowCode(ByVal RowCode_ As String, ByVal RowID_ As Long, ByVal AC_ExpenseCenter_ID_ As Long) As Boolean
            Dim Select_Cmd As New SqlCommand
            Dim Select_Cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
            IsUnique_RowCode = False
            Try
                Dim Sql_ As String = ""
                Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sql_ &= "SELECT COUNT(*) " & vbCrLf
                Sql_ &= "FROM " & TableName_ & " A" & vbCrLf
                Sql_ &= "WHERE (A." & GN_Company_ID & " = @" & GN_Company_ID & ")" & vbCrLf
                If AC_ExpenseCenter_ID_ = -1 Then
                    Sql_ &= "AND (A." & AC_ExpenseCenter_ID & " IS NULL)" & vbCrLf
                Else
                    Sql_ &= "AND (A." & AC_ExpenseCenter_ID & " = @" & AC_ExpenseCenter_ID & ")" & vbCrLf
                End If
                ' LIKE with nothing added around the parameter compares the whole value, not a
                ' prefix or a substring.
                Sql_ &= "AND ((A." & RowCode & " LIKE N'' + @" & RowCode & " + '')" & vbCrLf
                Sql_ &= "OR (A." & RowCode & " LIKE N'' + @RowCode_Farsi + '')" & vbCrLf
                Sql_ &= "OR (A." & RowCode & " LIKE N'' + @RowCode_Arabic + ''))" & vbCrLf

                Sql_ &= "AND (A." & RowID & " <> @" & RowID & ")" & vbCrLf
                Sql_ &= "" & vbCrLf

                Select_Cn.Open()
                With Select_Cmd
                    .Connection = Select_Cn
                    .CommandType = CommandType.Text
                    .CommandText = Sql_
                    .Parameters.AddWithValue("@" & GN_Company_ID, ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@" & RowCode, RowCode_)
                    .Parameters.AddWithValue("@RowCode_Farsi", Validating.GetFarsi(RowCode_))
                    .Parameters.AddWithValue("@RowCode_Arabic", Validating.GetArabic(RowCode_))
                    .Parameters.AddWithValue("@" & ERP_DatabaseLayer.Accounting.AC_ExpenseCenter.RowID, RowID_)
                    .Parameters.AddWithValue("@" & AC_ExpenseCenter_ID, AC_ExpenseCenter_ID_)
                End With

                Dim RCount As Long = 0
                ' COUNT(*) always returns one row, so the default of 0 only matters if the value
                ' comes back null.
                RCount = GetNumericValue(Select_Cmd.ExecuteScalar, 0)
                If (RCount) = 0 Then
                    IsUnique_RowCode = True
                    Exit Function
                Else
                    IsUnique_RowCode = False
                    Exit Function
                End If

            Catch SqlExc_ As SqlException
                Msg.ErrSql(Msg.GetFarsiException(SqlExc_))
                Exit Function
            Finally
                Select_Cmd = Nothing
                If Select_Cn.State = ConnectionState.Open Then
                    Select_Cn.Close()
                End If
            End Try
        End Function
        ''' <summary>
        ''' Same sibling-scope check as IsUnique_RowCode, applied to RowName, but it uses plain
        ''' equality instead of LIKE. It returns True only for a zero count, and False on a
        ''' SqlException.
        ''' </summary>
        Public Function IsUnique_RowName(ByVal RowName_ As String, ByVal RowID_ As Long, ByVal AC_ExpenseCenter_ID_ As Long) As Boolean
            Dim Select_Cmd As New SqlCommand
            Dim Select_Cn As New SqlConnection(ERP_Common.PublicVariables.CnString)

            IsUnique_RowName = False

            Try
                Dim Sql_ As String = ""
                Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sql_ &= "SELECT COUNT(*) " & vbCrLf
                Sql_ &= "FROM " & TableName_ & " A" & vbCrLf
                Sql_ &= "WHERE (A." & GN_Company_ID & " = @" & GN_Company_ID & ")" & vbCrLf
                If AC_ExpenseCenter_ID_ = -1 Then
                    Sql_ &= "AND (A." & AC_ExpenseCenter_ID & " IS NULL)" & vbCrLf
                Else
                    Sql_ &= "AND (A." & AC_ExpenseCenter_ID & " = @" & AC_ExpenseCenter_ID & ")" & vbCrLf
                End If
                Sql_ &= "AND ((A." & RowName & " = N'' + @" & RowName & " + '')" & vbCrLf
                Sql_ &= "OR (A." & RowName & " = N'' + @RowName_Farsi + '')" & vbCrLf
                Sql_ &= "OR (A." & RowName & " = N'' + @RowName_Arabic + ''))" & vbCrLf

                Sql_ &= "AND (A." & RowID & " <> @" & RowID & ")" & vbCrLf
                Sql_ &= "" & vbCrLf

                Select_Cn.Open()
                With Select_Cmd
                    .Connection = Select_Cn
                    .CommandType = CommandType.Text
                    .CommandText = Sql_
                    .Parameters.AddWithValue("@" & GN_Company_ID, ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@" & RowName, RowName_)
                    .Parameters.AddWithValue("@RowName_Farsi", Validating.GetFarsi(RowName_))
                    .Parameters.AddWithValue("@RowName_Arabic", Validating.GetArabic(RowName_))
                    .Parameters.AddWithValue("@" & ERP_DatabaseLayer.Accounting.AC_ExpenseCenter.RowID, RowID_)
                    .Parameters.AddWithValue("@" & AC_ExpenseCenter_ID, AC_ExpenseCenter_ID_)
                End With

                Dim RCount As Long = 0
                RCount = GetNumericValue(Select_Cmd.ExecuteScalar, 0)
                If (RCount) = 0 Then
                    IsUnique_RowName = True
                    Exit Function
                Else
                    IsUnique_RowName = False
                    Exit Function
                End If

            Catch SqlExc_ As SqlException
                Msg.ErrSql(Msg.GetFarsiException(SqlExc_))
                Exit Function
            Finally
                Select_Cmd = Nothing
                If Select_Cn.State = ConnectionState.Open Then
                    Select_Cn.Close()
                End If
            End Try
        End Function
#End Region

#Region "Miscellaneous Query"
        ''' <summary>
        ''' Returns the row RowID_ and all its descendants with freshly computed paths. The codes
        ''' and names are built downward from RowID_ and joined with '-', and RowLevel starts at 1
        ''' for RowID_ itself. The query runs on its own connection, and Fill opens and closes it
        ''' because it is closed. Under READ UNCOMMITTED it can see rows that the caller's
        ''' transaction wrote but has not committed, such as the row Insert_ just added. It returns
        ''' Nothing on a SqlException.
        ''' </summary>
        Public Function Select_AccountAndSubAccountsForUpdateFullRowCode(ByVal RowID_ As Long) As DataTable
            Dim Select_Cmd As New SqlCommand
            Dim Select_Cn As New SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim Select_DataAdapter As New SqlDataAdapter
            Dim Select_DataSet As New DataSet
            Dim SheetName As String = TableName_

            Select_AccountAndSubAccountsForUpdateFullRowCode = Nothing
            Try
                Dim Select_ As String = ""
                Select_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Select_ &= "WITH CTE (" & RowID & " , " & FullRowCode & " , " & FullRowName & " ," & AC_ExpenseCenter_ID & "," & IsActive & ", " & RowLevel & ")" & vbCrLf
                Select_ &= "AS" & vbCrLf
                Select_ &= "(" & vbCrLf
                Select_ &= "SELECT A." & RowID & " " & vbCrLf
                Select_ &= ",CAST(A." & RowCode & " AS NVARCHAR(4000)) " & vbCrLf
                Select_ &= ",CAST(A." & RowName & " AS NVARCHAR(4000)) " & vbCrLf
                Select_ &= ", A." & AC_ExpenseCenter_ID & " " & vbCrLf
                Select_ &= ", A." & IsActive & vbCrLf
                Select_ &= ", 1 AS " & RowLevel & vbCrLf
                Select_ &= "FROM dbo." & TableName_ & " A" & vbCrLf
                Select_ &= "WHERE (" & "A." & RowID & " = @" & RowID & ")" & vbCrLf
                Select_ &= "UNION ALL" & vbCrLf
                Select_ &= "SELECT A." & RowID & " " & vbCrLf
                Select_ &= ", CTE." & FullRowCode & " + '-' + A." & RowCode & " " & vbCrLf
                Select_ &= ", CTE." & FullRowName & " + '-' +  A." & RowName & " " & vbCrLf
                Select_ &= ",A." & AC_ExpenseCenter_ID & vbCrLf
                Select_ &= ",A." & IsActive & vbCrLf
                Select_ &= ", CTE." & RowLevel & " + 1" & vbCrLf
                Select_ &= "FROM CTE " & vbCrLf
                ' Unlike Get_FullPathInfo, this join goes from parent to children: each child
                ' appends its own code and name to the parent's path.
                Select_ &= "INNER JOIN dbo." & TableName_ & " A ON  CTE." & RowID & " = A." & AC_ExpenseCenter_ID & vbCrLf
                Select_ &= ")" & vbCrLf
                Select_ &= "SELECT CTE.* " & vbCrLf
                Select_ &= "FROM CTE" & vbCrLf
                Select_ &= "" & vbCrLf

                With Select_Cmd
                    .Connection = Select_Cn
                    .CommandType = CommandType.Text
                    .CommandText = Select_
                    .Parameters.AddWithValue("@" & ERP_DatabaseLayer.Accounting.AC_ExpenseCenter.RowID, RowID_)
                End With

                Select_DataAdapter.SelectCommand = Select_Cmd
                Select_DataAdapter.Fill(Select_DataSet, SheetName)

            Catch SqlExc_ As SqlException
                Msg.ErrSql(Msg.GetFarsiException(SqlExc_))
                Exit Function
            Finally
                Select_Cmd.Dispose()
                Select_DataAdapter.Dispose()
                If Select_Cn.State = ConnectionState.Open Then
                    Select_Cn.Close()
                End If
            End Try

            Select_AccountAndSubAccountsForUpdateFullRowCode = Select_DataSet.Tables(0)
        End Function
        ''' <summary>
        ''' Follows parent links upward through Get_AC_ExpenseCenter_ID until a row has no parent,
        ''' and returns that last ID. A root returns itself. For grandchild N under P under root R,
        ''' the steps are P, then R, then -1, and the result is R. Each step is a separate
        ''' Select_By_RowID query.
        ''' </summary>
        Public Function Get_MostUpperRowID(ByVal RowID_ As Long) As Long
            Get_MostUpperRowID = RowID_
            Dim AC_ExpenseCenter_ID_ As Long = Get_AC_ExpenseCenter_ID(RowID_)
            If AC_ExpenseCenter_ID_ = -1 Then Exit Function
            Get_MostUpperRowID = AC_ExpenseCenter_ID_
            While (AC_ExpenseCenter_ID_ <> -1)
                AC_ExpenseCenter_ID_ = Me.Get_AC_ExpenseCenter_ID(AC_ExpenseCenter_ID_)
                If AC_ExpenseCenter_ID_ <> -1 Then
                    Get_MostUpperRowID = AC_ExpenseCenter_ID_
                End If
            End While
        End Function
        ''' <summary>
        ''' Returns the parent ID of RowID_, or -1 when the row is a root or was not found. The
        ''' parent column is read with a default of -1, and that value is passed through unchanged.
        ''' </summary>
        Public Function Get_AC_ExpenseCenter_ID(ByVal RowID_ As Long) As Long
            Get_AC_ExpenseCenter_ID = -1
            Dim dt As DataTable = Me.Select_By_RowID(RowID_)
            If (dt.Rows.Count > 0) Then
                Dim AC_ExpenseCenter_ID_ As Long = CLng(GetNumericValue(dt.Rows(0)(AC_ExpenseCenter_ID), -1))
                If (AC_ExpenseCenter_ID_ <> -1) Then
                    Get_AC_ExpenseCenter_ID = AC_ExpenseCenter_ID_
                End If
            End If
        End Function
        ''' <summary>
        ''' Writes one AC_ExpenseCenterPath row for the new row itself and one more for each
        ''' ancestor, each with that node's RowLevel and a fresh unique identifier, all on the same
        ''' transaction. For N at level 3 under P (2) under R (1), the rows are (N,3,N), (N,2,P) and
        ''' (N,1,R). It returns False if any insert fails, and on a SqlException, which is shown as
        ''' a message.
        ''' </summary>
        Private Function Insert_Path(ByVal AC_ExpenseCenter_ID_ As Long) As Boolean
            Insert_Path = False
            Try

                Dim dt As DataTable
                Dim acPath As New AC_ExpenseCenterPath(Transaction_, Connection_)

                Dim FatherID As Long = -1
                Dim FatherRowLevel As Integer = -1
                ' The first read is of the new row itself. It gives the parent to climb to and the
                ' RowLevel that Update_FullRowCode already wrote.
                dt = Me.Select_By_RowID(AC_ExpenseCenter_ID_)
                If (dt.Rows.Count > 0) Then
                    FatherID = CLng(GetNumericValue(dt.Rows(0)(AC_ExpenseCenter_ID), -1))
                    FatherRowLevel = CInt(GetNumericValue(dt.Rows(0)(AC_ExpenseCenter.RowLevel), -1))
                End If

                Dim UniqueIdentifierValue As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString
                If Not acPath.Insert_(AC_ExpenseCenter_ID_, FatherRowLevel, AC_ExpenseCenter_ID_, UniqueIdentifierValue) Then Exit Function
                ' Each pass reads the current ancestor. The row's own RowID becomes the path
                ' target, its parent becomes the next ancestor, and the pass ends when that parent
                ' reads as -1.
                While (FatherID > -1)
                    dt = Nothing
                    dt = Me.Select_By_RowID(FatherID)
                    Dim Father_Father_ID As Long = -1
                    If (dt.Rows.Count > 0) Then
                        ' Despite its name, Father_Father_ID holds the RowID of the ancestor just
                        ' read, which is the node this path row points to.
                        Father_Father_ID = CLng(GetNumericValue(dt.Rows(0)(RowID), -1))
                        FatherID = CLng(GetNumericValue(dt.Rows(0)(AC_ExpenseCenter_ID), -1))
                        FatherRowLevel = CInt(GetNumericValue(dt.Rows(0)(AC_ExpenseCenter.RowLevel), -1))
                    End If

                    UniqueIdentifierValue = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier().ToString
                    If Not acPath.Insert_(AC_ExpenseCenter_ID_, FatherRowLevel, Father_Father_ID, UniqueIdentifierValue) Then Exit Function
                End While
                Insert_Path = True
            Catch SqlExc As SqlException
                Msg.ErrSql(Msg.GetFarsiException(SqlExc))
            Finally
            End Try
        End Function
#End Region
    End Class
End Namespace
