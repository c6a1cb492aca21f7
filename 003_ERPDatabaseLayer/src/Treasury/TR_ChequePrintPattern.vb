' Reads and writes rows of the TR_ChequePrintPattern table, which stores a page size, four
' margins, orientation and colour flags and an optional image for each company. The write methods
' are Insert_, Update_, Update_2, Delete_, UPDATE_Image_ and UPDATE_Image_To_Null, and they run on
' the Connection and Transaction the caller assigns, so several writes can commit or roll back
' together. The read methods open and close their own connection from PublicVariables.CnString.
' The current company and user come from PublicVariables; they stamp each insert and update and
' limit the list and uniqueness queries to that company. Every public function catches all
' exceptions, records them in PublicVariables.Err_ and signals failure through False, an empty
' DataTable or Nothing.
Imports ERP_Common
Imports WelmeviaLibrary

Namespace Treasury
''' <summary>
''' Each Public Const holds a column name. The same string is used as the column in generated SQL
''' and, prefixed with "@", as the parameter name, so renaming a constant changes both.
''' </summary>
Public Class TR_ChequePrintPattern
    '================================== Table Field Names
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_ChequePrintPattern."
    '--------------------------------------
    Public Const TableName_ As String = "TR_ChequePrintPattern"
    '--------------------------------------
    Public Const RowID As String = "RowID"
    ''' <summary>
    ''' Each row belongs to one company. Insert_ fills this column from the current company, and
    ''' Select_All and IsUnique_RowName filter on it, so a row is only visible to the company that
    ''' created it.
    ''' </summary>
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const RowName As String = "RowName"
    Public Const PageWidth As String = "PageWidth"
    Public Const PageHeight As String = "PageHeight"
    Public Const IsLandscape As String = "IsLandscape"
    Public Const MarginLeft As String = "MarginLeft"
    Public Const MarginRight As String = "MarginRight"
    Public Const MarginTop As String = "MarginTop"
    Public Const MarginBottom As String = "MarginBottom"
    Public Const IsColor As String = "IsColor"
    Public Const Img As String = "Img"
    '--------------------------------------
    Public Const IsActive As String = "IsActive"
    ''' <summary>
    ''' The audit columns below are filled only by this class's writes. Insert_ sets the
    ''' Inserted/FDateInsert/FTimeInsert group, and both update methods set the
    ''' Updated/FDateUpdate/FTimeUpdate group.
    ''' </summary>
    Public Const RowDesc As String = "RowDesc"
    Public Const InsertedBy As String = "InsertedBy"
    Public Const UpdatedBy As String = "UpdatedBy"
    Public Const FDateInsert As String = "FDateInsert"
    Public Const FDateUpdate As String = "FDateUpdate"
    Public Const FTimeInsert As String = "FTimeInsert"
    Public Const FTimeUpdate As String = "FTimeUpdate"
    ''' <summary>
    ''' Only UpdateServerDateTime is written here, as GETDATE() on the server during updates.
    ''' InsertServerDateTime is never set by this class.
    ''' </summary>
    Public Const InsertServerDateTime As String = "InsertServerDateTime"
    Public Const UpdateServerDateTime As String = "UpdateServerDateTime"
    ''' <summary>
    ''' On every call to Update_ or Update_2, this counter is raised by one inside the UPDATE
    ''' itself, so the value read later reflects the number of updates applied.
    ''' </summary>
    Public Const RowUpdateVersion As String = "RowUpdateVersion"
    ''' <summary>
    ''' Written once by Insert_ from the caller's value. Neither update method changes it
    ''' afterwards.
    ''' </summary>
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

    '================================== 
    Private Transaction_ As SqlClient.SqlTransaction
    ''' <summary>
    ''' Shared by all write methods. It must belong to Connection, or ExecuteNonQuery fails and the
    ''' write returns False. It may be Nothing when no transaction is wanted.
    ''' </summary>
    Public Property Transaction() As SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlClient.SqlTransaction)
            Transaction_ = value
        End Set
    End Property
    '-------------------
    Private Connection_ As SqlClient.SqlConnection
    ''' <summary>
    ''' This is the connection the write methods run on. It must already be open when they are
    ''' called, because none of them opens it. The read methods ignore it.
    ''' </summary>
    Public Property Connection() As SqlClient.SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlClient.SqlConnection)
            Connection_ = value
        End Set
    End Property
    '-------------------
    Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        ' Use this constructor before any write. Both values are kept as given, and the caller
        ' still owns, commits and closes them.
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' This constructor leaves Connection and Transaction as Nothing. Only the read methods (the
    ''' two selects, IsUnique_RowName and GetImage_) work without setting the properties first.
    ''' </summary>
    Sub New()

    End Sub
    '================================== 1
    Public Function Insert_( _
                 ByVal RowName_ As String _
 , ByVal PageWidth_ As Int32 _
 , ByVal PageHeight_ As Int32 _
 , ByVal MarginLeft_ As Int32 _
 , ByVal MarginRight_ As Int32 _
 , ByVal MarginTop_ As Int32 _
 , ByVal MarginBottom_ As Int32 _
 , ByVal IsLandscape_ As Boolean _
 , ByVal IsColor_ As Boolean _
 , ByVal RowDesc_ As String _
 , ByVal UniqueIdentifierValue_ As String _
                ) As Boolean

        ' Result becomes True only after ExecuteNonQuery returns. Any exception leaves it False
        ' and fills PublicVariables.Err_, and nothing is rethrown.
        Dim Result As Boolean = False
        Dim Command As New SqlClient.SqlCommand
        Try
            ' The company and user are read at call time, so the new row is stamped with whoever
            ' is current then. If no company or user is set, this line throws and the insert
            ' returns False.
            Dim CompanyID As Int32 = PublicVariables.CurrentCompanyInfo_.RowID
            Dim UserID As Int32 = PublicVariables.CurrentUserInfo_.RowID
            ' The insert date and time are stored as strings from FarsiDate.strFarsiDate and
            ' Common.MyFormatTime, not as server values.
            Dim FDateInsert_ As String = FarsiDate.strFarsiDate
            Dim FTimeInsert_ As String = Common.MyFormatTime()

            ' The names and the values below are matched by position, so both arrays must keep the
            ' same order and length. The 5th name, IsLandscape, pairs with the 5th value,
            ' IsLandscape_, even though IsLandscape_ is the 8th parameter of this method.
            Dim faildnames() As Object = {GN_Company_ID _
 , RowName _
 , PageWidth _
 , PageHeight _
 , IsLandscape _
 , MarginLeft _
 , MarginRight _
 , MarginTop _
 , MarginBottom _
 , IsColor _
 , RowDesc _
 , UniqueIdentifierValue _
 , InsertedBy _
 , FDateInsert _
 , FTimeInsert _
 }
            Dim fieldValues() As Object = {CompanyID _
 , RowName_ _
 , PageWidth_ _
 , PageHeight_ _
 , IsLandscape_ _
 , MarginLeft_ _
 , MarginRight_ _
 , MarginTop_ _
 , MarginBottom_ _
 , IsColor_ _
 , RowDesc_ _
 , UniqueIdentifierValue_ _
 , UserID _
 , FDateInsert_ _
 , FTimeInsert_ _
 }
            ' Command is replaced here by the builder's command, so the command created at the
            ' declaration is dropped and Finally disposes this one.
            Command = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, faildnames, fieldValues)
            With Command
                ' The timeout is 300 seconds for writes. The read methods use 2000.
                .CommandTimeout = 300
                .Connection = Connection_
                .Transaction = Transaction_
                '---------------

                Command.ExecuteNonQuery()
                ' True means the statement ran without error. The count of affected rows is not
                ' checked.
                Result = True

                '---------------
            End With

        Catch ex As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                ' A SqlException is recorded as "Err.Number/ErrorCode", while other exceptions
                ' store Err.Number alone. Code that reads ErrNumber must accept both forms.
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally

            ' Disposal runs on both success and failure. The shared connection and transaction are
            ' left open for the caller.
            Command.Dispose()
        End Try
        Return Result
    End Function
    '================================== 2
    Public Function Update_( _
               ByVal RowID_ As Int64 _
     , ByVal RowName_ As String _
     , ByVal PageWidth_ As Int32 _
     , ByVal PageHeight_ As Int32 _
     , ByVal MarginLeft_ As Int32 _
     , ByVal MarginRight_ As Int32 _
     , ByVal MarginTop_ As Int32 _
     , ByVal MarginBottom_ As Int32 _
     , ByVal IsLandscape_ As Boolean _
     , ByVal IsColor_ As Boolean _
            ) As Boolean
        ' Same contract as Insert_: True only if the UPDATE ran, with failures recorded in
        ' PublicVariables.Err_. It is also True when RowID_ matches no row, since affected rows
        ' are not counted.
        Dim Result As Boolean = False
        Dim Command As New SqlClient.SqlCommand
        Try
            ' Only the updating user is captured here. GN_Company_ID is not in the SET list, so a
            ' row keeps its company, and the WHERE clause matches on RowID alone.
            Dim UserID As Int32 = PublicVariables.CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = Common.MyFormatTime()
            ' Values carrying the <<Sql_Keyword>> prefix are passed to Build_Update_Command with
            ' the rest. The text after the prefix is a SQL expression evaluated on the server
            ' rather than a literal, here GETDATE().
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            ' For example, this builds "<<Sql_Keyword>> (RowUpdateVersion + 1) ", so a row at
            ' version 4 becomes version 5 within the same statement.
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> " & "(" & RowUpdateVersion & " + 1) "

            ' As in Insert_, the names and values pair by position. This list has fourteen entries
            ' in each array, ending with the two keyword expressions.
            Dim faildnames() As Object = {RowName _
     , PageWidth _
     , PageHeight _
     , IsLandscape _
     , MarginLeft _
     , MarginRight _
     , MarginTop _
     , MarginBottom _
     , IsColor _
     , UpdatedBy _
     , FDateUpdate _
     , FTimeUpdate _
     , UpdateServerDateTime _
     , RowUpdateVersion _
     }
            Dim fieldValues() As Object = {RowName_ _
     , PageWidth_ _
     , PageHeight_ _
     , IsLandscape_ _
     , MarginLeft_ _
     , MarginRight_ _
     , MarginTop_ _
     , MarginBottom_ _
     , IsColor_ _
     , UserID _
     , FDateUpdate_ _
     , FTimeUpdate_ _
     , UpdateServerDateTime_ _
     , RowUpdateVersion_ _
     }
            ' The filter text is "(RowID = @RowID)". The @RowID parameter is added to the built
            ' command below, after the builder returns.
            Command = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, faildnames, fieldValues, "(" & RowID & " = @" & RowID & ")")
            With Command
                .CommandTimeout = 300
                .Connection = Connection_
                .Transaction = Transaction_
                ' RowID_ is passed as a parameter rather than concatenated into the filter.
                .Parameters.AddWithValue("@" & RowID, RowID_)
                '---------------
                Command.ExecuteNonQuery()
                Result = True
                '---------------
            End With
        Catch ex As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally

            Command.Dispose()
        End Try
        Return Result
    End Function

    '================================== 2    
    Public Function Update_2(ByVal RowID_ As Int64 _
                            , ByVal RowName_ As String _
                            , ByVal RowDesc_ As String _
                            , ByVal IsActive_ As Boolean _
                            ) As Boolean
        ' Update_2 edits only the name, description and active flag and leaves the page geometry
        ' and image alone. It stamps the same audit columns as Update_ and raises RowUpdateVersion
        ' in the same way.
        Dim Result As Boolean = False
        Dim Command As New SqlClient.SqlCommand
        Try
            Dim UserID As Int32 = PublicVariables.CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = Common.MyFormatTime()
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            ' This produces the same server-side increment as in Update_, so either update method
            ' advances the version.
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> " & "(" & RowUpdateVersion & " + 1) "

            ' There are eight names here and eight values below, paired by position. IsActive is
            ' written directly from the Boolean argument.
            Dim faildnames() As Object = {RowName _
                                          , RowDesc _
                                          , IsActive _
                                          , UpdatedBy _
                                          , FDateUpdate _
                                          , FTimeUpdate _
                                          , UpdateServerDateTime _
                                          , RowUpdateVersion _
                                         }
            Dim fieldValues() As Object = {RowName_ _
                                           , RowDesc_ _
                                           , IsActive_ _
                                           , UserID _
                                           , FDateUpdate_ _
                                           , FTimeUpdate_ _
                                           , UpdateServerDateTime_ _
                                           , RowUpdateVersion_ _
                                          }
            ' The filter "(RowID = @RowID)" limits the update to the row whose parameter is added
            ' below.
            Command = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, faildnames, fieldValues, "(" & RowID & " = @" & RowID & ")")
            With Command
                .CommandTimeout = 300
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@" & RowID, RowID_)
                '---------------
                Command.ExecuteNonQuery()
                Result = True
                '---------------
            End With
        Catch ex As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                ' Failures here are recorded with the routine name "Update_", so a logged Update_
                ' failure may have come from either update method.
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally

            Command.Dispose()
        End Try
        Return Result
    End Function

    '================================== 3
    Public Function Delete_( _
                    ByVal RowID_ As Int64 _
                ) As Boolean

        ' This removes the row outright rather than clearing IsActive. The result is True once the
        ' statement runs, even if no row had that RowID.
        Dim Result As Boolean = False
        Dim Command As New SqlClient.SqlCommand
        Try
            ' The single name/value pair {RowID}/{RowID_} is what Build_Delete_Command receives to
            ' identify the row.
            Dim failedNames() As Object = {RowID}
            Dim fieldValues() As Object = {RowID_}
            Command = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, failedNames, fieldValues)
            With Command
                .CommandTimeout = 300
                .Connection = Connection_
                ' When Transaction is set, the delete commits or rolls back with the caller's
                ' other writes.
                .Transaction = Transaction_
                '---------------
                Command.ExecuteNonQuery()
                Result = True
                '---------------
            End With

        Catch ex As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally

            Command.Dispose()
        End Try
        Return Result
    End Function
    '================================== 4
    Public Function Select_By_RowID( _
                   ByVal RowID_ As Int64 _
                   ) As DataTable

        ' This method uses its own connection from PublicVariables.CnString, so it runs outside
        ' the Transaction property.
        Dim DS As New DataSet
        Dim Adapter As New SqlClient.SqlDataAdapter
        Dim SqlConnection1 As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Command As New SqlClient.SqlCommand
        Try
            SqlConnection1.Open()
            ' The filter is "RowID = @RowID", and its parameter is attached to the built command
            ' below.
            Command = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "" & RowID & " = @" & RowID)
            With Command
                .CommandTimeout = 2000
                .Connection = SqlConnection1
                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With
            Adapter.SelectCommand = Command
            ' Fill puts the result in DS.Tables(0). A missing RowID gives a table with its columns
            ' and no rows.
            Adapter.Fill(DS)
        Catch ex As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Finally

            ' Finally always disposes the command and adapter and closes the private connection if
            ' it was opened, including after an exception.
            Command.Dispose()
            Adapter.Dispose()
            If SqlConnection1.State = ConnectionState.Open Then
                SqlConnection1.Close()
            End If
        End Try
        ' When Open or Fill failed, DS has no tables, so an empty DataTable with no columns is
        ' returned instead of Nothing.
        If DS.Tables.Count = 0 Then Return New DataTable
        Return DS.Tables(0)
    End Function
    '================================== 5
    Public Function Select_All( _
                  ByVal IsActive_ As ERP_Common.Enums.IsActive _
                , ByVal Where_ As String _
                ) As DataTable
        ' Returns every row of the current company, filtered by IsActive_ and by the caller's
        ' Where_ text. Each row also carries the names of the inserting and updating users.
        Dim DS As New DataSet
        Dim Adapter As New SqlClient.SqlDataAdapter
        Dim SqlConnection1 As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Command As New SqlClient.SqlCommand
        Try
            Dim IsActiveWhere_ As String = ""
            ' All adds no condition. Active and DeActive add "and (A.IsActive=1)" or "and
            ' (A.IsActive=0)". Any other enum value also leaves the filter empty.
            Select Case IsActive_
                Case Enums.IsActive.All
                    IsActiveWhere_ = ""
                Case Enums.IsActive.Active
                    IsActiveWhere_ = "and (A." & IsActive & "=1)"
                Case Enums.IsActive.DeActive
                    IsActiveWhere_ = "and (A." & IsActive & "=0)"
            End Select

            Dim SQL_ = ""
            SQL_ += "SELECT A.*" & vbCrLf
            ' LEFT JOINs keep a row even when InsertedBy or UpdatedBy is null or has no
            ' SC_UserInfo match. In that case InsertedBy_N or UpdatedBy_N is null.
            SQL_ += ",U1.RowName AS InsertedBy_N" & vbCrLf
            SQL_ += ",U2.RowName AS UpdatedBy_N" & vbCrLf
            SQL_ += "FROM TR_ChequePrintPattern A " & vbCrLf
            SQL_ += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            SQL_ += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            ' "(1=1)" lets each following condition start with AND no matter which conditions are
            ' present.
            SQL_ += "WHERE (1=1)" & vbCrLf
            SQL_ += "AND (A." & GN_Company_ID & " = @" & GN_Company_ID & ")" & vbCrLf
            '----------------------------
            SQL_ &= IsActiveWhere_ & vbCrLf
            '----------------------------
            Dim SQL2_ As String = ""
            ' READ UNCOMMITTED applies to this private session. The query does not wait for locks
            ' held by open transactions, but it can return rows those transactions have not
            ' committed.
            SQL2_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL2_ += "SELECT * FROM " & vbCrLf
            ' The inner query is wrapped as Q so that Where_ can refer to the derived columns
            ' InsertedBy_N and UpdatedBy_N, which do not exist in the base table.
            SQL2_ += "(" & SQL_ & ")Q" & vbCrLf
            SQL2_ += "WHERE (1=1) " & vbCrLf
            ' Where_ is appended exactly as given after "WHERE (1=1)". It must be empty or begin
            ' with AND or OR, for example "AND (PageWidth > 100)". It can only name columns of Q.
            SQL2_ &= Where_ & vbCrLf
            SQL2_ += "" & vbCrLf
            SqlConnection1.Open()

            With Command
                .CommandTimeout = 2000
                .Connection = SqlConnection1
                .CommandType = CommandType.Text
                .CommandText = SQL2_
                ' The company filter is the only parameter. Anything inside Where_ is part of the
                ' command text.
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
            End With
            Adapter.SelectCommand = Command
            Adapter.Fill(DS)
        Catch ex As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Finally

            Command.Dispose()
            Adapter.Dispose()
            If SqlConnection1.State = ConnectionState.Open Then
                SqlConnection1.Close()
            End If
        End Try
        ' As in Select_By_RowID, a failure returns an empty DataTable, which a caller cannot tell
        ' apart from a company with no rows except by checking PublicVariables.Err_.
        If DS.Tables.Count = 0 Then Return New DataTable
        Return DS.Tables(0)
    End Function
    '================================== IsUnique_RowName
    Public Function IsUnique_RowName(ByVal RowName_ As String, ByVal RowID_ As Int64) As Boolean
        ' Result stays False on any failure, so an error reads the same as "name already taken".
        Dim Result As Boolean = False
        Dim SqlConnection1 As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Command As New SqlClient.SqlCommand
        Try
            Dim MyCount As Int64 = 0
            Dim MySQL_ As String = ""
            ' The check uses dirty reads, so a name inserted by another uncommitted transaction
            ' also counts as taken.
            MySQL_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            MySQL_ += "SELECT COUNT(*) " & vbCrLf
            MySQL_ += "FROM TR_ChequePrintPattern A" & vbCrLf
            MySQL_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' The name matches if the stored RowName equals the raw argument or either of the
            ' values returned by WelmeviaValidation.Validating.GetFarsi and GetArabic.
            MySQL_ += "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
            MySQL_ += "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
            MySQL_ += "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf
            ' The row being edited is excluded so that saving it under its own name does not count
            ' as a clash. For a new row, pass a RowID that no row has.
            MySQL_ += "AND (A.RowID <> @RowID)" & vbCrLf
            MySQL_ += "" & vbCrLf
            SqlConnection1.Open()
            With Command
                .CommandTimeout = 2000
                .Connection = SqlConnection1
                .CommandType = CommandType.Text
                .CommandText = MySQL_
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", WelmeviaValidation.Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", WelmeviaValidation.Validating.GetArabic(RowName_))
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            MyCount = 0
            ' ExecuteScalar returns the COUNT(*), which is converted by GetNumericValue with 0D as
            ' the fallback. Only a count of exactly 0 means unique.
            MyCount = WelmeviaValidation.Validating.GetNumericValue(Command.ExecuteScalar, 0D)
            If MyCount = 0 Then
                Result = True
            Else
                Result = False
            End If
        Catch ex As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "" & "IsUnique_RowName"
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "" & "IsUnique_RowName"
            End With
        Finally
            Command = Nothing
            If SqlConnection1.State = ConnectionState.Open Then
                SqlConnection1.Close()
            End If
        End Try
        Return Result
    End Function

    '================================== 8
    Public Function UPDATE_Image_( _
              ByVal RowID_ As Int64 _
            , ByVal Imag_ As IO.MemoryStream _
       ) As Boolean
        ' This replaces the image of a single row inside the caller's connection and transaction.
        ' It is True once the UPDATE runs, whether or not RowID_ matched a row.
        Dim Result As Boolean = False
        Dim Command As New SqlClient.SqlCommand
        Try
            Dim SQL_ As String = ""
            SQL_ += "UPDATE TR_ChequePrintPattern SET Img = @Img WHERE (RowID = @RowID) " & vbCrLf
            SQL_ += "" & vbCrLf
            With Command
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandType = CommandType.Text
                .CommandTimeout = 300
                .CommandText = SQL_
                .Parameters.AddWithValue("@RowID", RowID_)
                ' MemoryStream.ToArray copies the stream's whole contents no matter what its
                ' current Position is, so the caller does not need to rewind it. A Nothing stream
                ' throws here, and the method returns False.
                .Parameters.AddWithValue("@IMG", Imag_.ToArray())

            End With
            Command.ExecuteNonQuery()
            Result = True

        Catch ex As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "" & "UPDATE_Image_"
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "" & "UPDATE_Image_"
            End With
        Finally
            Command.Dispose()
        End Try
        Return Result
    End Function
    '================================== 8
    Public Function UPDATE_Image_To_Null( _
              ByVal RowID_ As Int64 _
       ) As Boolean
        ' This clears the stored image by setting IMG to null. Afterwards GetImage_ returns
        ' Nothing for that row.
        Dim Result As Boolean = False
        Dim Command As New SqlClient.SqlCommand
        Try
            Dim SQL_ As String = ""
            SQL_ += "UPDATE TR_ChequePrintPattern SET IMG = null WHERE (RowID = @RowID) " & vbCrLf
            SQL_ += "" & vbCrLf
            With Command
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandType = CommandType.Text
                .CommandTimeout = 300
                .CommandText = SQL_
                ' RowID is the only parameter, because the null is written literally in the SQL.
                .Parameters.AddWithValue("@RowID", RowID_)

            End With
            Command.ExecuteNonQuery()
            Result = True

        Catch ex As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "" & "UPDATE_Image_To_Null"
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "" & "UPDATE_Image_To_Null"
            End With
        Finally
            Command.Dispose()
        End Try
        Return Result
    End Function


    '================================== 9
    Public Function GetImage_(ByVal RowID_ As Int64) As IO.MemoryStream
        ' This method opens its own connection from CnString and returns the stored bytes as a new
        ' MemoryStream positioned at 0.
        Dim con As SqlClient.SqlConnection = New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim img As IO.MemoryStream = Nothing
        Try
            con.Open()
            Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter("SELECT IMG FROM TR_ChequePrintPattern WHERE RowID = @RowID", con)
            da.SelectCommand.CommandType = CommandType.Text
            da.SelectCommand.CommandTimeout = 2000
            da.SelectCommand.Parameters.AddWithValue("@RowID", RowID_)
            Dim ds As DataSet = New DataSet
            da.Fill(ds)
            ' If RowID_ matches no row, Rows(0) throws, and the method returns Nothing after
            ' recording the error.
            Dim MyRow_ As DataRow = ds.Tables(0).Rows(0)
            ' A null IMG comes back as DBNull, so this cast throws and the result is Nothing. A
            ' caller must treat Nothing as "no image" and check PublicVariables.Err_ to tell it
            ' apart from a database failure.
            Dim MyByte() As Byte = CType(MyRow_("IMG"), Byte())
            img = New IO.MemoryStream(MyByte)
            con.Close()
        Catch ex As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "" & "GetImage_"
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "" & "GetImage_"
            End With
        Finally
            ' The Close inside Try does not run after an exception, so the connection is closed
            ' here instead.
            If (con.State = ConnectionState.Open) Then
                con.Close()
            End If
        End Try
        Return img
    End Function
    '=========================================



End Class
End Namespace
