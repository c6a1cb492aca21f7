' Reads and writes rows of the AC_AccountFloat table for the company of the current session.
' Insert_, Update_, Update_2 and Delete_ build their commands through SQL_Builder from parallel
' arrays of column names and values. They run those commands on the Connection and Transaction the
' caller supplies, so several writes can share one transaction. The Select and IsUnique methods
' open their own connection from CnString and read with READ UNCOMMITTED. CanEdit and CanDelete
' rest on Select_By_RowID. Each Try block catches only SqlException and hands it to ErrSql; other
' exceptions reach the caller.
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports WelmeviaLibrary.Msg
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.WelmeviaSQL
Imports ERP_Common
Imports ERP_Common.Common
Imports ERP_Common.PublicVariables
Namespace Accounting
''' <summary>
''' An instance holds no state except the connection and transaction used by the write methods.
''' Company, user and connection string come from the shared CurrentCompanyInfo_, CurrentUserInfo_
''' and CnString.
''' </summary>
Public Class AC_AccountFloat
#Region "FinancePeriodTypes Properties"
    ''' <summary>
    ''' Use this constructor when the writes must join an open connection and its transaction. Both
    ''' are stored as given, and a Transaction of Nothing makes the commands run without one.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves Connection and Transaction as Nothing. Set them through the properties before calling
    ''' Insert_, Update_, Update_2 or Delete_, because those commands never open a connection
    ''' themselves. The Select and IsUnique methods work without them.
    ''' </summary>
    Public Sub New()

    End Sub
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
#End Region
#Region "FinancePeriodTypes Public Methods"
    '***************************************
    Public Function Insert_(ByVal AC_AccountFloatGroup_ID_ As Long, _
                            ByVal RowCode_ As String, _
                            ByVal RowName_ As String, _
                            ByVal RowDesc_ As String, _
                            Optional ByVal UniqueIdentifierValue_ As String = Nothing _
                            ) As Boolean
        '***************************************
        Dim Result As Boolean = False
        ' Starts as an empty command so that Finally can call Dispose even when building the real
        ' command fails; otherwise it would still be Nothing at that point.
        Dim Insert_Command As New SqlClient.SqlCommand
        Try
            '----------------------------------------
            Dim GN_Company_ID_ As Integer = CurrentCompanyInfo_.RowID
            ' RowCodeSort is always derived from RowCode with the same call and width 10, here and
            ' in Update_ and Update_2, so the two columns stay in step on every write path.
            Dim RowCodeSort_ As String = ERP_Common.Common.Common.GetRowCodeSort(RowCode_, 10)
            Dim InsertedBy_ As Integer = CurrentUserInfo_.RowID
            '----------------------------------------
            Dim FDateInsert_ As String = FarsiDate.strFarsiDate
            Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
            '----------------------------------------
            Dim Key_Value_Pair_Insert() = {GN_Company_ID_, _
                                           AC_AccountFloatGroup_ID_, _
                                           RowCode_, _
                                           RowCodeSort_, _
                                           RowName_, _
                                           RowDesc_, _
                                           InsertedBy_, _
                                           FDateInsert_, _
                                           FTimeInsert_, _
                                           UniqueIdentifierValue_ _
                                           }
            '----------------------------------------
            Dim Field_Name_Coma_Separated_For_Insert() = {GN_Company_ID, _
                                                           AC_AccountFloatGroup_ID, _
                                                           RowCode, _
                                                           RowCodeSort, _
                                                           RowName, _
                                                           RowDesc, _
                                                           InsertedBy, _
                                                           FDateInsert, _
                                                           FTimeInsert, _
                                                           "UniqueIdentifierValue" _
                                                           }
            '----------------------------------------
            Insert_Command = SQL_Builder.Build_Insert_Command(TableName_, Field_Name_Coma_Separated_For_Insert, Key_Value_Pair_Insert)
            ' The command is bound to the caller's connection and transaction. The connection must
            ' already be open. When the connection has a pending transaction, that same
            ' transaction must be set here, or SqlClient refuses to run the command.
            With Insert_Command
                .Connection = Connection_
                .Transaction = Transaction_
                ' An affected-row count above zero is the only success signal. After a
                ' SqlException, Result stays False.
                Dim Res As Integer = Insert_Command.ExecuteNonQuery
                If Res > 0 Then
                    Result = True
                End If
            End With
        Catch SqlExc As SqlClient.SqlException
            ' ErrSql receives the text built by GetFarsiException. The exception is not rethrown,
            ' so the caller sees only the False result.
            ErrSql(GetFarsiException(SqlExc))
        Finally
            Insert_Command.Dispose()
        End Try
        Return Result
    End Function
    '***************************************
    Public Function Update_(ByVal RowID_ As Long, _
                            ByVal AC_AccountFloatGroup_ID_ As Integer, _
                            ByVal RowCode_ As String, _
                            ByVal RowName_ As String, _
                            ByVal RowDesc_ As String, _
                            ByVal IsActive_ As Boolean _
                            ) As Boolean
        '***************************************
        Dim Result As Boolean = False
        Dim Update_Command As New SqlClient.SqlCommand
        Try
            ' The sort key is derived again from the new code, so ordering follows a changed
            ' RowCode.
            Dim RowCodeSort_ As String = ERP_Common.Common.Common.GetRowCodeSort(RowCode_, 10)
            ' UpdatedBy and the update date and time come from the session and the client clock.
            ' InsertedBy and the insert stamps keep what Insert_ wrote.
            Dim UpdatedBy_ As Integer = CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
            ' These two values carry the <<Sql_Keyword>> tag with SQL text instead of plain data.
            ' GETDATE() supplies the server time, and RowUpdateVersion + 1 turns a stored version
            ' of 3 into 4 on this update.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
            '----------------------------------------
            Dim Key_Value_Pair_Update() = {AC_AccountFloatGroup_ID_, _
                                           RowCode_, _
                                           RowCodeSort_, _
                                           RowName_, _
                                           IsActive_, _
                                           RowDesc_, _
                                           UpdatedBy_, _
                                           FDateUpdate_, _
                                           FTimeUpdate_, _
                                           UpdateServerDateTime_, _
                                           RowUpdateVersion_ _
                                           }
            '----------------------------------------
            Dim Field_Name_Coma_Separated_For_Update() = {AC_AccountFloatGroup_ID, _
                                                           RowCode, _
                                                           RowCodeSort, _
                                                           RowName, _
                                                           IsActive, _
                                                           RowDesc, _
                                                           UpdatedBy, _
                                                           FDateUpdate, _
                                                           FTimeUpdate, _
                                                           UpdateServerDateTime, _
                                                           RowUpdateVersion _
                                                           }
            ' The 11 names and 11 values pair up by index, and IsActive is written only by this
            ' method, not by Update_2. The WHERE text names @RowID, which is added as a parameter
            ' below and must keep that exact spelling.
            Update_Command = SQL_Builder.Build_Update_Command(TableName_, _
                                                              Field_Name_Coma_Separated_For_Update, _
                                                              Key_Value_Pair_Update, _
                                                              "(RowID = @RowID)" _
                                                              )
            With Update_Command
                .Connection = Connection_
                .Transaction = Transaction_
                ' RowID_ goes in as a parameter rather than into the text. If no row has that
                ' RowID, ExecuteNonQuery returns 0 and the method returns False.
                .Parameters.AddWithValue("@RowID", RowID_)
                Dim Res As Integer = Update_Command.ExecuteNonQuery
                If Res > 0 Then
                    Result = True
                End If
            End With
        Catch SqlExc As SqlClient.SqlException
            ErrSql(GetFarsiException(SqlExc))
        Finally
            Update_Command.Dispose()
        End Try
        Return Result
    End Function
    '***************************************
    ' Renames a floating account (code and name) and keeps its other columns.
    Public Function Update_2(ByVal RowID_ As Long, ByVal RowCode_ As String, ByVal RowName_ As String) As Boolean
        Dim Result As Boolean = False
        Dim Update_Command As New SqlClient.SqlCommand
        Try
            ' The two arrays pair up by index, with 8 entries each. The values repeat the stamps
            ' of Update_, including the tagged expressions for server time and version, so a
            ' rename also raises RowUpdateVersion.
            Dim Field_Names_() As Object = {RowCode, RowCodeSort, RowName, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
            Dim Values_() As Object = {RowCode_, ERP_Common.Common.Common.GetRowCodeSort(RowCode_, 10), RowName_, CurrentUserInfo_.RowID, FarsiDate.strFarsiDate, WelmeviaLibrary.Common.Common.MyFormatTime(), "<<Sql_Keyword>> GETDATE() ", "<<Sql_Keyword>> (RowUpdateVersion + 1) "}
            Update_Command = SQL_Builder.Build_Update_Command(TableName_, Field_Names_, Values_, "(RowID = @RowID)")
            With Update_Command
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
                ' Returns False both when no row has RowID_ and after a SqlException has been
                ' reported.
                If Update_Command.ExecuteNonQuery > 0 Then Result = True
            End With
        Catch SqlExc As SqlClient.SqlException
            ErrSql(GetFarsiException(SqlExc))
        Finally
            Update_Command.Dispose()
        End Try
        Return Result
    End Function
    '***************************************
    Public Function Delete_(ByVal RowID_ As Long _
                            ) As Boolean
        '***************************************
        Dim Result As Boolean = False
        Dim Delete_Command As New SqlClient.SqlCommand
        Try
            ' The single name and value pair gives Build_Delete_Command the RowID that identifies
            ' the row to remove.
            Dim Field_Name_Coma_Separated_For_Delete() = {RowID}
            Dim Key_Value_Pair_Delete() = {RowID_}
            '----------------------------------------
            Delete_Command = SQL_Builder.Build_Delete_Command(TableName_, _
                                                              Field_Name_Coma_Separated_For_Delete, _
                                                              Key_Value_Pair_Delete _
                                                              )
            With Delete_Command
                .Connection = Connection_
                .Transaction = Transaction_
                ' Any SQL error during the delete ends in the SqlException branch with False. A
                ' missing row gives 0 affected rows, which also returns False.
                Dim Res As Integer = Delete_Command.ExecuteNonQuery
                If Res > 0 Then
                    Result = True
                End If
            End With
        Catch SqlExc As SqlClient.SqlException
            ErrSql(GetFarsiException(SqlExc))
        Finally
            Delete_Command.Dispose()
        End Try
        Return Result
    End Function
    ''' <summary>The row can be edited while it exists.</summary>
    Public Function CanEdit(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
        ' ClearErr runs first so that Err_ keeps no description from an earlier call when the row
        ' is found.
        Err_.ClearErr()
        ' Existence is the only test. Select_By_RowID also returns an empty table after a
        ' SqlException, so a failed lookup is treated like a missing row.
        If Select_By_RowID(RowID_).Rows.Count > 0 Then Return True
        Err_.ErrDesc = "رکورد انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد"
        ' The message is stored in Err_.ErrDesc in either case. IsShowErrMsg_ only decides whether
        ' it is shown at once.
        If IsShowErrMsg_ Then Err_.MsgErr()
        Return False
    End Function
    ''' <summary>The row can be deleted while it exists; the database refuses a row still in use.</summary>
    Public Function CanDelete(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
        Err_.ClearErr()
        ' This is the same test as CanEdit with a different message. Nothing here checks for rows
        ' that refer to this one, so the later Delete_ can still fail.
        If Select_By_RowID(RowID_).Rows.Count > 0 Then Return True
        Err_.ErrDesc = "رکورد انتخاب شده در پایگاه داده یافت نشد، امکان حذف وجود ندارد"
        If IsShowErrMsg_ Then Err_.MsgErr()
        Return False
    End Function
    '***************************************
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        '***************************************
        Dim ds As New DataSet
        Dim da As New SqlClient.SqlDataAdapter
        ' Reads use a fresh connection from CnString, not Connection_, so they run outside the
        ' caller's transaction.
        Dim cn As New SqlClient.SqlConnection(CnString)
        Dim cmd As New SqlClient.SqlCommand
        Try
            cn.Open()
            ' The filter text uses @RowID, which is supplied as a parameter on the next lines.
            cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With cmd
                .Connection = cn
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            da.SelectCommand = cmd
            ' Fill leaves cn open because cn was already open before the call; Finally closes it.
            da.Fill(ds)
        Catch SqlExc As SqlClient.SqlException
            ErrSql(GetFarsiException(SqlExc))
        Finally
            cmd.Dispose()
            da.Dispose()
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
        ' If Fill never ran, the DataSet has no tables, so an empty DataTable is returned and
        ' callers can still read Rows.Count.
        Return If(ds.Tables.Count > 0, ds.Tables(0), New DataTable)
    End Function
    '***************************************
    Public Function Select_All(ByVal IsActive_ As Enums.IsActive, _
                               ByVal AC_AccountFloatGroup_ID_ As Long, _
                               ByVal Where_ As String _
                               ) As DataTable
        '***************************************
        Dim ds As New DataSet
        Dim da As New SqlClient.SqlDataAdapter
        Dim cn As New SqlClient.SqlConnection(CnString)
        Dim cmd As New SqlClient.SqlCommand
        Try
            ' Turns IsActive_ into an extra condition on alias A. Both adds nothing, Active keeps
            ' rows with IsActive=1, and InActive keeps rows with IsActive=0. Any other value also
            ' adds nothing.
            Dim _IsActive As String = ""
            Select Case IsActive_
                Case Enums.IsActive.Both
                    _IsActive = ""
                Case Enums.IsActive.Active
                    _IsActive = "and (A.IsActive=1)"
                Case Enums.IsActive.InActive
                    _IsActive = "and (A.IsActive=0)"
            End Select
            Dim SqlTxt_Main As String = ""
            SqlTxt_Main &= "SELECT A.*" & vbCrLf

            ' The display names are added as columns ending in _N. They come from the group row
            ' and from the users who inserted and last updated the row.
            SqlTxt_Main &= ",AFG.RowName AS AC_AccountFloatGroup_ID_N" & vbCrLf

            SqlTxt_Main &= ",U1.RowName AS InsertedBy_N" & vbCrLf

            SqlTxt_Main &= ",U2.RowName AS UpdatedBy_N" & vbCrLf

            SqlTxt_Main &= "FROM AC_AccountFloat A " & vbCrLf

            ' The LEFT JOINs keep a row whose group or user row is missing; its _N column is then
            ' NULL.
            SqlTxt_Main &= "LEFT JOIN AC_AccountFloatGroup AFG ON A.AC_AccountFloatGroup_ID = AFG.RowID" & vbCrLf

            SqlTxt_Main &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf

            SqlTxt_Main &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf

            SqlTxt_Main &= "WHERE (1=1)" & vbCrLf
            SqlTxt_Main &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' A value of -1 turns off the group filter. With AC_AccountFloatGroup_ID_ = 5 only
            ' rows of group 5 come back; with -1, every group of the current company does.
            SqlTxt_Main &= "AND ((A.AC_AccountFloatGroup_ID = @AC_AccountFloatGroup_ID) OR (@AC_AccountFloatGroup_ID = -1 ))" & vbCrLf
            SqlTxt_Main &= _IsActive & vbCrLf
            Dim SqlText As String = ""
            ' READ UNCOMMITTED lets the query read without waiting on other transactions' locks.
            ' It may therefore return rows that are later rolled back.
            SqlText &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SqlText &= "SELECT * FROM " & vbCrLf
            ' Wrapping the main query as Q lets Where_ refer to the _N columns by name, because
            ' they exist only as output columns of the inner SELECT.
            SqlText &= "(" & SqlTxt_Main & ")Q" & vbCrLf
            SqlText &= "WHERE (1=1) " & vbCrLf
            ' Where_ is appended as SQL text after WHERE (1=1). It must therefore be empty or
            ' begin with AND or OR, and it can only name columns of Q.
            SqlText &= Where_ & vbCrLf
            SqlText &= vbCrLf
            '*******************************************
            cn.Open()
            With cmd
                .Connection = cn
                .CommandType = CommandType.Text
                .CommandText = SqlText
                ' The company comes from the session here, while the other overload takes it as an
                ' argument.
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@AC_AccountFloatGroup_ID", AC_AccountFloatGroup_ID_)
            End With
            da.SelectCommand = cmd
            da.Fill(ds)
        Catch SqlExc As SqlClient.SqlException
            ErrSql(GetFarsiException(SqlExc))
        Finally
            cmd.Dispose()
            da.Dispose()
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
        Return If(ds.Tables.Count > 0, ds.Tables(0), New DataTable)
    End Function

    ''' <summary>
    ''' Unlike the first overload, this one has no joins and no _N columns. It filters by
    ''' AC_FinancialYear_ID and by the company passed in rather than the session's company.
    ''' </summary>
    Public Function Select_All(ByVal IsActive_ As Enums.IsActive, _
                               ByVal GN_Company_ID_ As Integer, _
                               ByVal AC_FinancialYear_ID_ As Integer, _
                               ByVal Where_ As String _
                               ) As DataTable
        '***************************************
        Dim ds As New DataSet
        Dim da As New SqlClient.SqlDataAdapter
        Dim cn As New SqlClient.SqlConnection(CnString)
        Dim cmd As New SqlClient.SqlCommand
        Try
            Dim _IsActive As String = ""
            Select Case IsActive_
                Case Enums.IsActive.Both
                    _IsActive = ""
                Case Enums.IsActive.Active
                    _IsActive = "and (A.IsActive=1)"
                Case Enums.IsActive.InActive
                    _IsActive = "and (A.IsActive=0)"
            End Select
            Dim SqlTxt_Main As String = ""
            SqlTxt_Main &= "SELECT A.*" & vbCrLf
            SqlTxt_Main &= "FROM AC_AccountFloat A " & vbCrLf
            SqlTxt_Main &= "WHERE (1=1)" & vbCrLf
            SqlTxt_Main &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            SqlTxt_Main &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SqlTxt_Main &= _IsActive & vbCrLf
            Dim SqlText As String = ""
            SqlText &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SqlText &= "SELECT * FROM " & vbCrLf
            SqlText &= "(" & SqlTxt_Main & ")Q" & vbCrLf
            SqlText &= "WHERE (1=1) " & vbCrLf
            ' Where_ is appended in the same way as in the first overload, after WHERE (1=1) on Q.
            SqlText &= Where_ & vbCrLf
            SqlText &= vbCrLf
            '*******************************************
            cn.Open()
            With cmd
                .Connection = cn
                .CommandType = CommandType.Text
                .CommandText = SqlText
                .Parameters.AddWithValue("@AC_FinancialYear_ID", AC_FinancialYear_ID_)
                .Parameters.AddWithValue("@GN_Company_ID", GN_Company_ID_)
            End With
            da.SelectCommand = cmd
            da.Fill(ds)
        Catch SqlExc As SqlClient.SqlException
            ErrSql(GetFarsiException(SqlExc))
        Finally
            cmd.Dispose()
            da.Dispose()
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
        Return ds.Tables(0)
    End Function
    '***************************************
    Public Function IsUnique_RowCode(ByVal RowCode_ As String, ByVal RowID_ As Long) As Boolean
        '***************************************
        Dim Result As Boolean = False
        ' Counts the other rows of the current company whose RowCode matches the given code, its
        ' Farsi form or its Arabic form. Returns True only when that count is 0.
        Dim cn As New SqlClient.SqlConnection(CnString)
        Dim cmd As New SqlClient.SqlCommand
        Try
            Dim cnt As Long
            Dim SqlText As String = ""
            SqlText &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SqlText &= "SELECT COUNT(*) " & vbCrLf
            SqlText &= "FROM AC_AccountFloat A" & vbCrLf
            SqlText &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SqlText &= "AND ((A.RowCode LIKE N'' + @RowCode + '')" & vbCrLf
            SqlText &= "OR (A.RowCode LIKE N'' + @RowCode_Farsi + '')" & vbCrLf
            SqlText &= "OR (A.RowCode LIKE N'' + @RowCode_Arabic + ''))" & vbCrLf
            ' Excluding RowID_ lets an edited row keep its own code. When editing row 7 with code
            ' 101, the result is True unless another row, such as row 9, also has 101. For a new
            ' row, pass a RowID that no row uses.
            SqlText &= "AND (A.RowID <> @RowID)" & vbCrLf
            SqlText &= vbCrLf
            '*******************************************
            cn.Open()
            With cmd
                .Connection = cn
                .CommandType = CommandType.Text
                .CommandText = SqlText
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowCode", RowCode_)
                ' Both converted forms are compared, so a code that differs only in what GetFarsi
                ' or GetArabic change still counts as a clash.
                .Parameters.AddWithValue("@RowCode_Farsi", Validating.GetFarsi(RowCode_))
                .Parameters.AddWithValue("@RowCode_Arabic", Validating.GetArabic(RowCode_))
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            cnt = 0
            ' GetNumericValue receives 0D as its fallback argument, and its result is cast to Long
            ' before the comparison.
            cnt = CType(Validating.GetNumericValue(cmd.ExecuteScalar, 0D), Long)
            ' Result starts False and is set only after the count is read, so a SqlException makes
            ' the code look already taken.
            If cnt = 0 Then
                Result = True
            Else
                Result = False
            End If
        Catch SqlExc As SqlClient.SqlException
            ErrSql(GetFarsiException(SqlExc))
        Finally
            cmd = Nothing
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
        Return Result
    End Function
    '***************************************
    Public Function IsUnique_RowName(ByVal RowName_ As String, ByVal RowID_ As Long) As Boolean
        '***************************************
        Dim Result As Boolean = False
        ' Performs the same check as IsUnique_RowCode, but for RowName and with = instead of LIKE.
        ' The name must equal one of the three forms under the column's collation.
        Dim cn As New SqlClient.SqlConnection(CnString)
        Dim cmd As New SqlClient.SqlCommand
        Try
            Dim cnt As Long
            Dim SqlText As String = ""
            SqlText &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SqlText &= "SELECT COUNT(*) " & vbCrLf
            SqlText &= "FROM AC_AccountFloat A" & vbCrLf
            SqlText &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SqlText &= "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
            SqlText &= "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
            SqlText &= "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf
            SqlText &= "AND (A.RowID <> @RowID)" & vbCrLf
            SqlText &= vbCrLf
            '*******************************************
            cn.Open()
            With cmd
                .Connection = cn
                .CommandType = CommandType.Text
                .CommandText = SqlText
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", Validating.GetArabic(RowName_))
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            cnt = 0
            ' A count of 0 means no other row of this company uses the name or either of its
            ' converted forms.
            cnt = CType(Validating.GetNumericValue(cmd.ExecuteScalar, 0D), Long)
            If cnt = 0 Then
                Result = True
            Else
                Result = False
            End If
        Catch SqlExc As SqlClient.SqlException
            ErrSql(GetFarsiException(SqlExc))
        Finally
            cmd = Nothing
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
        Return Result
    End Function
    '***************************************
    Public Function Select_By_RowCode(ByVal RowCode_ As String, ByVal Where_ As String) As DataTable
        '***************************************
        Dim ds As New DataSet
        ' Returns every row of the current company, active or not, whose RowCode matches the code
        ' or its Farsi or Arabic form. It uses the same LIKE test as IsUnique_RowCode but excludes
        ' no RowID.
        Dim da As New SqlClient.SqlDataAdapter
        Dim cn As New SqlClient.SqlConnection(CnString)
        Dim cmd As New SqlClient.SqlCommand
        Try
            Dim SqlTxt_Main As String = ""
            SqlTxt_Main &= "SELECT A.*" & vbCrLf
            SqlTxt_Main &= "FROM AC_AccountFloat A " & vbCrLf
            SqlTxt_Main &= "WHERE (1=1)" & vbCrLf
            SqlTxt_Main &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SqlTxt_Main &= "AND ((A.RowCode LIKE N'' + @RowCode + '')" & vbCrLf
            SqlTxt_Main &= "OR (A.RowCode LIKE N'' + @RowCode_Farsi + '')" & vbCrLf
            SqlTxt_Main &= "OR (A.RowCode LIKE N'' + @RowCode_Arabic + ''))" & vbCrLf
            SqlTxt_Main &= vbCrLf
            Dim SqlText As String = ""
            SqlText &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SqlText &= "SELECT * FROM " & vbCrLf
            SqlText &= "(" & SqlTxt_Main & ")Q" & vbCrLf
            SqlText &= "WHERE (1=1) " & vbCrLf
            ' Where_ narrows the result after the code match and follows the same rules as in
            ' Select_All.
            SqlText &= Where_ & vbCrLf
            SqlText &= vbCrLf
            '*******************************************
            cn.Open()
            With cmd
                .Connection = cn
                .CommandType = CommandType.Text
                .CommandText = SqlText
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowCode", RowCode_)
                .Parameters.AddWithValue("@RowCode_Farsi", Validating.GetFarsi(RowCode_))
                .Parameters.AddWithValue("@RowCode_Arabic", Validating.GetArabic(RowCode_))
            End With
            da.SelectCommand = cmd
            da.Fill(ds)
        Catch SqlExc As SqlClient.SqlException
            ErrSql(GetFarsiException(SqlExc))
        Finally
            cmd.Dispose()
            da.Dispose()
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
        Return ds.Tables(0)
    End Function
#End Region
End Class
End Namespace
