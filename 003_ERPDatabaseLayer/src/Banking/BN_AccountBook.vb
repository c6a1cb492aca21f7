' Reads and writes rows of the BN_AccountBook table, which records an issued book of
' serial-numbered pages for a bank account. Writes go through SQL_Builder commands on the
' Connection and Transaction the caller supplies, so several writes can share one transaction.
' Reads open their own connection from PublicVariables.CnString. No method lets an exception
' escape: failures are written into PublicVariables.Err_ and signalled by False, -1 or an empty
' result. The finished flag and the delete check both depend on page counts from
' BN_AccountBookPage.
Imports System.Data.SqlClient
Imports ERP_Common
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common.UserMessages

Namespace Banking
    Public Class BN_AccountBook
        ''' <summary>
        ''' Prefix for the routine name stored in PublicVariables.Err_.ErrRutine, so a logged error
        ''' names this class and the failing method.
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Banking.BN_AccountBook."
        ''' <summary>
        ''' Column-name constants used to build every field list and SQL string below; renaming a
        ''' column in the database means changing only its constant here.
        ''' </summary>
        Public Const TableName_ As String = "BN_AccountBook"
        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const BN_Account_ID As String = "BN_Account_ID"
        Public Const BN_Fix_AccountBookType_ID As String = "BN_Fix_AccountBookType_ID"
        Public Const FirstSerial As String = "FirstSerial"
        Public Const CountPage As String = "CountPage"
        Public Const IssueDate As String = "IssueDate"
        Public Const IsFinished As String = "IsFinished"
        Public Const IsVoid As String = "IsVoid"
        Public Const VoidReason As String = "VoidReason"
        Public Const VoidFDate As String = "VoidFDate"
        Public Const IsReplica As String = "IsReplica"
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
        ' Names of the fixed table of book types and of the columns Select_All adds.
        Public Class BN_Fix_AccountBookType_Fields
            Public Const TableName_ As String = "BN_Fix_AccountBookType"
            Public Const RowID As String = "RowID"
            Public Const Caption As String = "Caption"
        End Class
        Public Class BN_AccountBook_Properties
            ''' <summary>
            ''' Aliases of the joined caption and user-name columns in Select_All's result; Where_
            ''' filters in Select_All can refer to these names.
            ''' </summary>
            Public Const BN_Fix_AccountBookType_ID_N As String = "BN_Fix_AccountBookType_ID_N"
            Public Const InsertedBy_N As String = "InsertedBy_N"
            Public Const UpdatedBy_N As String = "UpdatedBy_N"
        End Class

        ''' <summary>
        ''' Transaction used by all write methods; it must belong to Connection_, because ADO.NET
        ''' rejects a command whose transaction is on a different connection.
        ''' </summary>
        Private Transaction_ As SqlTransaction
        Public Property Transaction() As SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal Value As SqlTransaction)
                Transaction_ = Value
            End Set
        End Property

        ''' <summary>
        ''' Connection used by the write methods; it is never opened or closed here, so the caller
        ''' owns its lifetime and must open it first.
        ''' </summary>
        Private Connection_ As SqlConnection
        Public Property Connection() As SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal Value As SqlConnection)
                Connection_ = Value
            End Set
        End Property

        ''' <summary>
        ''' Binds the instance to a caller's open connection and transaction so its writes commit or
        ''' roll back with the caller's other work.
        ''' </summary>
        Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' Leaves Connection_ and Transaction_ as Nothing; the read and check methods still work,
        ''' but each write then fails inside its Try and returns False.
        ''' </summary>
        Sub New()

        End Sub

        ''' <summary>
        ''' Adds one book row and returns True when the command ran. The company, inserting user,
        ''' insert date and insert time come from session state and the clock, not from the
        ''' arguments. IsFinished, IsVoid and IsActive are not written here.
        ''' </summary>
        Public Function Insert_(ByVal BN_Account_ID_ As Long, ByVal BN_Fix_AccountBookType_ID_ As Long, ByVal FirstSerial_ As Double, _
                ByVal CountPage_ As Integer, ByVal IssueDate_ As String, ByVal IsReplica_ As Boolean, _
                ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean

            Dim ReturnVal As Boolean = False
            Dim cmd_Insert As New SqlClient.SqlCommand

            Try
                ' CInt throws if the session's company or user RowID is not convertible; the
                ' general Catch then records the error and the method returns False.
                Dim CURRENT_COMPANY_ID As Integer = CInt(PublicVariables.CurrentCompanyInfo_.RowID)
                Dim CURRENT_USER_ID As Integer = CInt(PublicVariables.CurrentUserInfo_.RowID)

                ' The date and time are produced on the client, whereas the update methods also
                ' stamp server time through GETDATE().
                Dim strFDateInsert As String = FarsiDate.strFarsiDate
                Dim strFTimeInsert As String = WelmeviaLibrary.Common.Common.MyFormatTime()

                ' FieldsNames and FieldsValues are matched by position, so both arrays must keep
                ' the same length and order; inserting a column in one without the other shifts
                ' every later value into the wrong column.
                Dim FieldsNames As Object() = { _
                            GN_Company_ID, BN_Account_ID, FirstSerial, CountPage, IssueDate, _
                            IsReplica, BN_Fix_AccountBookType_ID, RowDesc, InsertedBy, FDateInsert, FTimeInsert, UniqueIdentifierValue}

                Dim FieldsValues As Object() = { _
                        CURRENT_COMPANY_ID, BN_Account_ID_, FirstSerial_, CountPage_, IssueDate_, _
                        IsReplica_, BN_Fix_AccountBookType_ID_, RowDesc_, CURRENT_USER_ID, strFDateInsert, strFTimeInsert, UniqueIdentifierValue_}

                cmd_Insert = SQL_Builder.Build_Insert_Command(TableName_, FieldsNames, FieldsValues)
                With cmd_Insert
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' 300 seconds, ten times ADO.NET's default of 30, which the update methods
                    ' keep because they set no timeout.
                    .CommandTimeout = 300
                End With
                ' The affected-row count is ignored; success only means no exception was raised.
                cmd_Insert.ExecuteNonQuery()

                ReturnVal = True
            Catch sqlExp As SqlException
                ' SQL errors store the message plus "Err.Number/ErrorCode", while the general
                ' branch below stores only Err.Number; callers read these through
                ' PublicVariables.Err_ after a False return.
                PublicVariables.Err_.ErrDesc = sqlExp.Message
                PublicVariables.Err_.ErrNumber = CStr(Err.Number) & "/" & sqlExp.ErrorCode
                PublicVariables.Err_.ErrRutine = ClassFullName_ & "Insert_"
            Catch exp As Exception
                PublicVariables.Err_.ErrDesc = Err.Description
                PublicVariables.Err_.ErrNumber = CStr(Err.Number)
                PublicVariables.Err_.ErrRutine = ClassFullName_ & "Insert_"
            Finally
                ' Runs on success and failure alike, freeing the command that Build_Insert_Command
                ' returned.
                cmd_Insert.Dispose()
            End Try

            Return ReturnVal
        End Function

        ''' <summary>
        ''' Rewrites the editable fields of one row: first serial, page count, replica flag and
        ''' description. The account, book type, company and issue date stay as inserted. Returns
        ''' True even when RowID_ matches no row, because the affected-row count is not checked.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Long, _
                ByVal FirstSerial_ As Double, ByVal CountPage_ As Integer, ByVal IsReplica_ As Boolean, ByVal RowDesc_ As String) As Boolean

            Dim ReturnVal As Boolean = False
            Dim cmd_Update As New SqlClient.SqlCommand

            Try
                Dim CURRENT_USER_ID As Integer = CInt(PublicVariables.CurrentUserInfo_.RowID)

                Dim strFDateUpdate As String = FarsiDate.strFarsiDate
                Dim strFTimeUpdate As String = WelmeviaLibrary.Common.Common.MyFormatTime()
                ' Both values carry the <<Sql_Keyword>> prefix and hold SQL expressions rather
                ' than data: server time for UpdateServerDateTime, and the stored RowUpdateVersion
                ' plus one, so each successful update raises the version by exactly one.
                Dim GETDATE_StrSql As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_StrSql As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                Dim FieldsNames As Object() = { _
                            FirstSerial, CountPage, IsReplica, RowDesc, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}

                Dim FieldsValues As Object() = { _
                        FirstSerial_, CountPage_, IsReplica_, RowDesc_, CURRENT_USER_ID, strFDateUpdate, strFTimeUpdate, GETDATE_StrSql, RowUpdateVersion_StrSql}

                ' The row filter refers to @RowID, so that parameter has to be added to the built
                ' command before it is executed.
                cmd_Update = SQL_Builder.Build_Update_Command(TableName_, FieldsNames, FieldsValues, "(RowID = @RowID)")
                With cmd_Update
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                cmd_Update.ExecuteNonQuery()

                ReturnVal = True
            Catch sqlExp As SqlException
                PublicVariables.Err_.ErrDesc = sqlExp.Message
                PublicVariables.Err_.ErrNumber = CStr(Err.Number) & "/" & sqlExp.ErrorCode
                PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_"
            Catch exp As Exception
                PublicVariables.Err_.ErrDesc = Err.Description
                PublicVariables.Err_.ErrNumber = CStr(Err.Number)
                PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_"
            Finally
                cmd_Update.Dispose()
            End Try

            Return ReturnVal
        End Function

        ''' <summary>
        ''' Sets only the finished flag and the description, with the same audit stamps and version
        ''' increment as Update_. It is private so that outside code goes through the public
        ''' overload, which works the flag out from page counts.
        ''' </summary>
        Private Function Update_IsFinished(ByVal RowID_ As Long, ByVal IsFinished_ As Boolean, ByVal RowDesc_ As String) As Boolean

            Dim ReturnVal As Boolean = False
            Dim cmd_Update As New SqlClient.SqlCommand

            Try
                Dim CURRENT_USER_ID As Integer = CInt(PublicVariables.CurrentUserInfo_.RowID)

                Dim strFDateUpdate As String = FarsiDate.strFarsiDate
                Dim strFTimeUpdate As String = WelmeviaLibrary.Common.Common.MyFormatTime()
                Dim GETDATE_StrSql As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_StrSql As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                Dim FieldsNames As Object() = { _
                            IsFinished, RowDesc, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}

                Dim FieldsValues As Object() = { _
                        IsFinished_, RowDesc_, CURRENT_USER_ID, strFDateUpdate, strFTimeUpdate, GETDATE_StrSql, RowUpdateVersion_StrSql}

                cmd_Update = SQL_Builder.Build_Update_Command(TableName_, FieldsNames, FieldsValues, "(RowID = @RowID)")
                With cmd_Update
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                cmd_Update.ExecuteNonQuery()

                ReturnVal = True
            Catch sqlExp As SqlException
                PublicVariables.Err_.ErrDesc = sqlExp.Message
                PublicVariables.Err_.ErrNumber = CStr(Err.Number) & "/" & sqlExp.ErrorCode
                PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_IsFinished"
            Catch exp As Exception
                PublicVariables.Err_.ErrDesc = Err.Description
                PublicVariables.Err_.ErrNumber = CStr(Err.Number)
                PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_IsFinished"
            Finally
                cmd_Update.Dispose()
            End Try

            Return ReturnVal
        End Function

        ''' <summary>
        ''' Recomputes the finished flag from the pages themselves: a book with any usable page is
        ''' unfinished, otherwise finished. For example, 3 usable pages write IsFinished = False,
        ''' and 0 pages write True. Either branch also stores an empty RowDesc.
        ''' </summary>
        Public Function Update_IsFinished(ByVal RowID_ As Long) As Boolean

            Dim ReturnVal As Boolean = False

            Try
                ' The page helper gets this instance's transaction and connection, so the count
                ' can see pages written earlier in the same transaction.
                Dim cls_AccountBookPage As New BN_AccountBookPage(Transaction_, Connection_)
                Dim CountUsablePage_ As Integer

                CountUsablePage_ = cls_AccountBookPage.Get_Count_UsablePage(RowID_)

                If CountUsablePage_ > 0 Then
                    ' Exit Function returns the default False; the error details were already
                    ' recorded by the private overload, and the empty Finally adds nothing.
                    If Not Update_IsFinished(RowID_, False, "") Then
                        Exit Function
                    End If
                Else
                    If Not Update_IsFinished(RowID_, True, "") Then
                        Exit Function
                    End If
                End If

                ReturnVal = True
            Catch sqlExp As SqlException
                PublicVariables.Err_.ErrDesc = sqlExp.Message
                PublicVariables.Err_.ErrNumber = CStr(Err.Number) & "/" & sqlExp.ErrorCode
                PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_IsFinished"
            Catch exp As Exception
                PublicVariables.Err_.ErrDesc = Err.Description
                PublicVariables.Err_.ErrNumber = CStr(Err.Number)
                PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_IsFinished"
            Finally

            End Try

            Return ReturnVal
        End Function

        ''' <summary>
        ''' Writes the void flag, its reason and its void date as given, plus the usual update
        ''' stamps. The same call can clear a void by passing False, and no other column is touched.
        ''' </summary>
        Public Function Update_IsVoid(ByVal RowID_ As Long, _
                                ByVal IsVoid_ As Boolean, ByVal VoidReason_ As String, ByVal VoidFDate_ As String) As Boolean

            Dim ReturnVal As Boolean = False
            Dim cmd_Update As New SqlClient.SqlCommand

            Try
                Dim CURRENT_USER_ID As Integer = CInt(PublicVariables.CurrentUserInfo_.RowID)

                Dim strFDateUpdate As String = FarsiDate.strFarsiDate
                Dim strFTimeUpdate As String = WelmeviaLibrary.Common.Common.MyFormatTime()
                Dim GETDATE_StrSql As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_StrSql As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                Dim FieldsNames As Object() = { _
                            IsVoid, VoidReason, VoidFDate, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}

                Dim FieldsValues As Object() = { _
                        IsVoid_, VoidReason_, VoidFDate_, CURRENT_USER_ID, strFDateUpdate, strFTimeUpdate, GETDATE_StrSql, RowUpdateVersion_StrSql}

                cmd_Update = SQL_Builder.Build_Update_Command(TableName_, FieldsNames, FieldsValues, "(RowID = @RowID)")
                With cmd_Update
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                cmd_Update.ExecuteNonQuery()

                ReturnVal = True
            Catch sqlExp As SqlException
                PublicVariables.Err_.ErrDesc = sqlExp.Message
                PublicVariables.Err_.ErrNumber = CStr(Err.Number) & "/" & sqlExp.ErrorCode
                PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_IsVoid"
            Catch exp As Exception
                PublicVariables.Err_.ErrDesc = Err.Description
                PublicVariables.Err_.ErrNumber = CStr(Err.Number)
                PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_IsVoid"
            Finally
                cmd_Update.Dispose()
            End Try

            Return ReturnVal
        End Function

        ''' <summary>
        ''' Removes the row whose RowID equals RowID_ through a delete built by SQL_Builder from the
        ''' single name and value pair. It does not check for used pages; that check lives in
        ''' CanDelete, which callers run first.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Long) As Boolean
            Dim ReturnVal As Boolean = False
            Dim cmd_Delete As New SqlClient.SqlCommand
            Try
                Dim FieldsNames As Object() = {RowID}
                Dim FieldsValues As Object() = {RowID_}
                cmd_Delete = SQL_Builder.Build_Delete_Command(TableName_, FieldsNames, FieldsValues)
                With cmd_Delete
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With
                cmd_Delete.ExecuteNonQuery()
                ReturnVal = True
            Catch sqlExp As SqlException
                PublicVariables.Err_.ErrDesc = sqlExp.Message
                PublicVariables.Err_.ErrNumber = CStr(Err.Number) & "/" & sqlExp.ErrorCode
                PublicVariables.Err_.ErrRutine = ClassFullName_ & "Delete_"
            Catch exp As Exception
                PublicVariables.Err_.ErrDesc = Err.Description
                PublicVariables.Err_.ErrNumber = CStr(Err.Number)
                PublicVariables.Err_.ErrRutine = ClassFullName_ & "Delete_"
            Finally
                cmd_Delete.Dispose()
            End Try
            Return ReturnVal
        End Function

        ''' <summary>
        ''' Returns every column of the matching row, or a table with no rows when none matches. It
        ''' runs on its own short-lived connection outside Transaction_, so it reads committed data
        ''' rather than the caller's pending writes.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
            Dim ds As New DataSet
            Dim Da As New SqlClient.SqlDataAdapter
            Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim Cmd As New SqlClient.SqlCommand
            Try
                Cn.Open()
                Cmd = SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @RowID")
                With Cmd
                    .Connection = Cn
                    ' 2000 seconds, far longer than the write methods allow.
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Da.SelectCommand = Cmd
                Da.Fill(ds)
            Catch sqlExp As SqlException
                PublicVariables.Err_.ErrDesc = sqlExp.Message
                PublicVariables.Err_.ErrNumber = CStr(Err.Number & "/" & sqlExp.ErrorCode)
                PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            Catch exp As Exception
                PublicVariables.Err_.ErrDesc = Err.Description
                PublicVariables.Err_.ErrNumber = CStr(Err.Number)
                PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            Finally
                Cmd.Dispose()
                Da.Dispose()
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            ' On failure Fill never ran, so the returned table reflects the error recorded in
            ' PublicVariables.Err_ rather than real data.
            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' Lists the books of one account in the current company, with the book-type caption and
        ''' the names of the inserting and updating users attached. TableWhere_ filters the raw
        ''' table columns, and Where_ filters the finished result, including the added _N columns.
        ''' </summary>
        Public Function Select_All(ByVal IsActive_ As Enums.IsActive, ByVal BN_Account_ID_ As Long, ByVal TableWhere_ As String, ByVal Where_ As String) As DataTable

            Dim ds As New DataSet
            Dim Da As New SqlClient.SqlDataAdapter
            Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim Cmd As New SqlClient.SqlCommand

            Try
                Dim IsActiveWhere As String = ""
                ' Turns the activity filter into an extra condition. For example, ActiveRows gives
                ' "and (A.IsActive=1)" and All gives nothing, so every row is returned regardless
                ' of IsActive.
                Select Case IsActive_
                    Case Enums.IsActive.All : IsActiveWhere = ""
                    Case Enums.IsActive.ActiveRows : IsActiveWhere = "and (A." & IsActive & "=1)"
                    Case Enums.IsActive.DeActiveRows : IsActiveWhere = "and (A." & IsActive & "=0)"
                End Select

                ' The inner query joins the lookup tables; its columns keep their A.* names plus
                ' the three aliases from BN_AccountBook_Properties.
                Dim Detail_StrSql As String = ""
                Detail_StrSql &= "SELECT A.*" & ControlChars.NewLine
                Detail_StrSql &= ",FABT." & BN_Fix_AccountBookType_Fields.Caption & " AS " & BN_AccountBook_Properties.BN_Fix_AccountBookType_ID_N & ControlChars.NewLine
                Detail_StrSql &= ",U1.RowName AS " & BN_AccountBook_Properties.InsertedBy_N & ControlChars.NewLine
                Detail_StrSql &= ",U2.RowName AS " & BN_AccountBook_Properties.UpdatedBy_N & ControlChars.NewLine
                Detail_StrSql &= "FROM " & TableName_ & " A " & ControlChars.NewLine
                ' LEFT JOINs keep books whose type or user ids have no matching row; in that case
                ' the caption or name column comes back as NULL instead of the book being dropped.
                Detail_StrSql &= "LEFT JOIN " & BN_Fix_AccountBookType_Fields.TableName_ & " FABT ON A." & BN_Fix_AccountBookType_ID & " = FABT." & BN_Fix_AccountBookType_Fields.RowID & ControlChars.NewLine
                Detail_StrSql &= "LEFT JOIN " & SC_UserInfo.TableName_ & " U1 ON A." & InsertedBy & " = U1." & SC_UserInfo.RowID & ControlChars.NewLine
                Detail_StrSql &= "LEFT JOIN " & SC_UserInfo.TableName_ & " U2 ON A." & UpdatedBy & " = U2." & SC_UserInfo.RowID & ControlChars.NewLine
                Detail_StrSql &= "WHERE (A." & GN_Company_ID & " = @" & GN_Company_ID & ")" & ControlChars.NewLine
                Detail_StrSql &= "AND (A." & BN_Account_ID & " = @" & BN_Account_ID & ")" & ControlChars.NewLine
                Detail_StrSql &= IsActiveWhere & ControlChars.NewLine
                ' Appended after the other conditions with no connective, so a non-empty
                ' TableWhere_ must begin with AND or OR and refer to table alias A.
                Detail_StrSql &= TableWhere_ & ControlChars.NewLine
                Dim StrSql As String = ""
                ' Dirty reads avoid waiting on locks held by other transactions, at the cost of
                ' possibly returning rows that are later rolled back.
                StrSql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
                StrSql &= "SELECT * FROM " & ControlChars.NewLine
                ' Wrapping the query as Q lets the outer filter use the computed alias columns,
                ' which a WHERE clause in the inner SELECT could not reference.
                StrSql &= "(" & Detail_StrSql & ")Q" & ControlChars.NewLine
                StrSql &= "WHERE (1=1) " & ControlChars.NewLine
                ' Like TableWhere_, Where_ follows "WHERE (1=1)", so it must start with AND; it is
                ' applied to Q's columns, not to alias A.
                StrSql &= Where_ & ControlChars.NewLine
                StrSql &= ControlChars.NewLine
                Cn.Open()
                With Cmd
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = StrSql
                    ' The company comes from the session, not a parameter, so one instance never
                    ' lists another company's books.
                    .Parameters.AddWithValue("@" & GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@" & BN_Account_ID, BN_Account_ID_)
                End With
                Da.SelectCommand = Cmd
                Da.Fill(ds)
            Catch sqlExp As SqlException
                PublicVariables.Err_.ErrDesc = sqlExp.Message
                PublicVariables.Err_.ErrNumber = CStr(Err.Number & "/" & sqlExp.ErrorCode)
                PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_All"
            Catch exp As Exception
                PublicVariables.Err_.ErrDesc = Err.Description
                PublicVariables.Err_.ErrNumber = CStr(Err.Number)
                PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_All"
            Finally
                Cmd.Dispose()
                Da.Dispose()
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' Returns the book-type id of one book, with -1 as the fallback when the row is missing,
        ''' the value is not numeric, or the query fails.
        ''' </summary>
        Public Function Get_BN_Fix_AccountBookType_ID(ByVal RowID_ As Long) As Integer
            Dim ReturnVal As Integer = -1
            Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim Cmd As New SqlClient.SqlCommand
            Try
                Dim StrSql As String = ""
                StrSql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
                StrSql &= "SELECT A." & BN_Fix_AccountBookType_ID & " " & ControlChars.NewLine
                StrSql &= "FROM " & TableName_ & " A" & ControlChars.NewLine
                StrSql &= "WHERE (A.RowID = @RowID)" & ControlChars.NewLine
                StrSql &= ControlChars.NewLine
                Cn.Open()
                With Cmd
                    .Connection = Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = StrSql
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                ' ExecuteScalar yields the first column of the first row, or Nothing when no row
                ' matches; -1D is handed to GetNumericValue as the fallback for that case.
                ReturnVal = Convert.ToInt32(Validating.GetNumericValue(Cmd.ExecuteScalar, -1D))
            Catch sqlExp As SqlException
                PublicVariables.Err_.ErrDesc = sqlExp.Message
                PublicVariables.Err_.ErrNumber = CStr(Err.Number) & "/" & sqlExp.ErrorCode
                PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_BN_Fix_AccountBookType_ID"
            Catch exp As Exception
                PublicVariables.Err_.ErrDesc = Err.Description
                PublicVariables.Err_.ErrNumber = CStr(Err.Number)
                PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_BN_Fix_AccountBookType_ID"
            Finally
                ' The command is only released here, not disposed; the connection is closed if it
                ' was opened.
                Cmd = Nothing
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            Return ReturnVal
        End Function

        ''' <summary>
        ''' Editing is allowed whenever the row still exists. Otherwise the Persian message (record
        ''' not found, editing not possible) is recorded and, if asked, shown.
        ''' </summary>
        Public Function CanEdit(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
            Dim ReturnVal As Boolean = False
            ' Clearing first keeps an older error from being shown with this check's result.
            PublicVariables.Err_.ClearErr()
            Dim Dt As DataTable = Me.Select_By_RowID(RowID_)
            If Dt.Rows.Count <= 0 Then
                PublicVariables.Err_.ErrDesc = "رکورد انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد"
            Else
                ReturnVal = True
            End If
            ' The message is shown only on refusal, and only when the caller asks for it.
            If ReturnVal = False And IsShowErrMsg_ Then PublicVariables.Err_.MsgErr()
            Return ReturnVal
        End Function

        ''' <summary>
        ''' Deletion needs the row to exist and none of its pages to be used. The Persian messages
        ''' say the record was not found, or that some pages of this book or cheque book have been
        ''' used, and that deletion is not possible.
        ''' </summary>
        Public Function CanDelete(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
            Dim ReturnVal As Boolean = False
            PublicVariables.Err_.ClearErr()
            Dim Dt As DataTable = Me.Select_By_RowID(RowID_)
            If Dt.Rows.Count <= 0 Then
                PublicVariables.Err_.ErrDesc = "رکورد انتخاب شده در پایگاه داده یافت نشد، امکان حذف وجود ندارد"
            Else
                ' Created without a transaction or connection, so the used-page count ignores
                ' pages changed in an uncommitted caller transaction.
                Dim clsAccountBookPage As New BN_AccountBookPage
                Dim CntUsed As Integer = clsAccountBookPage.Get_Count_UsedPage(RowID_)
                ' A single used page is enough to block deletion; for example, CntUsed = 1 returns
                ' False with the used-pages message.
                If CntUsed > 0 Then
                    PublicVariables.Err_.ErrDesc = "برخی برگه های این دفترچه یا دسته چک مصرف شده اند، امکان حذف وجود ندارد"
                Else
                    ReturnVal = True
                End If
            End If
            If ReturnVal = False And IsShowErrMsg_ Then PublicVariables.Err_.MsgErr()
            Return ReturnVal
        End Function

    End Class
End Namespace
