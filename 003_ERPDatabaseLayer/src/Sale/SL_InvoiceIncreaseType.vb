' Stores, changes, removes and reads rows of the SL_InvoiceIncreaseType table, always scoped to
' the current company held in CurrentCompanyInfo_. Insert_, Update_ and Delete_ run on the
' Connection and Transaction supplied by the caller, so several writes can share one transaction.
' Those three report failures only through their False result and the shared PublicVariables.Err_
' record. Select_By_RowID and Select_All open their own connection from PublicVariables.CnString,
' fill a DataTable, record any error in the same way and then rethrow it. IsUnique_RowName counts
' name clashes so a caller can check a name before calling Insert_ or Update_.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_Common.ErrorHandler
Imports WelmeviaLibrary
Imports WelmeviaLibrary.Common
Imports WelmeviaLibrary.FarsiDate
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.CommonByWelmeviaAV
Imports WelmeviaLibrary.WelmeviaSQL

Namespace Sale
    ''' <summary>
    ''' Data access for one table. Its public constants hold the column names, used both to build
    ''' commands and by callers to read columns from the returned DataTables.
    ''' </summary>
    Public Class SL_InvoiceIncreaseType
        ''' <summary>
        ''' Prefix for ErrRutine in error records; the method name is appended, giving for example
        ''' "ERP_DatabaseLayer.Sale.SL_InvoiceIncreaseType.Insert_".
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Sale.SL_InvoiceIncreaseType."
        '
        Public Const TableName_ As String = "SL_InvoiceIncreaseType"
        '
        Public Const RowID As String = "RowID"
        ''' <summary>
        ''' Every row belongs to one company. Insert_ fills this from CurrentCompanyInfo_.RowID, and
        ''' Select_All and IsUnique_RowName filter on it, so rows of other companies are never
        ''' listed or counted.
        ''' </summary>
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const RowName As String = "RowName"
        Public Const IsActive As String = "IsActive"
        Public Const RowDesc As String = "RowDesc"
        '
        Public Const InsertedBy As String = "InsertedBy"
        ''' <summary>
        ''' Audit columns. Insert_ writes InsertedBy, FDateInsert and FTimeInsert. Update_ writes
        ''' the Updated/Update counterparts plus UpdateServerDateTime and RowUpdateVersion. Neither
        ''' method writes InsertServerDateTime.
        ''' </summary>
        Public Const UpdatedBy As String = "UpdatedBy"
        Public Const FDateInsert As String = "FDateInsert"
        Public Const FDateUpdate As String = "FDateUpdate"
        Public Const FTimeInsert As String = "FTimeInsert"
        Public Const FTimeUpdate As String = "FTimeUpdate"
        Public Const InsertServerDateTime As String = "InsertServerDateTime"
        Public Const UpdateServerDateTime As String = "UpdateServerDateTime"
        ''' <summary>
        ''' Update_ raises this by one on every successful update, so a reader can compare it with
        ''' an earlier copy to tell whether the row changed in between.
        ''' </summary>
        Public Const RowUpdateVersion As String = "RowUpdateVersion"
        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"
        '==============================================================================
        Private Transaction_ As SqlTransaction
        ''' <summary>
        ''' Used only by Insert_, Update_ and Delete_. If set, it must belong to Connection; the
        ''' read methods ignore it.
        ''' </summary>
        Public Property Transaction() As SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal Value As SqlTransaction)
                Transaction_ = Value
            End Set
        End Property
        Private Connection_ As SqlConnection
        ''' <summary>
        ''' Connection for the write methods, expected to be open already; nothing in this class
        ''' opens or closes it.
        ''' </summary>
        Public Property Connection() As SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal Value As SqlConnection)
                Connection_ = Value
            End Set
        End Property
        '-----------------------------------------------------------------------------
        Public Sub New(ByVal _Transaction As SqlTransaction, _
                      ByVal _Connection As SqlConnection)
            '
            Transaction_ = _Transaction
            ' The parameterless constructor leaves both fields Nothing, so Connection (and
            ' Transaction, if one is used) must be assigned before any write method is called.
            Connection_ = _Connection
        End Sub
        '-----------------------------------------------------------------------------
        Public Sub New()
        End Sub
        '==============================================================================
        ' Documents:
        '==============================================================================
        Function Insert_(ByVal RowName_ As String _
                        , ByVal RowDesc_ As String _
                        , ByVal UniqueIdentifierValue_ As String _
                        ) As Boolean
            '-----------------------------------------------------------------------------
            Dim FncResult As Boolean = False
            '
            Dim Cmd As New SqlCommand
            ' Adds one row. Company, inserting user, Farsi date and formatted time are taken from
            ' current session values, so callers pass only name, description and the unique
            ' identifier. The row is not created active by this code, because IsActive is not
            ' written. Returns True only when ExecuteNonQuery completes without an exception.
            Try
                '
                Dim CurrentCompanyInfo_RowID As Integer = _
                    CurrentCompanyInfo_.RowID
                '
                Dim CurrentUserInfo_RowID As Integer = _
                    CurrentUserInfo_.RowID
                '
                Dim FDateInsert_ As String = _
                    strFarsiDate
                '
                Dim FTimeInsert_ As String = _
                    MyFormatTime()
                '
                Dim ColumnsArr() As Object = {GN_Company_ID _
                                            , RowName _
                                            , RowDesc _
                                            , UniqueIdentifierValue _
                                            , InsertedBy _
                                            , FDateInsert _
                                            , FTimeInsert _
                                            }
                '
                Dim ValuesArr() As Object = {CurrentCompanyInfo_RowID _
                                           , RowName_ _
                                           , RowDesc_ _
                                           , UniqueIdentifierValue_ _
                                           , CurrentUserInfo_RowID _
                                           , FDateInsert_ _
                                           , FTimeInsert_ _
                                            }
                '
                Cmd = Build_Insert_Command(TableName_ _
                                         , ColumnsArr _
                                         , ValuesArr _
                                         )
                '
                With Cmd
                    ' ADO.NET requires a command's Transaction to belong to its Connection. If the
                    ' connection has an open local transaction, the Transaction must also be set,
                    ' or ExecuteNonQuery throws and the method returns False.
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' Timeout in seconds for write commands; the select methods allow 2000.
                    .CommandTimeout = 300
                End With
                '
                Cmd.ExecuteNonQuery()
                '
                FncResult = True
                '
            Catch SqlExc As SqlException
                '
                Dim Err_ As AppErrors = PublicVariables.Err_
                ' Errors are written into the shared PublicVariables.Err_ object rather than
                ' thrown, so the caller must check the False result and then read Err_ for the
                ' message.
                Err_.ErrDesc = SqlExc.Message
                Err_.ErrNumber = Err.Number.ToString & "/" & SqlExc.ErrorCode.ToString
                Err_.ErrRutine = ClassFullName_ & "Insert_"
                ' This only clears the local reference; the values set above stay on the shared
                ' PublicVariables.Err_ object.
                Err_ = Nothing
                '
            Catch Exc As Exception
                '
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number.ToString
                Err_.ErrRutine = ClassFullName_ & "Insert_"
                Err_ = Nothing
                '
            Finally
                ' Runs on success and failure alike. The caller's connection and transaction are
                ' left as they were, so committing or rolling back stays with the caller.
                Cmd.Dispose()
            End Try
            '-----------------------------------------------------------------------------
            Return FncResult
        End Function
        '-----------------------------------------------------------------------------
        Function Update_(ByVal RowID_ As Long _
                        , ByVal RowName_ As String _
                        , ByVal RowDesc_ As String _
                        , ByVal IsActive_ As Boolean _
                        ) As Boolean
            '-----------------------------------------------------------------------------
            Dim FncResult As Boolean = False
            '
            Dim Cmd As New SqlCommand
            ' Rewrites name, active flag and description of the row whose RowID matches, and
            ' stamps the updating user, date and time. UpdateServerDateTime and RowUpdateVersion
            ' get strings starting with the <<Sql_Keyword>> marker followed by GETDATE() or
            ' (RowUpdateVersion + 1), instead of plain data values. The row is matched by RowID
            ' alone, with no company condition. Zero matched rows still returns True, since the
            ' affected count is not checked.
            Try
                '
                Dim CurrentUserInfo_RowID As Integer = _
                    CurrentUserInfo_.RowID
                '
                Dim FDateUpdate_ As String = _
                    strFarsiDate
                '
                Dim FTimeUpdate_ As String = _
                    MyFormatTime()
                '
                Dim UpdateServerDateTime_ As String = _
                    "<<Sql_Keyword>> GETDATE() "
                '
                Dim RowUpdateVersion_ As String = _
                    "<<Sql_Keyword>> (RowUpdateVersion + 1) "
                '
                Dim ColumnsArr() As Object = {RowName _
                                            , IsActive _
                                            , RowDesc _
                                            , UpdatedBy _
                                            , FDateUpdate _
                                            , FTimeUpdate _
                                            , UpdateServerDateTime _
                                            , RowUpdateVersion _
                                            }
                '
                Dim ValuesArr() As Object = {RowName_ _
                                           , IsActive_ _
                                           , RowDesc_ _
                                           , CurrentUserInfo_RowID _
                                           , FDateUpdate_ _
                                           , FTimeUpdate_ _
                                           , UpdateServerDateTime_ _
                                           , RowUpdateVersion_ _
                                            }
                '
                Cmd = Build_Update_Command(TableName_ _
                                         , ColumnsArr _
                                         , ValuesArr _
                                         , "(RowID = @RowID)" _
                                         )
                With Cmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                    ' The name must match the @RowID placeholder in the "(RowID = @RowID)" text
                    ' passed to Build_Update_Command, or execution fails and the method returns
                    ' False.
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                '
                Cmd.ExecuteNonQuery()
                '
                FncResult = True
                '
            Catch SqlExc As SqlException
                '
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = SqlExc.Message
                ' Combines the VB runtime Err.Number with SqlException.ErrorCode as "number/code";
                ' the general catch below stores Err.Number alone.
                Err_.ErrNumber = Err.Number.ToString & "/" & SqlExc.ErrorCode.ToString
                Err_.ErrRutine = ClassFullName_ & "Update_"
                Err_ = Nothing
                '
            Catch Exc As Exception
                '
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number.ToString
                Err_.ErrRutine = ClassFullName_ & "Update_"
                Err_ = Nothing
                '
            Finally
                Cmd.Dispose()
            End Try
            '-----------------------------------------------------------------------------
            Return FncResult
        End Function
        '-----------------------------------------------------------------------------
        Function Delete_(ByVal RowID_ As Long) As Boolean
            '-----------------------------------------------------------------------------
            Dim FncResult As Boolean = False
            '
            Dim Cmd As New SqlCommand
            ' Removes rows by RowID through Build_Delete_Command, using the caller's connection
            ' and transaction. As with Update_, the company is not part of the condition, and a
            ' RowID that matches nothing still returns True.
            Try
                '
                Dim ColumnsArr() As Object = {RowID}
                ' ColumnsArr and ValuesArr are paired by position, so the RowID column is matched
                ' to the given RowID_ value.
                Dim ValuesArr() As Object = {RowID_}
                '
                Cmd = Build_Delete_Command(TableName_ _
                                         , ColumnsArr _
                                         , ValuesArr _
                                         )
                '
                With Cmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With
                '
                Cmd.ExecuteNonQuery()
                '
                FncResult = True
                '
            Catch SqlExc As SqlException
                '
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = SqlExc.Message
                Err_.ErrNumber = Err.Number.ToString & "/" & SqlExc.ErrorCode.ToString
                Err_.ErrRutine = ClassFullName_ & "Delete_"
                Err_ = Nothing
                '
            Catch Exc As Exception
                '
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number.ToString
                Err_.ErrRutine = ClassFullName_ & "Delete_"
                Err_ = Nothing
                '
            Finally
                Cmd.Dispose()
            End Try
            '-----------------------------------------------------------------------------
            Return FncResult
        End Function
        '==============================================================================
        ' Select_All:
        '==============================================================================
        Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
            '-----------------------------------------------------------------------------
            Dim FncResult As New DataSet()
            ' Reads one row by key on a fresh connection, not on Connection or Transaction, so it
            ' runs outside any transaction the caller holds. An unknown RowID gives a DataTable
            ' with no rows rather than Nothing.
            Dim Da As New SqlDataAdapter()
            Dim Cn As New SqlConnection(PublicVariables.CnString)
            Dim Cmd As New SqlCommand
            Try
                Cn.Open()
                '
                Cmd = Build_SelectAll_Command(TableName_ _
                                            , RowID & " = @RowID" _
                                            )
                With Cmd
                    .Connection = Cn
                    ' Timeout in seconds for reads.
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                '
                Da.SelectCommand = Cmd
                ' Fill adds one table to the DataSet, which is returned as Tables(0). On failure
                ' the exception is rethrown, so the Return line is never reached with an empty
                ' DataSet.
                Da.Fill(FncResult)
                '
            Catch SqlExc As SqlException
                '
                Dim Err_ As AppErrors = PublicVariables.Err_
                ' Unlike the write methods, both select methods record the error and then rethrow
                ' it, so callers see the exception and Err_ is also filled.
                Err_.ErrDesc = SqlExc.Message
                Err_.ErrNumber = Err.Number.ToString & "/" & SqlExc.ErrorCode.ToString
                Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
                Err_ = Nothing
                '
                Throw
            Catch Exc As Exception
                '
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number.ToString
                Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
                Err_ = Nothing
                '
                Throw
            Finally
                Cmd.Dispose()
                Da.Dispose()
                ' The connection is private to this call, so it is closed here whether Fill
                ' succeeded or not.
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            '-----------------------------------------------------------------------------
            Return FncResult.Tables(0)
        End Function
        '-----------------------------------------------------------------------------
        Function Select_All(ByVal IsActive_ As Enums.IsActive, ByVal Where_ As String) As DataTable
            '-----------------------------------------------------------------------------
            Dim FncResult As New DataSet()
            ' Lists the current company's rows with the names of the inserting and updating users.
            ' The caller can narrow the result by active state and by an extra SQL condition that
            ' is applied to the wrapped query Q.
            Dim Da As New SqlDataAdapter()
            Dim Cn As New SqlConnection(PublicVariables.CnString)
            Dim Cmd As New SqlCommand
            Try
                Dim FilterByActive As String = ""
                ' Each choice adds an AND term after the company WHERE. OnlyActives gives "and
                ' (A.IsActive=1)". An IsActive_ value outside the three cases leaves the filter
                ' empty, the same as All.
                Select Case IsActive_
                    Case Enums.IsActive.All
                        FilterByActive = ""
                    Case Enums.IsActive.OnlyActives
                        FilterByActive = "and (A.IsActive=1)"
                    Case Enums.IsActive.OnlyDeactives
                        FilterByActive = "and (A.IsActive=0)"
                End Select
                '
                Dim SqlTxt___ As String = ""
                ' Inner query: all table columns plus InsertedBy_N and UpdatedBy_N. It is wrapped
                ' as Q below, so Where_ can refer to those two name columns, which the inner WHERE
                ' could not.
                SqlTxt___ += "SELECT A.*" & vbNewLine
                SqlTxt___ += ",U1.RowName AS InsertedBy_N" & vbNewLine
                SqlTxt___ += ",U2.RowName AS UpdatedBy_N" & vbNewLine
                SqlTxt___ += "FROM SL_InvoiceIncreaseType A " & vbNewLine
                ' LEFT JOINs keep a row even when its InsertedBy or UpdatedBy has no SC_UserInfo
                ' match, for example a never-updated row; the _N column is then NULL.
                SqlTxt___ += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbNewLine
                SqlTxt___ += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbNewLine
                SqlTxt___ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                SqlTxt___ += FilterByActive & vbNewLine
                '
                Dim SqlTxt As String = ""
                ' Reads at this level do not wait on locks held by other transactions and may
                ' return rows those transactions have not yet committed.
                SqlTxt += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                SqlTxt += "SELECT * FROM " & vbNewLine
                SqlTxt += "(" & SqlTxt___ & ")Q" & vbNewLine
                SqlTxt += "WHERE (1=1) " & vbNewLine
                ' Where_ is added after "WHERE (1=1)", so it must begin with AND or be empty. For
                ' example "AND (Q.RowName LIKE N'A%')" keeps names starting with A, while ""
                ' returns every row that passed the company and active filters.
                SqlTxt += Where_ & vbNewLine
                SqlTxt += "" & vbNewLine
                '
                Cn.Open()
                With Cmd
                    .Connection = Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SqlTxt
                    ' @GN_Company_ID is used inside the inner query, so the company restriction
                    ' applies before Where_.
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                End With
                '
                Da.SelectCommand = Cmd
                Da.Fill(FncResult)
                '
            Catch SqlExc As SqlException
                '
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = SqlExc.Message
                Err_.ErrNumber = Err.Number.ToString & "/" & SqlExc.ErrorCode.ToString
                Err_.ErrRutine = ClassFullName_ & "Select_All"
                Err_ = Nothing
                '
                Throw
            Catch Exc As Exception
                '
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number.ToString
                Err_.ErrRutine = ClassFullName_ & "Select_All"
                Err_ = Nothing
                '
                Throw
            Finally
                Cmd.Dispose()
                Da.Dispose()
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            '-----------------------------------------------------------------------------
            Return FncResult.Tables(0)
        End Function
        '==============================================================================
        ' Others:
        '==============================================================================
        Function IsUnique_RowName(ByVal RowName_ As String, ByVal RowID_ As Long) As Boolean
            '-----------------------------------------------------------------------------
            Dim FncResult As Boolean = False
            '
            Dim Cn As New SqlConnection(PublicVariables.CnString)
            ' Returns True when no other row of the current company has this name. It uses its own
            ' connection, not Connection or Transaction.
            Dim Cmd As New SqlCommand
            Try
                Dim SqlTxt As String = ""
                SqlTxt += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                SqlTxt += "SELECT COUNT(*) " & vbNewLine
                SqlTxt += "FROM SL_InvoiceIncreaseType A" & vbNewLine
                SqlTxt += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                ' A clash is counted if the stored name equals RowName_ as given or as returned by
                ' GetFarsi or GetArabic, so spellings that differ only in how those functions
                ' change the text are treated as the same name.
                SqlTxt += "AND ((A.RowName = N'' + @RowName + '')" & vbNewLine
                SqlTxt += "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbNewLine
                SqlTxt += "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbNewLine
                ' Excludes the row being edited. Example: "Freight" already stored as RowID 7.
                ' Editing row 7 counts 0 and returns True, while saving it on row 8 counts 1 and
                ' returns False. For a new row, pass a RowID that matches no stored row.
                SqlTxt += "AND (A.RowID <> @RowID)" & vbNewLine
                SqlTxt += "" & vbNewLine
                '
                Cn.Open()
                With Cmd
                    .Connection = Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SqlTxt
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@RowName", RowName_)
                    .Parameters.AddWithValue("@RowName_Farsi", GetFarsi(RowName_))
                    .Parameters.AddWithValue("@RowName_Arabic", GetArabic(RowName_))
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                '
                Dim ResultCnt As Long = 0
                ' COUNT(*) comes back as a scalar and is passed through GetNumericValue with 0 as
                ' the second argument before the conversion to Long; only a count of exactly 0
                ' makes the result True.
                ResultCnt = CType(GetNumericValue(Cmd.ExecuteScalar, 0), Long)
                '
                If (ResultCnt = 0) Then
                    FncResult = True
                Else
                    FncResult = False
                End If
                '
            Catch SqlExc As SqlException
                ' Errors are recorded but not rethrown, and FncResult stays False, so a failed
                ' check looks to the caller the same as a duplicate name.
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = SqlExc.Message
                Err_.ErrNumber = Err.Number.ToString & "/" & SqlExc.ErrorCode.ToString
                Err_.ErrRutine = ClassFullName_ & "IsUnique_RowName"
                Err_ = Nothing
            Catch Exc As Exception
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number.ToString
                Err_.ErrRutine = ClassFullName_ & "IsUnique_RowName"
                Err_ = Nothing
            Finally
                Cmd = Nothing
                ' Closes the connection opened above on every path, including when the query
                ' failed.
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            '-----------------------------------------------------------------------------
            Return FncResult
        End Function
        '-----------------------------------------------------------------------------
    End Class
End Namespace
