' Reads and writes rows of the BN_LoanRequestH table, a loan-request header that belongs to a
' company and an account and points at its latest BN_LoanRequestD detail row. Insert_, Update_,
' Delete_ and the two Update_BN_LoanRequestD_ID_Last methods run on the Connection_ and
' Transaction_ the caller supplies, so several calls can share one transaction. Every read method
' instead opens and closes its own connection from CnString. Company and user ids come from
' CurrentCompanyInfo_ and CurrentUserInfo_, which the methods that stamp or filter by company or
' user read at call time. Exceptions thrown inside each method's Try are caught: Err_ gets the
' message, number and method name, and the method returns its starting value (False, -1, 1 or an
' empty table).
Imports System
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlClient.SqlConnection
Imports System.Data.SqlTypes
Imports ERP_Common
Imports ERP_Common.Enums
Imports WelmeviaLibrary.WelmeviaSQL.SQL_Builder
Imports WelmeviaLibrary.FarsiDate
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.Common
Imports ERP_Common.PublicVariables

Namespace Banking

    Public Class BN_LoanRequestH

        ''' <summary>
        ''' Prefix joined with the method name into Err_.ErrRutine, so a recorded error reads like
        ''' ERP_DatabaseLayer.Banking.BN_LoanRequestH.Insert_.
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Banking.BN_LoanRequestH."

#Region "Constants"

        ''' <summary>
        ''' Table name given to the Build_*_Command helpers; the hand-written SQL further down
        ''' spells BN_LoanRequestH out instead, so a rename must touch both.
        ''' </summary>
        Public Const TableName_ As String = "BN_LoanRequestH"

        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const BN_Account_ID As String = "BN_Account_ID"
        Public Const LoanRequestHNo As String = "LoanRequestHNo"
        ''' <summary>
        ''' Holds the RowID of the header's latest BN_LoanRequestD row; only
        ''' Update_BN_LoanRequestD_ID_Last and Update_BN_LoanRequestD_ID_Last_2 write it, and
        ''' Select_For_AcceptOrReject joins through it.
        ''' </summary>
        Public Const BN_LoanRequestD_ID_Last As String = "BN_LoanRequestD_ID_Last"
        Public Const IsActive As String = "IsActive"
        Public Const RowDesc As String = "RowDesc"

        ' Fields ---------------------
        Public Const InsertedBy As String = "InsertedBy"
        ''' <summary>
        ''' UpdatedBy, FDateUpdate and FTimeUpdate are written only by Update_; Insert_ fills the
        ''' matching Inserted columns.
        ''' </summary>
        Public Const UpdatedBy As String = "UpdatedBy"
        Public Const FDateInsert As String = "FDateInsert"
        Public Const FDateUpdate As String = "FDateUpdate"
        Public Const FTimeInsert As String = "FTimeInsert"
        Public Const FTimeUpdate As String = "FTimeUpdate"
        ''' <summary>
        ''' Insert_ writes neither server date-time column nor RowUpdateVersion; Update_ sets
        ''' UpdateServerDateTime to GETDATE() and raises RowUpdateVersion by one on every call.
        ''' </summary>
        Public Const InsertServerDateTime As String = "InsertServerDateTime"
        Public Const UpdateServerDateTime As String = "UpdateServerDateTime"
        Public Const RowUpdateVersion As String = "RowUpdateVersion"
        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"
        ' ----------------------------

#End Region

        ''' <summary>
        ''' Used only by the write methods; the read methods ignore both and open their own
        ''' connection.
        ''' </summary>
        Private Transaction_ As SqlTransaction
        Private Connection_ As SqlConnection

        Public Property Transaction() As SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal value As SqlTransaction)
                Transaction_ = value
            End Set
        End Property

        Public Property Connection() As SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal value As SqlConnection)
                Connection_ = value
            End Set
        End Property

        ''' <summary>
        ''' Constructor for write work: pass the open connection and, when a transaction is running
        ''' on it, that transaction, since ADO.NET rejects a command on a connection with a pending
        ''' transaction unless the command carries that transaction.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            Me.Transaction_ = _Transaction
            Me.Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' Leaves Connection_ and Transaction_ as Nothing; this is enough for the read methods, but
        ''' the write methods then fail inside their Try and return False unless the properties are
        ''' set first.
        ''' </summary>
        Public Sub New()

        End Sub

#Region "Insert"

        ''' <summary>
        ''' Adds one header for the current company and user and returns True once ExecuteNonQuery
        ''' completes without an exception; the affected-row count is not checked. IsActive,
        ''' BN_LoanRequestD_ID_Last, the server date-time columns and RowUpdateVersion are left out
        ''' of the column list.
        ''' </summary>
        Public Function Insert_(ByVal BN_Account_ID_ As Int64, _
                                ByVal LoanRequestHNo_ As Int64, _
                                ByVal RowDesc_ As String, _
                                ByVal UniqueIdentifierValue_ As String) As Boolean

            Dim _Insert_ As Boolean = False

            Dim cmd As New SqlClient.SqlCommand
            Try
                ' Company, inserting user, date and time are taken from shared state rather than
                ' parameters, so a caller cannot insert for another company through this method.
                Dim GN_Company_ID_ As Integer
                GN_Company_ID_ = CurrentCompanyInfo_.RowID
                Dim InsertedBy_ As Integer
                InsertedBy_ = CurrentUserInfo_.RowID
                Dim FDateInsert_ As String
                FDateInsert_ = strFarsiDate
                Dim FTimeInsert_ As String
                FTimeInsert_ = MyFormatTime()

                ' Fields_ and Values_ pair up by position; adding a column means adding its name
                ' and its value at the same index in both arrays.
                Dim Fields_() As Object = { _
                                           GN_Company_ID, _
                                           BN_Account_ID, _
                                           LoanRequestHNo, _
                                           RowDesc, _
                                           InsertedBy, _
                                           FDateInsert, _
                                           FTimeInsert, _
                                           UniqueIdentifierValue _
                                           }

                Dim Values_() As Object = { _
                                            GN_Company_ID_, _
                                            BN_Account_ID_, _
                                            LoanRequestHNo_, _
                                            RowDesc_, _
                                            InsertedBy_, _
                                            FDateInsert_, _
                                            FTimeInsert_, _
                                            UniqueIdentifierValue_ _
                                            }

                cmd = Build_Insert_Command(TableName_, Fields_, Values_)

                With cmd
                    ' Both are assigned after Build_Insert_Command returns, so the command runs on
                    ' the caller's connection and inside its transaction.
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With

                cmd.ExecuteNonQuery()

                _Insert_ = True

            Catch ex As SqlException
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & CStr(ex.ErrorCode)
                Err_.ErrRutine = ClassFullName_ & "Insert_"
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Insert_"
            Finally
                cmd.Dispose()
            End Try

            ' The method neither commits nor rolls back Transaction_, so on False the caller reads
            ' Err_ and decides what happens to the transaction.
            Return _Insert_
        End Function


#End Region

#Region "Update"

        ''' <summary>
        ''' Changes the number and description of one header, found by RowID_, and stamps the update
        ''' audit columns; account and company cannot be changed through it. Zero matched rows still
        ''' return True.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Int64, _
                                ByVal LoanRequestHNo_ As Int64, _
                                ByVal RowDesc_ As String) As Boolean

            Dim _Update_ As Boolean = False

            Dim cmd As New SqlClient.SqlCommand
            Try
                Dim UpdatedBy_ As Integer
                UpdatedBy_ = CurrentUserInfo_.RowID
                Dim FDateUpdate_ As String
                FDateUpdate_ = strFarsiDate
                Dim FTimeUpdate_ As String
                FTimeUpdate_ = MyFormatTime()
                ' These two values are strings beginning with the <<Sql_Keyword>> marker and carry
                ' SQL expressions, GETDATE() and RowUpdateVersion + 1, rather than literal data; a
                ' row at version 4 is at version 5 after one call.
                Dim UpdateServerDateTime_ As String
                UpdateServerDateTime_ = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String
                RowUpdateVersion_ = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                Dim Fields_() As Object = { _
                                           LoanRequestHNo, _
                                           RowDesc, _
                                           UpdatedBy, _
                                           FDateUpdate, _
                                           FTimeUpdate, _
                                           UpdateServerDateTime, _
                                           RowUpdateVersion _
                                           }

                Dim Values_() As Object = { _
                                            LoanRequestHNo_, _
                                            RowDesc_, _
                                            UpdatedBy_, _
                                            FDateUpdate_, _
                                            FTimeUpdate_, _
                                            UpdateServerDateTime_, _
                                            RowUpdateVersion_ _
                                            }

                ' The WHERE text names @RowID, and the parameter is added to the returned command
                ' just below; both are built from the RowID constant, so they stay in step.
                cmd = Build_Update_Command(TableName_, Fields_, Values_, "(" & RowID & " = @" & RowID & ")")

                With cmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With

                cmd.ExecuteNonQuery()

                _Update_ = True

            Catch ex As SqlException
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & CStr(ex.ErrorCode)
                Err_.ErrRutine = ClassFullName_ & "Update_"
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Update_"
            Finally
                cmd.Dispose()
            End Try

            Return _Update_
        End Function


        ''' <summary>
        ''' Stores a given detail RowID as the header's latest detail. The value is taken As Object
        ''' so that -1 can be swapped for DBNull.Value, which writes NULL; any other value is
        ''' written as given, so (5, 17) sets row 5 to 17 and (5, -1) clears it.
        ''' </summary>
        Public Function Update_BN_LoanRequestD_ID_Last(ByVal RowID_ As Int64, ByVal BN_LoanRequestD_ID_Last_ As Object) As Boolean
            Dim _Update_ As Boolean = False

            Dim cmd As New SqlClient.SqlCommand
            Try

                ' The comparison with -1 is late-bound because the parameter is an Object.
                If BN_LoanRequestD_ID_Last_ = -1 Then BN_LoanRequestD_ID_Last_ = DBNull.Value

                Dim Fields_() As Object = { _
                                       BN_LoanRequestD_ID_Last _
                                       }

                Dim Values_() As Object = { _
                                           BN_LoanRequestD_ID_Last_ _
                                            }

                ' Only BN_LoanRequestD_ID_Last is in the SET list, so no update audit column or
                ' RowUpdateVersion changes here, unlike Update_.
                cmd = Build_Update_Command(TableName_, Fields_, Values_, "(" & RowID & " = @" & RowID & ")")

                With cmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With

                cmd.ExecuteNonQuery()

                _Update_ = True

            Catch ex As SqlException
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & CStr(ex.ErrorCode)
                Err_.ErrRutine = ClassFullName_ & "Update_BN_LoanRequestD_ID_Last"
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Update_BN_LoanRequestD_ID_Last"
            Finally
                cmd.Dispose()
            End Try

            Return _Update_
        End Function
        '-----------------------------------------------
        Public Function Update_BN_LoanRequestD_ID_Last_2(ByVal RowID_ As Int64) As Boolean
            ' Recomputes the header's latest detail from the database instead of taking it from
            ' the caller: the batch stores MAX(RowID) of the BN_LoanRequestD rows whose
            ' BN_LoanRequestH_ID is RowID_ and writes it to the header. With details 10, 14 and 17
            ' it writes 17; with no details MAX yields NULL and the column becomes NULL.
            Dim _Update_ As Boolean = False

            Dim cmd As New SqlClient.SqlCommand
            Try

                ' One text command holding two statements; the T-SQL variable carries the MAX from
                ' the SELECT into the UPDATE, and both run in the caller's transaction, so detail
                ' rows inserted earlier in that transaction count.
                Dim strSQL As String = ""
                strSQL &= "DECLARE @BN_LoanRequestD_ID_Last AS BIGINT " & vbCrLf
                strSQL &= "" & vbCrLf
                strSQL &= "SELECT @BN_LoanRequestD_ID_Last = MAX(A.RowID)" & vbCrLf
                strSQL &= "FROM BN_LoanRequestD A" & vbCrLf
                strSQL &= "WHERE (A.BN_LoanRequestH_ID = @BN_LoanRequestH_ID)" & vbCrLf
                strSQL &= "" & vbCrLf
                strSQL &= "UPDATE BN_LoanRequestH" & vbCrLf
                strSQL &= "SET BN_LoanRequestD_ID_Last = @BN_LoanRequestD_ID_Last" & vbCrLf
                strSQL &= "WHERE (RowID = @BN_LoanRequestH_ID)" & vbCrLf
                strSQL &= "" & vbCrLf

                With cmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    ' One parameter serves both statements: it filters the detail rows by their
                    ' header id and picks the header row by RowID.
                    .Parameters.AddWithValue("@BN_LoanRequestH_ID", RowID_)
                End With

                cmd.ExecuteNonQuery()

                _Update_ = True

            Catch ex As SqlException
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & CStr(ex.ErrorCode)
                Err_.ErrRutine = ClassFullName_ & "Update_BN_LoanRequestD_ID_Last_2"
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Update_BN_LoanRequestD_ID_Last_2"
            Finally
                cmd.Dispose()
            End Try

            Return _Update_
        End Function

#End Region

#Region "Delete"

        ''' <summary>
        ''' Deletes the header whose RowID is RowID_, through Build_Delete_Command with RowID as the
        ''' only key column; detail rows in BN_LoanRequestD are not touched here. Returns True when
        ''' no exception occurs, even if no row matched.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Int64) As Boolean

            Dim _Delete_ As Boolean = False

            Dim cmd As New SqlClient.SqlCommand
            Try
                Dim Fields_() As Object = {RowID}

                Dim Values_() As Object = {RowID_}

                cmd = Build_Delete_Command(TableName_, Fields_, Values_)

                With cmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With

                cmd.ExecuteNonQuery()

                _Delete_ = True

            Catch ex As SqlException
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & CStr(ex.ErrorCode)
                Err_.ErrRutine = ClassFullName_ & "Delete_"
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Delete_"
            Finally
                cmd.Dispose()
            End Try

            Return _Delete_
        End Function

#End Region

#Region "Select"

        ''' <summary>
        ''' Returns every column of one header, read on a fresh connection from CnString rather than
        ''' Connection_, so it never runs inside the caller's transaction.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
            Dim cmd As New SqlClient.SqlCommand
            Dim cn As New SqlClient.SqlConnection(CnString)
            Dim da As New SqlClient.SqlDataAdapter
            Dim ds As New DataSet

            Try

                cn.Open()
                cmd = Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)
                With cmd
                    .Connection = cn
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With
                da.SelectCommand = cmd
                da.Fill(ds)

            Catch ex As SqlException
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & CStr(ex.ErrorCode)
                Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            Finally
                cmd.Dispose()
                da.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            ' Tables.Count stays 0 when Fill never completes, for example when opening the
            ' connection threw; the caller then gets a new DataTable with no columns rather than
            ' Nothing.
            If ds.Tables.Count = 0 Then Return New DataTable
            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' Lists the current company's headers with account number, the default owner's person code
        ''' and name, and the inserting and updating users' names. BN_Account_ID_ of -1 means every
        ''' account, IsActive_ picks active, inactive or all rows, and Where_ is raw SQL text
        ''' appended after WHERE (1=1) of the outer query.
        ''' </summary>
        Public Function Select_All(ByVal IsActive_ As Enums.IsActive, ByVal BN_Account_ID_ As Int64, _
                                    ByVal Where_ As String) As DataTable

            Dim cmd As New SqlClient.SqlCommand
            Dim cn As New SqlClient.SqlConnection(CnString)
            Dim da As New SqlClient.SqlDataAdapter
            Dim ds As New DataSet

            Try
                '----------------------------------
                Dim strIsActive As String = ""

                ' Any IsActive_ value outside these three cases leaves strIsActive empty, the same
                ' as All.
                Select Case IsActive_
                    Case Enums.IsActive.All : strIsActive = ""
                    Case Enums.IsActive.yes : strIsActive = "and (A.IsActive=1)"
                    Case Enums.IsActive.no : strIsActive = "and (A.IsActive=0)"
                End Select
                '----------------------------------
                Dim strSelectPart As String = ""
                strSelectPart = "" & vbCrLf
                strSelectPart &= "SELECT A.*" & vbCrLf
                strSelectPart &= ",BA.AccountNo" & vbCrLf
                strSelectPart &= ",P.RowCode AS GN_Person_ID_C" & vbCrLf
                strSelectPart &= ",P.RowName AS GN_Person_ID_N" & vbCrLf
                strSelectPart &= ",U1.RowName AS InsertedBy_N" & vbCrLf
                strSelectPart &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
                strSelectPart &= "FROM BN_LoanRequestH A " & vbCrLf
                strSelectPart &= "LEFT JOIN BN_Account BA ON A.BN_Account_ID = BA.RowID" & vbCrLf
                ' Only the owner flagged IsDefaultOwner supplies the person columns; an account
                ' with no such owner still appears, with NULL person code and name, because every
                ' join is LEFT.
                strSelectPart &= "LEFT JOIN BN_AccountOwner BAOW ON BAOW.BN_Account_ID = BA.RowID AND BAOW.IsDefaultOwner = 'True'" & vbCrLf
                strSelectPart &= "LEFT JOIN BN_Customer C ON BAOW.BN_Customer_ID = C.RowID" & vbCrLf
                strSelectPart &= "LEFT JOIN GN_Person P ON C.GN_Person_ID = P.RowID" & vbCrLf
                strSelectPart &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                strSelectPart &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
                strSelectPart &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' -1 marks no account filter; the @BN_Account_ID parameter is still added below
                ' and simply goes unused.
                If BN_Account_ID_ <> -1 Then
                    strSelectPart &= "AND (A.BN_Account_ID = @BN_Account_ID)" & vbCrLf
                End If
                strSelectPart &= strIsActive & vbCrLf
                '----------------------------------
                Dim strSQL As String = ""
                ' READ UNCOMMITTED lets this separate connection read rows that another
                ' connection, including one running Transaction_, has written but not yet
                ' committed.
                strSQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                strSQL &= "SELECT * FROM " & vbCrLf
                ' The joined query is wrapped as derived table Q so that Where_ can filter on its
                ' aliases, such as AccountNo or GN_Person_ID_N, and not only on BN_LoanRequestH
                ' columns.
                strSQL &= "(" & strSelectPart & ")Q" & vbCrLf
                strSQL &= "WHERE (1=1) " & vbCrLf
                ' Where_ must be empty or begin with AND or OR, since it follows WHERE (1=1)
                ' directly; for example "AND (LoanRequestHNo > 10)".
                strSQL &= Where_ & vbCrLf
                strSQL &= "" & vbCrLf
                '----------------------------------

                cn.Open()
                With cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    ' The company filter always comes from CurrentCompanyInfo_, so this method
                    ' never returns another company's headers.
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@BN_Account_ID", BN_Account_ID_)
                End With
                da.SelectCommand = cmd
                da.Fill(ds)

            Catch ex As SqlException
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & CStr(ex.ErrorCode)
                Err_.ErrRutine = ClassFullName_ & "Select_All"
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Select_All"
            Finally
                cmd.Dispose()
                da.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            If ds.Tables.Count = 0 Then Return New DataTable
            Return ds.Tables(0)
        End Function

#End Region

#Region "Is_Unique_? "

        ''' <summary>
        ''' Returns True when no other header of the current company already uses LoanRequestHNo_.
        ''' The row being edited is skipped by RowID_: with number 7 on rows 3 and 9, a check for
        ''' row 3 still counts row 9 and returns False. For a header not yet inserted, pass a RowID_
        ''' no row has so that every match counts.
        ''' </summary>
        Public Function IsUnique_LoanRequestHNo(ByVal LoanRequestHNo_ As Int64, _
                                                ByVal RowID_ As Int64) As Boolean
            Dim _IsUnique As Boolean = False

            Dim cn As New SqlClient.SqlConnection(CnString)
            Dim cmd As New SqlClient.SqlCommand
            Try
                Dim CountOfRows As Int64
                Dim strSQL As String = ""

                strSQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                strSQL &= "SELECT COUNT(*) " & vbCrLf
                strSQL &= "FROM BN_LoanRequestH A" & vbCrLf
                strSQL &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                strSQL &= "AND (A.LoanRequestHNo = @LoanRequestHNo)" & vbCrLf
                strSQL &= "AND (A.RowID <> @RowID)" & vbCrLf
                strSQL &= vbCrLf

                cn.Open()
                With cmd
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@LoanRequestHNo", LoanRequestHNo_)
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                ' Any exception leaves _IsUnique at False, so a failed check reads the same as a
                ' duplicate.
                CountOfRows = 0
                CountOfRows = Convert.ToInt64(GetNumericValue(cmd.ExecuteScalar, 0))

                If CountOfRows = 0 Then
                    _IsUnique = True
                Else
                    _IsUnique = False
                End If

            Catch ex As SqlException
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & CStr(ex.ErrorCode)
                Err_.ErrRutine = ClassFullName_ & "IsUnique_LoanRequestHNo"
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "IsUnique_LoanRequestHNo"
            Finally
                ' The command is released by dropping the reference rather than by Dispose, unlike
                ' the write methods.
                cmd = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return _IsUnique
        End Function

#End Region

#Region "Get_? By_?"

        ''' <summary>
        ''' Looks up the RowID of the current company's header with this number. ExecuteScalar reads
        ''' only the first column of the first row, so if the number were repeated just one RowID
        ''' comes back. -1 is both the result on any exception and the second argument given to
        ''' GetNumericValue for the scalar.
        ''' </summary>
        Public Function Get_RowID_By_LoanRequestHNo(ByVal LoanRequestHNo_ As Int64) As Int64
            Dim _Value As Int64 = -1

            Dim cn As New SqlClient.SqlConnection(CnString)
            Dim cmd As New SqlClient.SqlCommand
            Try
                Dim strSQL As String = ""

                strSQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                strSQL &= "SELECT A.RowID " & vbCrLf
                strSQL &= "FROM BN_LoanRequestH A" & vbCrLf
                strSQL &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                strSQL &= "AND (A.LoanRequestHNo = @LoanRequestHNo)" & vbCrLf
                strSQL &= vbCrLf

                cn.Open()
                With cmd
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@LoanRequestHNo", LoanRequestHNo_)
                End With
                _Value = Convert.ToInt64(GetNumericValue(cmd.ExecuteScalar, -1))

            Catch ex As SqlException
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & CStr(ex.ErrorCode)
                Err_.ErrRutine = ClassFullName_ & "Get_RowID_By_LoanRequestHNo"
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Get_RowID_By_LoanRequestHNo"
            Finally
                cmd = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return _Value
        End Function


        ''' <summary>
        ''' Reads the stored latest-detail id of one header by RowID_ alone, without a company
        ''' filter. The column is NULL after Update_BN_LoanRequestD_ID_Last was given -1 or
        ''' Update_BN_LoanRequestD_ID_Last_2 found no details, and -1 is the second argument given
        ''' to GetNumericValue for that result.
        ''' </summary>
        Public Function Get_BN_LoanRequestD_ID_Last(ByVal RowID_ As Int64) As Int64
            Dim _Value As Int64 = -1

            Dim cn As New SqlClient.SqlConnection(CnString)
            Dim cmd As New SqlClient.SqlCommand
            Try
                Dim strSQL As String = ""

                strSQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                strSQL &= "SELECT A.BN_LoanRequestD_ID_Last " & vbCrLf
                strSQL &= "FROM BN_LoanRequestH A" & vbCrLf
                strSQL &= "WHERE (A.RowID = @RowID)" & vbCrLf
                strSQL &= vbCrLf

                cn.Open()
                With cmd
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                _Value = Convert.ToInt64(GetNumericValue(cmd.ExecuteScalar, -1))

            Catch ex As SqlException
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & CStr(ex.ErrorCode)
                Err_.ErrRutine = ClassFullName_ & "Get_BN_LoanRequestD_ID_Last"
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Get_BN_LoanRequestD_ID_Last"
            Finally
                cmd = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return _Value
        End Function

        ''' <summary>
        ''' Returns the account id of one header, looked up by RowID_ only, with no company filter;
        ''' -1 is returned if the query throws.
        ''' </summary>
        Public Function Get_BN_Account_ID(ByVal RowID_ As Int64) As Int64
            Dim _Value As Int64 = -1

            Dim cn As New SqlClient.SqlConnection(CnString)
            Dim cmd As New SqlClient.SqlCommand
            Try
                Dim strSQL As String = ""

                strSQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                strSQL &= "SELECT A.BN_Account_ID " & vbCrLf
                strSQL &= "FROM BN_LoanRequestH A" & vbCrLf
                strSQL &= "WHERE (A.RowID = @RowID)" & vbCrLf
                strSQL &= vbCrLf

                cn.Open()
                With cmd
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                _Value = Convert.ToInt64(GetNumericValue(cmd.ExecuteScalar, -1))

            Catch ex As SqlException
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & CStr(ex.ErrorCode)
                Err_.ErrRutine = ClassFullName_ & "Get_BN_Account_ID"
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Get_BN_Account_ID"
            Finally
                cmd = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return _Value
        End Function
#End Region


        ''' <summary>
        ''' Proposes the next header number for the current company as the highest existing number
        ''' plus one: with 41 as the highest it returns 42, and ISNULL turns the MAX over no rows
        ''' into 0 so the first number is 1. Nothing is reserved; the number is only stored by a
        ''' later Insert_, and IsUnique_LoanRequestHNo can check it beforehand. If the query throws,
        ''' the starting value 1 is returned.
        ''' </summary>
        Public Function Get_NEW_LoanRequestHNo() As Int64
            Dim _Value As Int64 = 1

            Dim cn As New SqlClient.SqlConnection(CnString)
            Dim cmd As New SqlClient.SqlCommand
            Try
                Dim strSQL As String = ""

                strSQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                strSQL &= "SELECT ISNULL(MAX(A.LoanRequestHNo),0) + 1 " & vbCrLf
                strSQL &= "FROM BN_LoanRequestH A" & vbCrLf
                strSQL &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                strSQL &= vbCrLf

                cn.Open()
                With cmd
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                End With
                _Value = Convert.ToInt64(GetNumericValue(cmd.ExecuteScalar, -1))

            Catch ex As SqlException
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & CStr(ex.ErrorCode)
                Err_.ErrRutine = ClassFullName_ & "Get_NEW_LoanRequestHNo"
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Get_NEW_LoanRequestHNo"
            Finally
                cmd = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return _Value
        End Function


        ''' <summary>
        ''' Lists the current company's headers whose latest detail has the given request type.
        ''' BN_Fix_LoanRequestTo_ID_ of -1 drops the recipient filter, while the type filter applies
        ''' on every call. IsActive_ and Where_ work as in Select_All.
        ''' </summary>
        Public Function Select_For_AcceptOrReject(ByVal IsActive_ As Enums.IsActive, _
                                                  ByVal BN_Fix_LoanRequestDType_ID_ As Int64, _
                                                  ByVal BN_Fix_LoanRequestTo_ID_ As Int64, _
                                                  ByVal Where_ As String) As DataTable

            Dim cmd As New SqlClient.SqlCommand
            Dim cn As New SqlClient.SqlConnection(CnString)
            Dim da As New SqlClient.SqlDataAdapter
            Dim ds As New DataSet

            Try
                '----------------------------------
                Dim strIsActive As String = ""

                Select Case IsActive_
                    Case Enums.IsActive.All : strIsActive = ""
                    Case Enums.IsActive.yes : strIsActive = "and (A.IsActive=1)"
                    Case Enums.IsActive.no : strIsActive = "and (A.IsActive=0)"
                End Select
                '----------------------------------
                Dim strSelectPart As String = ""
                strSelectPart = "" & vbCrLf
                strSelectPart &= "SELECT A.RowID" & vbCrLf
                ' AllocatedLoan is always 0 here; the column exists in the result but is not
                ' computed by this query.
                strSelectPart &= ",0 AS AllocatedLoan" & vbCrLf
                strSelectPart &= ",A.BN_LoanRequestD_ID_Last" & vbCrLf
                strSelectPart &= ",A.LoanRequestHNo" & vbCrLf
                strSelectPart &= ",LRD.FDate" & vbCrLf
                strSelectPart &= ",LRD.Tot" & vbCrLf
                strSelectPart &= ",LRD.PaymentCount" & vbCrLf
                strSelectPart &= ",LRD.FDateAnswer" & vbCrLf
                strSelectPart &= ",LRD.RowDesc" & vbCrLf
                strSelectPart &= ",LRD.SuspenseDaysCount" & vbCrLf
                strSelectPart &= ",LRD.FDateFinishSuspense" & vbCrLf
                strSelectPart &= ",FLRDT.Caption AS BN_Fix_LoanRequestDType_ID_N" & vbCrLf
                strSelectPart &= ",FLRT.Caption AS BN_Fix_LoanRequestTo_ID_N" & vbCrLf
                strSelectPart &= ",BA.AccountNo" & vbCrLf
                strSelectPart &= ",FAT1.Caption AS BN_Fix_AccountType1_ID_N" & vbCrLf
                strSelectPart &= ",P.RowCode AS GN_Person_ID_C" & vbCrLf
                strSelectPart &= ",P.RowName AS GN_Person_ID_N" & vbCrLf
                strSelectPart &= ",U1.RowName AS InsertedBy_N" & vbCrLf
                strSelectPart &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
                strSelectPart &= "FROM BN_LoanRequestH A " & vbCrLf
                ' Detail columns come from the row BN_LoanRequestD_ID_Last points to, so they
                ' describe the latest detail as last stored by one of the
                ' Update_BN_LoanRequestD_ID_Last methods, not a fresh MAX over the details.
                strSelectPart &= "LEFT JOIN BN_LoanRequestD LRD ON A.BN_LoanRequestD_ID_Last = LRD.RowID" & vbCrLf
                strSelectPart &= "LEFT JOIN BN_Fix_LoanRequestDType FLRDT ON LRD.BN_Fix_LoanRequestDType_ID = FLRDT.RowID" & vbCrLf
                strSelectPart &= "LEFT JOIN BN_Fix_LoanRequestTo FLRT ON LRD.BN_Fix_LoanRequestTo_ID = FLRT.RowID" & vbCrLf
                strSelectPart &= "LEFT JOIN BN_Account BA ON A.BN_Account_ID = BA.RowID" & vbCrLf
                strSelectPart &= "LEFT JOIN BN_AccountOwner BAO ON BAO.BN_Account_ID = BA.RowID AND BAO.IsDefaultOwner = 'True'" & vbCrLf
                strSelectPart &= "LEFT JOIN BN_Customer C ON BAO.BN_Customer_ID = C.RowID" & vbCrLf
                strSelectPart &= "LEFT JOIN GN_Person P ON C.GN_Person_ID = P.RowID" & vbCrLf
                strSelectPart &= "LEFT JOIN BN_Fix_AccountType1 FAT1 ON BA.BN_Fix_AccountType1_ID = FAT1.RowID" & vbCrLf
                strSelectPart &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                ' Unlike Select_All, UpdatedBy_N here names the user who last updated that detail
                ' row, not the header.
                strSelectPart &= "LEFT JOIN SC_UserInfo U2 ON LRD.UpdatedBy = U2.RowID" & vbCrLf
                strSelectPart &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' Because this condition tests an LRD column, a header whose
                ' BN_LoanRequestD_ID_Last is NULL or points to no row fails it, so the LEFT JOIN
                ' to LRD acts like an inner join here.
                strSelectPart &= "AND (LRD.BN_Fix_LoanRequestDType_ID = @BN_Fix_LoanRequestDType_ID)" & vbCrLf
                If BN_Fix_LoanRequestTo_ID_ <> -1 Then
                    strSelectPart &= "AND (LRD.BN_Fix_LoanRequestTo_ID = @BN_Fix_LoanRequestTo_ID)" & vbCrLf
                End If
                strSelectPart &= strIsActive & vbCrLf
                '----------------------------------
                Dim strSQL As String = ""
                ' Same READ UNCOMMITTED prefix and Q wrapper as Select_All; Where_ can refer to
                ' aliases such as BN_Fix_LoanRequestTo_ID_N or FDateAnswer.
                strSQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                strSQL &= "SELECT * FROM " & vbCrLf
                strSQL &= "(" & strSelectPart & ")Q" & vbCrLf
                strSQL &= "WHERE (1=1) " & vbCrLf
                strSQL &= Where_ & vbCrLf
                strSQL &= "" & vbCrLf
                '----------------------------------

                cn.Open()
                With cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@BN_Fix_LoanRequestDType_ID", BN_Fix_LoanRequestDType_ID_)
                    ' This parameter is added even when the -1 branch left it out of the SQL text.
                    .Parameters.AddWithValue("@BN_Fix_LoanRequestTo_ID", BN_Fix_LoanRequestTo_ID_)
                End With
                da.SelectCommand = cmd
                da.Fill(ds)

            Catch ex As SqlException
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & CStr(ex.ErrorCode)
                Err_.ErrRutine = ClassFullName_ & "Select_For_AcceptOrReject"
            Catch ex As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Select_For_AcceptOrReject"
            Finally
                cmd.Dispose()
                da.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            ' A new empty DataTable is returned when Fill never created a table, as in Select_All.
            If ds.Tables.Count = 0 Then Return New DataTable
            Return ds.Tables(0)
        End Function


    End Class

End Namespace
