' Reads and writes rows of the TR_BankTransaction_2 table. Insert_, Update_, Delete_ and
' Delete_By_BN_AccountTransaction_ID run on the connection and transaction held by the instance.
' The select and lookup methods open their own connection from CnString. Every method catches its
' exceptions, records the message, number and routine name in the shared Err_ object, and returns
' a neutral value (False, an empty table, 0 or 1) instead of throwing, so callers must check both
' the result and Err_. Company, user and the audit date and time are read from shared session
' values at call time. The selects, CanEdit and CanDelete link each row to its accounting document
' through AC_DocD, choosing the link by whether the row's type resolves to Receipt or Payment.
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports ERP_Common.AppErrors
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL.SQL_Builder
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports WelmeviaLibrary.Common.Common
Imports ERP_DatabaseLayer.Accounting
Imports ERP_DatabaseLayer.General

Namespace Treasury
    ''' <summary>
    ''' An instance holds no state except the connection and transaction used by the write methods.
    ''' Build it with the two-argument constructor before calling Insert_, Update_, Delete_ or
    ''' Delete_By_BN_AccountTransaction_ID.
    ''' </summary>
    Public Class TR_BankTransaction_2
        'Apr 29 2014
        'ERP_DatabaseLayer.Treasury.TR_BankTransaction_2
        Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_BankTransaction_2."
        ''' <summary>
        ''' These column-name constants are passed to the SQL builders and used as DataRow keys.
        ''' Renaming a column in the database means changing it here as well.
        ''' </summary>
        Public Const TableName_ As String = "TR_BankTransaction_2"
        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const TR_BankTransactionType_ID As String = "TR_BankTransactionType_ID"
        Public Const TR_BankAccount_ID As String = "TR_BankAccount_ID"
        Public Const DocNo As String = "DocNo"
        Public Const Tot As String = "Tot"
        Public Const FDate As String = "FDate"
        Public Const FDate2 As String = "FDate2"
        Public Const FishNo As String = "FishNo"
        Public Const Babat As String = "Babat"
        Public Const RowDesc As String = "RowDesc"
        Public Const BN_AccountTransaction_ID As String = "BN_AccountTransaction_ID"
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

        'S970107L5204
        Private Transaction_ As SqlClient.SqlTransaction
        ''' <summary>
        ''' This transaction is attached to every write command. Leaving it Nothing makes each write
        ''' run on its own, outside any caller transaction.
        ''' </summary>
        Public Property Transaction() As SqlClient.SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal _Transaction_V As SqlClient.SqlTransaction)
                Transaction_ = _Transaction_V
            End Set
        End Property

        Private Connection_ As SqlClient.SqlConnection
        ''' <summary>
        ''' The write methods use this connection as given and never open or close it, so the caller
        ''' must open it first and dispose of it afterwards.
        ''' </summary>
        Public Property Connection() As SqlClient.SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal _Connection_V As SqlClient.SqlConnection)
                Connection_ = _Connection_V
            End Set
        End Property

        'S970107L5204
        Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' The parameterless constructor leaves the connection and transaction as Nothing. That
        ''' suits the read methods, which open their own connection. The write methods will then
        ''' fail inside their Try blocks and return False with Err_ filled.
        ''' </summary>
        Public Sub New()

        End Sub


        'FDate2_
        Public Function Insert_( _
        ByVal TR_BankTransactionType_ID_ As Long, _
        ByVal TR_BankAccount_ID_ As Long, _
        ByVal Tot_ As Decimal, _
        ByVal Babat_ As String, _
        ByVal FDate_ As String, _
        ByVal DocNo_ As Long, _
        ByVal FDate2_ As String, _
        ByVal FishNo_ As String, _
        ByVal RowDesc_ As String, _
        ByVal UniqueIdentifierValue_ As String _
        ) As Boolean
            ' Passes -1 for BN_AccountTransaction_ID, which the full overload turns into a NULL
            ' column value.
            Return Insert_(TR_BankTransactionType_ID_, TR_BankAccount_ID_, Tot_, Babat_, FDate_, DocNo_, FDate2_, FishNo_, RowDesc_, -1, UniqueIdentifierValue_)
        End Function

        ''' <summary>
        ''' BN_AccountTransaction_ID_ is typed Object so that it can carry DBNull.Value to the
        ''' builder. The method returns True only when the statement reports at least one affected
        ''' row.
        ''' </summary>
        Public Function Insert_(ByVal TR_BankTransactionType_ID_ As Long, ByVal TR_BankAccount_ID_ As Long, ByVal Tot_ As Decimal, ByVal Babat_ As String, ByVal FDate_ As String, ByVal DocNo_ As Long, ByVal FDate2_ As String, ByVal FishNo_ As String, ByVal RowDesc_ As String, ByVal BN_AccountTransaction_ID_ As Object, ByVal UniqueIdentifierValue_ As String) As Boolean

            Dim RetBool As Boolean = False 'S970107L5204
            Dim Comm As New SqlClient.SqlCommand

            Try
                ' The value -1 means "no linked account transaction", and it is stored as NULL
                ' rather than as the number -1.
                If BN_AccountTransaction_ID_ = -1 Then BN_AccountTransaction_ID_ = DBNull.Value
                'S970107L5204
                'It Must Be Fill From GN_UserInfo
                Dim GN_Company_ID_ As Integer = CurrentCompanyInfo_.RowID
                ' Company and inserting user come from the current session, not from parameters,
                ' so a row always belongs to the logged-in company. The insert date is the string
                ' from strFarsiDate and the time comes from MyFormatTime.
                Dim InsertedBy_ As Integer = CurrentUserInfo_.RowID
                Dim FDateInsert_ As String = strFarsiDate
                Dim FTimeInsert_ As String = MyFormatTime()

                ' The column array and the value array are matched by position. Adding, removing
                ' or reordering a column means changing both arrays at the same index, or values
                ' land in the wrong columns.
                Dim _ColumnsName() As Object = {GN_Company_ID, TR_BankAccount_ID, TR_BankTransactionType_ID, Tot, Babat, FDate, DocNo, RowDesc, UniqueIdentifierValue, FDate2, FishNo, BN_AccountTransaction_ID, _
                        InsertedBy, FDateInsert, FTimeInsert}
                Dim _Values() As Object = {GN_Company_ID_, TR_BankAccount_ID_, TR_BankTransactionType_ID_, Tot_, Babat_, FDate_, DocNo_, RowDesc_, UniqueIdentifierValue_, FDate2_, FishNo_, BN_AccountTransaction_ID_, _
                        InsertedBy_, FDateInsert_, FTimeInsert_}
                ' Build_Insert_Command returns the command, and only after that are the connection
                ' and transaction attached, so the insert joins whatever transaction the caller
                ' holds.
                Comm = Build_Insert_Command(TableName_, _ColumnsName, _Values)
                With Comm
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' If zero rows are affected, RetBool stays False even without an exception.
                    Dim RetInt As Integer = Comm.ExecuteNonQuery()
                    If RetInt > 0 Then
                        RetBool = True
                    End If
                End With

            Catch ex As SqlClient.SqlException
                ' For SQL errors, ErrNumber joins the VB Err.Number and the provider ErrorCode
                ' with a slash, for example "5/-2146232060".
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Catch ex As Exception
                ' Any other exception is described through the VB Err object instead of ex.
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Finally
                ' The Finally block disposes of the command on both success and failure. The
                ' connection is left alone because the caller owns it.
                Comm.Dispose()
            End Try

            Return RetBool
        End Function

        'FDate2_
        Public Function Update_( _
        ByVal RowID_ As Long, _
        ByVal TR_BankAccount_ID_ As Long, _
        ByVal TR_BankTransactionType_ID_ As Long, _
        ByVal Tot_ As Decimal, _
        ByVal Babat_ As String, _
        ByVal FDate_ As String, _
        ByVal DocNo_ As Long, _
        ByVal FDate2_ As String, _
        ByVal FishNo_ As String, _
        ByVal RowDesc_ As String _
        ) As Boolean

            ' The parameter order differs from Insert_: the account comes before the type here, so
            ' positional callers must follow this signature. GN_Company_ID,
            ' BN_AccountTransaction_ID, UniqueIdentifierValue and the insert audit columns are not
            ' in the column list, so they keep the values they were given at insert.
            Dim RetBool As Boolean = False 'S970107L5204
            Dim Comm As New SqlClient.SqlCommand

            Try
                'S970107L5204
                Dim UpdatedBy_ As Integer = CurrentUserInfo_.RowID
                Dim FDateUpdate_ As String = strFarsiDate
                Dim FTimeUpdate_ As String = MyFormatTime()

                ' UpdateServerDateTime and RowUpdateVersion receive SQL text tagged with the
                ' <<Sql_Keyword>> prefix instead of data. As written, that text asks for the
                ' server's GETDATE() and the stored version plus one, so version 3 becomes 4.
                Dim _ColumnsName() As Object = {TR_BankAccount_ID, TR_BankTransactionType_ID, Tot, Babat, FDate, FDate2, FishNo, DocNo, RowDesc, _
                                     UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
                Dim _Values() As Object = {TR_BankAccount_ID_, TR_BankTransactionType_ID_, Tot_, Babat_, FDate_, FDate2_, FishNo_, DocNo_, RowDesc_, _
                                     UpdatedBy_, FDateUpdate_, FTimeUpdate_, "<<Sql_Keyword>> GETDATE() ", "<<Sql_Keyword>> (RowUpdateVersion + 1) "}
                ' The WHERE text names @RowID, and that parameter is added below after the builder
                ' returns. The name in the clause and the name in AddWithValue must stay
                ' identical.
                Comm = Build_Update_Command(TableName_, _ColumnsName, _Values, "(RowID = @RowID)")
                With Comm
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .Parameters.AddWithValue("@RowID", RowID_)
                    ' A RowID that no longer exists updates zero rows and returns False without
                    ' setting Err_.
                    Dim RetInt As Integer = Comm.ExecuteNonQuery()
                    If RetInt > 0 Then
                        RetBool = True
                    End If
                End With

            Catch ex As SqlClient.SqlException
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Finally
                Comm.Dispose()
            End Try

            Return RetBool
        End Function

        ''' <summary>
        ''' Deletes the single row whose RowID matches, through Build_Delete_Command with one
        ''' column/value pair. The method does not call CanDelete itself.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Long) As Boolean

            Dim RetBool As Boolean = False 'S970107L5204
            Dim Comm As New SqlClient.SqlCommand

            Try
                Dim _ColumnsName() As Object = {RowID}
                Dim _Values() As Object = {RowID_}
                Comm = Build_Delete_Command(TableName_, _ColumnsName, _Values)
                With Comm
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' If zero rows are affected, the result is False with Err_ untouched, which is
                    ' how an already-deleted row shows up.
                    Dim RetInt As Integer = Comm.ExecuteNonQuery()
                    If RetInt > 0 Then
                        RetBool = True
                    End If
                End With

            Catch ex As SqlClient.SqlException
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
            Finally
                Comm.Dispose()
            End Try

            Return RetBool
        End Function

        ' Removes every bank row written for the bank account transaction; none is no fault.
        Public Function Delete_By_BN_AccountTransaction_ID(ByVal BN_AccountTransaction_ID_ As Long) As Boolean
            Dim RetBool As Boolean = False
            Dim Comm As New SqlClient.SqlCommand
            Try
                ' The builder matches on BN_AccountTransaction_ID rather than RowID, so every row
                ' carrying that value is removed in one statement.
                Comm = Build_Delete_Command(TableName_, New Object() {BN_AccountTransaction_ID}, New Object() {BN_AccountTransaction_ID_})
                Comm.Connection = Connection_
                Comm.Transaction = Transaction_
                ' The affected-row count is ignored, so the result is True whenever the statement
                ' runs, whatever the number of rows deleted.
                Comm.ExecuteNonQuery()
                RetBool = True
            Catch ex As Exception
                With Err_
                    ' This single catch records ex.Message for every exception type, so SQL errors
                    ' here get no "/ErrorCode" suffix, unlike the other methods.
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Delete_By_BN_AccountTransaction_ID"
                End With
            Finally
                Comm.Dispose()
            End Try
            Return RetBool
        End Function

        ''' <summary>
        ''' Returns the full row for RowID_ on a fresh connection from CnString, outside any
        ''' transaction held by this instance. CanEdit and CanDelete use it to find the row's
        ''' transaction type.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
            Dim DS As New DataSet
            Dim DA As New SqlClient.SqlDataAdapter
            Dim Cn As New SqlClient.SqlConnection(CnString)
            Dim Comm As New SqlClient.SqlCommand

            Try
                Cn.Open()
                ' Build_SelectAll_Command receives the filter text, and the @RowID parameter is
                ' added afterwards to match it.
                Comm = Build_SelectAll_Command(TableName_, "RowID = @RowID")
                With Comm
                    .Connection = Cn
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                DA.SelectCommand = Comm
                DA.Fill(DS)
            Catch ex As SqlClient.SqlException
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
            Finally
                Comm.Dispose()
                DA.Dispose()
                ' The connection is closed only if Open succeeded. A failed Open leaves it closed,
                ' and the check avoids a second error in Finally.
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try

            ' After an error the DataSet has no tables, so an empty DataTable without columns is
            ' returned. Callers see Rows.Count = 0 and cannot tell "not found" from "failed"
            ' without looking at Err_.
            If DS.Tables.Count = 0 Then Return New DataTable
            Return DS.Tables(0)
        End Function

        ''' <summary>
        ''' Lists rows for one fixed transaction type and the logged-in company within a date range,
        ''' optionally limited to one bank account. Each row carries the account code and name, the
        ''' type name, the user names, and the linked accounting document number and financial year.
        ''' </summary>
        Public Function Select_All(ByVal TR_Fix_BankTransactionType_ID_ As TR_Fix_BankTransactionType, ByVal TR_BankAccount_ID_ As Long, ByVal FDate1_ As String, ByVal FDate2_ As String, ByVal Where_ As String) As DataTable

            Dim DS As New DataSet
            Dim DA As New SqlClient.SqlDataAdapter
            Dim Cn As New SqlClient.SqlConnection(CnString)
            Dim Comm As New SqlClient.SqlCommand

            Try
                Dim SqlStr As String = ""

                ' The inner query adds joined display columns, with suffix _C for codes and _N for
                ' names, to every column of the base table.
                SqlStr &= "SELECT A.*" & vbCrLf
                SqlStr &= ",BA.RowCode AS TR_BankAccount_ID_C" & vbCrLf
                SqlStr &= ",BA.RowName AS TR_BankAccount_ID_N" & vbCrLf
                SqlStr &= ",BTT.RowName AS TR_BankTransactionType_ID_N" & vbCrLf
                SqlStr &= "" & vbCrLf
                SqlStr &= ",DD.AC_DocH_ID " & vbCrLf
                SqlStr &= ",DH.DocNo AS DocH_DocNo" & vbCrLf
                SqlStr &= ",FY.RowName AS AC_FinancialYear_ID_N" & vbCrLf
                SqlStr &= ",DH.AC_FinancialYear_ID" & vbCrLf
                SqlStr &= ",U1.RowName AS InsertedBy_N" & vbCrLf
                SqlStr &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
                SqlStr &= "FROM TR_BankTransaction_2 A " & vbCrLf
                SqlStr &= "LEFT JOIN TR_BankTransactionType BTT ON A.TR_BankTransactionType_ID = BTT.RowID" & vbCrLf
                SqlStr &= "LEFT JOIN TR_BankAccount BA ON A.TR_BankAccount_ID = BA.RowID" & vbCrLf
                SqlStr &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                SqlStr &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
                ' The AC_DocD join depends on the type. Receipt and Payment each filter on their
                ' own AC_Fix_AutoDoc_ID code with AutoDoc_Recognition = 1. Any other value adds no
                ' DD join, and the later references to DD then make the statement fail, ending in
                ' an empty table with Err_ set.
                Select Case TR_Fix_BankTransactionType_ID_
                    Case TR_Fix_BankTransactionType.Receipt
                        SqlStr &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 28 AND DD.AutoDoc_Recognition = 1" & vbCrLf
                    Case TR_Fix_BankTransactionType.Payment
                        SqlStr &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 29 AND DD.AutoDoc_Recognition = 1" & vbCrLf
                End Select
                ' These two left joins follow the DD link, so a row with no document line still
                ' appears, with NULL document and year columns.
                SqlStr &= "LEFT JOIN AC_DocH DH ON DD.AC_DocH_ID = DH.RowID" & vbCrLf
                SqlStr &= "LEFT JOIN AC_FinancialYear FY ON DH.AC_FinancialYear_ID = FY.RowID" & vbCrLf
                SqlStr &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' This filter sits in the WHERE clause on BTT, so rows whose type row is missing
                ' are dropped even though BTT is left-joined.
                SqlStr &= "AND (BTT.TR_Fix_BankTransactionType_ID = @TR_Fix_BankTransactionType_ID)" & vbCrLf
                ' FDate is compared as text with inclusive bounds, so correct ordering depends on
                ' every stored date having the same fixed-width layout.
                SqlStr &= "AND (A.FDate BETWEEN @FDate1 AND @FDate2)" & vbCrLf
                ' Any account value of -1 or below means all accounts. The @TR_BankAccount_ID
                ' parameter is still added later, and SQL Server accepts it unused.
                If TR_BankAccount_ID_ > -1 Then
                    SqlStr &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
                End If
                SqlStr &= "" & vbCrLf

                Dim Sql As String = ""
                ' READ UNCOMMITTED lets this read skip row locks, so it can return rows that other
                ' sessions have not yet committed.
                Sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sql &= "SELECT * FROM " & vbCrLf
                ' The query is wrapped as derived table Q so that Where_ can filter on the
                ' computed alias columns, for example "AND (Q.TR_BankAccount_ID_N LIKE N'%x%')".
                ' Because Where_ follows "WHERE (1=1)", it must be empty or start with AND or OR.
                Sql &= "(" & SqlStr & ")Q" & vbCrLf
                Sql &= "WHERE (1=1) " & vbCrLf
                Sql &= Where_ & vbCrLf
                Sql &= "" & vbCrLf

                Cn.Open()
                With Comm
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = Sql
                    ' The company always comes from the session, so a caller cannot list another
                    ' company's rows through this method.
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@TR_Fix_BankTransactionType_ID", TR_Fix_BankTransactionType_ID_)
                    .Parameters.AddWithValue("@TR_BankAccount_ID", TR_BankAccount_ID_)
                    .Parameters.AddWithValue("@FDate1", FDate1_)
                    .Parameters.AddWithValue("@FDate2", FDate2_)
                End With
                DA.SelectCommand = Comm
                DA.Fill(DS)

            Catch ex As SqlClient.SqlException
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
            Finally
                Comm.Dispose()
                DA.Dispose()
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try

            If DS.Tables.Count = 0 Then Return New DataTable
            Return DS.Tables(0)
        End Function

        ''' <summary>
        ''' Returns the rows of one fixed type in the logged-in company that have no matching
        ''' AC_DocD line under that type's code. There is no date or account filter, and further
        ''' conditions come through Where_.
        ''' </summary>
        Public Function Select_For_AutoDoc(ByVal TR_Fix_BankTransactionType_ID_ As TR_Fix_BankTransactionType, ByVal Where_ As String) As DataTable

            Dim DS As New DataSet
            Dim DA As New SqlClient.SqlDataAdapter
            Dim Cn As New SqlClient.SqlConnection(CnString)
            Dim Comm As New SqlClient.SqlCommand

            Try
                Dim SqlStr As String = ""

                SqlStr &= "SELECT A.*" & vbCrLf
                SqlStr &= ",BA.RowCode AS TR_BankAccount_ID_C" & vbCrLf
                SqlStr &= ",BA.RowName AS TR_BankAccount_ID_N" & vbCrLf
                SqlStr &= ",BTT.RowName AS TR_BankTransactionType_ID_N" & vbCrLf
                SqlStr &= "" & vbCrLf
                SqlStr &= ",DD.AC_DocH_ID " & vbCrLf
                SqlStr &= ",DH.DocNo AS DocH_DocNo" & vbCrLf
                SqlStr &= ",FY.RowName AS AC_FinancialYear_ID_N" & vbCrLf
                SqlStr &= ",DH.AC_FinancialYear_ID" & vbCrLf
                SqlStr &= ",U1.RowName AS InsertedBy_N" & vbCrLf
                SqlStr &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
                SqlStr &= "FROM TR_BankTransaction_2 A " & vbCrLf
                SqlStr &= "LEFT JOIN TR_BankTransactionType BTT ON A.TR_BankTransactionType_ID = BTT.RowID" & vbCrLf
                SqlStr &= "LEFT JOIN TR_BankAccount BA ON A.TR_BankAccount_ID = BA.RowID" & vbCrLf
                SqlStr &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                SqlStr &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
                Select Case TR_Fix_BankTransactionType_ID_
                    Case TR_Fix_BankTransactionType.Receipt
                        ' The same two document-line joins as in Select_All. A type other than
                        ' Receipt or Payment again leaves DD undefined and the query fails.
                        SqlStr &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 28 AND DD.AutoDoc_Recognition = 1" & vbCrLf
                    Case TR_Fix_BankTransactionType.Payment
                        SqlStr &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 29 AND DD.AutoDoc_Recognition = 1" & vbCrLf
                End Select
                SqlStr &= "LEFT JOIN AC_DocH DH ON DD.AC_DocH_ID = DH.RowID" & vbCrLf
                SqlStr &= "LEFT JOIN AC_FinancialYear FY ON DH.AC_FinancialYear_ID = FY.RowID" & vbCrLf
                ' After the left join, DD.RowID IS NULL keeps only rows with no matching document
                ' line.
                SqlStr &= "WHERE (DD.RowID IS NULL)" & vbCrLf
                SqlStr &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                SqlStr &= "AND (BTT.TR_Fix_BankTransactionType_ID = @TR_Fix_BankTransactionType_ID)" & vbCrLf
                SqlStr &= "" & vbCrLf

                Dim Sql As String = ""
                Sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sql &= "SELECT * FROM " & vbCrLf
                Sql &= "(" & SqlStr & ")Q" & vbCrLf
                Sql &= "WHERE (1=1) " & vbCrLf
                ' Where_ is appended after WHERE (1=1) in the same way as in Select_All, so it
                ' must be empty or begin with AND or OR.
                Sql &= Where_ & vbCrLf
                Sql &= "" & vbCrLf

                Cn.Open()
                With Comm
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = Sql
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@TR_Fix_BankTransactionType_ID", TR_Fix_BankTransactionType_ID_)
                End With
                DA.SelectCommand = Comm
                DA.Fill(DS)

            Catch ex As SqlClient.SqlException
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
                End With
            Finally
                Comm.Dispose()
                DA.Dispose()
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try

            If DS.Tables.Count = 0 Then Return New DataTable
            Return DS.Tables(0)
        End Function

        ''' <summary>
        ''' Returns the fixed type of the row's transaction type. The result is 0 when the row is
        ''' missing, its type is missing or NULL, or the query fails, because 0 is the fallback
        ''' given to GetNumericValue and the initial value.
        ''' </summary>
        Public Function Get_TR_Fix_BankTransactionType_ID(ByVal RowID_ As Long) As Integer

            Dim Value As Long = 0
            Dim Cn As New SqlClient.SqlConnection(CnString)
            Dim Comm As New SqlClient.SqlCommand

            Try
                Dim Sql As String = ""
                Sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sql &= "SELECT BTT.TR_Fix_BankTransactionType_ID " & vbCrLf
                Sql &= "FROM TR_BankTransaction_2 A" & vbCrLf
                Sql &= "LEFT JOIN TR_BankTransactionType BTT ON A.TR_BankTransactionType_ID = BTT.RowID" & vbCrLf
                Sql &= "WHERE (A.RowID = @RowID)" & vbCrLf
                Sql &= "" & vbCrLf

                Cn.Open()
                With Comm
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = Sql
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                ' The Long read here is returned through an Integer result, so the fixed-type
                ' value must fit in an Integer.
                Value = Convert.ToInt64(GetNumericValue(Comm.ExecuteScalar, 0))

            Catch ex As SqlClient.SqlException
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_TR_Fix_BankTransactionType_ID"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_TR_Fix_BankTransactionType_ID"
                End With
            Finally
                ' The command is only set to Nothing and not disposed. Closing the connection in
                ' the next line is what frees the database resource.
                Comm = Nothing
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try

            Return Value
        End Function

        ''' <summary>
        ''' Suggests the next document number per company and fixed type. If the highest DocNo is
        ''' 41, the result is 42. With no rows, ISNULL turns the missing maximum into 0, and the
        ''' result is 1.
        ''' </summary>
        Public Function Get_New_DocNo(ByVal TR_Fix_BankTransactionType_ID_ As TR_Fix_BankTransactionType) As Long

            ' Starting at 1 means a failed query also yields 1, with the error only in Err_.
            Dim Value As Long = 1
            Dim Cn As New SqlClient.SqlConnection(CnString)
            Dim Comm As New SqlClient.SqlCommand

            Try
                Dim Sql As String = ""
                Sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                ' Nothing is reserved by this read, so two calls made before either insert return
                ' the same number.
                Sql &= "SELECT ISNULL(MAX(A.DocNo),0) + 1" & vbCrLf
                Sql &= "FROM TR_BankTransaction_2 A" & vbCrLf
                ' Numbering is shared across all transaction types that map to the same fixed
                ' type, because the filter is on BTT and not on A's own type.
                Sql &= "LEFT JOIN TR_BankTransactionType BTT ON A.TR_BankTransactionType_ID = BTT.RowID" & vbCrLf
                Sql &= "WHERE (BTT.TR_Fix_BankTransactionType_ID = @TR_Fix_BankTransactionType_ID)" & vbCrLf
                Sql &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Sql &= "" & vbCrLf

                Cn.Open()
                With Comm
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = Sql
                    .Parameters.AddWithValue("@TR_Fix_BankTransactionType_ID", TR_Fix_BankTransactionType_ID_)
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                End With
                Value = Convert.ToInt64(GetNumericValue(Comm.ExecuteScalar, 1))

            Catch ex As SqlClient.SqlException
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_New_DocNo"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_New_DocNo"
                End With
            Finally
                Comm = Nothing
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try

            Return Value
        End Function

        ''' <summary>
        ''' Counts other rows in the same company and fixed type that already use DocNo_, excluding
        ''' RowID_. When editing, pass the row's own RowID so it does not count itself. For a new
        ''' row, pass a value that matches no row, such as -1.
        ''' </summary>
        Public Function IsUnique_DocNo(ByVal TR_Fix_BankTransactionType_ID_ As TR_Fix_BankTransactionType, ByVal DocNo_ As Long, ByVal RowID_ As Long) As Boolean

            ' IsUnique starts as False, so any error reports the number as taken, which is the
            ' stricter answer.
            Dim IsUnique As Boolean = False
            Dim Cn As New SqlClient.SqlConnection(CnString)
            Dim Comm As New SqlClient.SqlCommand

            Try
                Dim Sql As String = ""
                Sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sql &= "SELECT COUNT(*) " & vbCrLf
                Sql &= "FROM TR_BankTransaction_2 A" & vbCrLf
                Sql &= "LEFT JOIN TR_BankTransactionType BTT ON A.TR_BankTransactionType_ID = BTT.RowID" & vbCrLf
                Sql &= "WHERE (BTT.TR_Fix_BankTransactionType_ID = @TR_Fix_BankTransactionType_ID)" & vbCrLf
                Sql &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Sql &= "AND (A.DocNo = @DocNo)" & vbCrLf
                ' Example: editing row 7 with DocNo 15, where only row 7 has 15, gives a count of
                ' 0 and a result of True. If row 9 also has 15, the count is 1 and the result is
                ' False.
                Sql &= "AND (A.RowID <> @RowID)" & vbCrLf
                Sql &= "" & vbCrLf

                Cn.Open()
                With Comm
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = Sql
                    .Parameters.AddWithValue("@TR_Fix_BankTransactionType_ID", TR_Fix_BankTransactionType_ID_)
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@DocNo", DocNo_)
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Dim RecordCount As Long = 0
                RecordCount = Convert.ToInt64(GetNumericValue(Comm.ExecuteScalar, 0))
                If RecordCount = 0 Then
                    IsUnique = True
                Else
                    IsUnique = False
                End If

            Catch ex As SqlClient.SqlException
                With Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
                End With
            Finally
                Comm = Nothing
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try

            Return IsUnique
        End Function

        ''' <summary>
        ''' Decides whether a row may be edited. It resolves the row's type to a fixed type, finds
        ''' the linked accounting document through AC_DocD.Get_AC_DocH_ID, and refuses when that
        ''' document is locked or lies outside the current financial year. The reason is left in
        ''' Err_.ErrDesc.
        ''' </summary>
        Public Function CanEdit(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean

            Dim CanEd As Boolean = False
            ' Err_ is cleared first so that ErrDesc afterwards holds only this method's reason,
            ' although the nested lookups can still overwrite it.
            Err_.ClearErr()

            Dim BankTransactionDT As DataTable = Select_By_RowID(RowID_)
            Dim BankTransactionType_ID As Integer = -1
            Dim TR_BankTransactionType_ID_ As Long = -1
            If BankTransactionDT.Rows.Count > 0 Then
                TR_BankTransactionType_ID_ = Convert.ToInt64(GetNumericValue(BankTransactionDT.Rows(0).Item(TR_BankTransactionType_ID), -1))
            Else
                Err_.ErrDesc = "برگه انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد"
                ' Each refusal sets ErrDesc and jumps to x, skipping the remaining checks and
                ' leaving CanEd False.
                GoTo x
            End If

            Dim BankTransactionTypeTable As New TR_BankTransactionType
            Dim BankTransactionTypeDT As DataTable = BankTransactionTypeTable.Select_By_RowID(TR_BankTransactionType_ID_)
            If BankTransactionTypeDT.Rows.Count > 0 Then
                ' If the type row is missing, BankTransactionType_ID stays -1, the Select Case
                ' below matches nothing, and the edit is allowed.
                BankTransactionType_ID = Convert.ToInt32(GetNumericValue(BankTransactionTypeDT.Rows(0).Item("TR_Fix_BankTransactionType_ID"), -1))
            End If

            Dim DD As New AC_DocD
            Dim DH As New AC_DocH
            Dim AC_DocH_ID As Long = -1
            ' The AC_Fix_AutoDoc value passed to Get_AC_DocH_ID must correspond to the codes used
            ' in the DD joins of the select methods, or the checks and the lists will disagree.
            Select Case BankTransactionType_ID
                Case TR_Fix_BankTransactionType.Receipt
                    AC_DocH_ID = DD.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.BankReceipt, RowID_)
                Case TR_Fix_BankTransactionType.Payment
                    AC_DocH_ID = DD.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.TR_BankTransaction_2_2, RowID_)
            End Select
            ' A value of -1 is treated as "no accounting document linked", and then no lock or
            ' year check applies.
            If AC_DocH_ID <> -1 Then
                Dim DocHDT As DataTable = DH.Select_By_RowID(AC_DocH_ID)
                Dim AC_FinancialYear_ID As Long = -1
                If DocHDT.Rows.Count > 0 Then
                    ' If the document header cannot be read, the year stays -1. That never equals
                    ' the current year, so the edit is refused by the year check below.
                    AC_FinancialYear_ID = Convert.ToInt64(GetNumericValue(DocHDT.Rows(0).Item("AC_FinancialYear_ID"), -1))
                End If
                ' The lock check runs before the year check, so a locked document in another year
                ' reports the lock reason.
                If Functions.IsLocked(GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID, False) Then
                    Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                    GoTo x
                End If
                ' Only documents whose financial year is the session's current financial year may
                ' be changed.
                If AC_FinancialYear_ID <> CurrentFinancialYearInfo_.RowID Then
                    Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان ویرایش وجود ندارد"
                    GoTo x
                End If
            End If

            CanEd = True
x:
            ' The message is shown only on refusal and only when asked for. Callers that pass
            ' False can read Err_.ErrDesc themselves.
            If CanEd = False And IsShowErrMsg_ = True Then Err_.MsgErr()
            Return CanEd
        End Function

        ''' <summary>
        ''' Runs the same checks in the same order as CanEdit, differing only in the wording of the
        ''' messages. A rule changed in one of the two should be changed in the other.
        ''' </summary>
        Public Function CanDelete(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
            Dim CanDel As Boolean = False
            Err_.ClearErr()

            Dim BankTransactionDT As DataTable = Select_By_RowID(RowID_)
            Dim BankTransactionType_ID As Integer = -1
            Dim TR_BankTransactionType_ID_ As Long = -1
            If BankTransactionDT.Rows.Count > 0 Then
                TR_BankTransactionType_ID_ = Convert.ToInt64(GetNumericValue(BankTransactionDT.Rows(0).Item(TR_BankTransactionType_ID), -1))
            Else
                Err_.ErrDesc = "برگه انتخاب شده در پایگاه داده یافت نشد، امکان حذف وجود ندارد"
                GoTo x
            End If

            Dim BankTransactionTypeTable As New TR_BankTransactionType
            Dim BankTransactionTypeDT As DataTable = BankTransactionTypeTable.Select_By_RowID(TR_BankTransactionType_ID_)
            If BankTransactionTypeDT.Rows.Count > 0 Then
                BankTransactionType_ID = Convert.ToInt32(GetNumericValue(BankTransactionTypeDT.Rows(0).Item("TR_Fix_BankTransactionType_ID"), -1))
            End If

            Dim DD As New AC_DocD
            Dim DH As New AC_DocH
            Dim AC_DocH_ID As Long = -1
            Select Case BankTransactionType_ID
                Case TR_Fix_BankTransactionType.Receipt
                    ' Uses the same Receipt and Payment mapping to AC_Fix_AutoDoc values as
                    ' CanEdit.
                    AC_DocH_ID = DD.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.BankReceipt, RowID_)
                Case TR_Fix_BankTransactionType.Payment
                    AC_DocH_ID = DD.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.TR_BankTransaction_2_2, RowID_)
            End Select
            If AC_DocH_ID <> -1 Then
                Dim DocHDT As DataTable = DH.Select_By_RowID(AC_DocH_ID)
                Dim AC_FinancialYear_ID As Long = -1
                If DocHDT.Rows.Count > 0 Then
                    AC_FinancialYear_ID = Convert.ToInt64(GetNumericValue(DocHDT.Rows(0).Item("AC_FinancialYear_ID"), -1))
                End If
                ' A locked document blocks the delete before the financial year is compared.
                If Functions.IsLocked(GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID, False) Then
                    Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                    GoTo x
                End If
                ' A missing document header leaves the year at -1, which always fails this
                ' comparison and refuses the delete.
                If AC_FinancialYear_ID <> CurrentFinancialYearInfo_.RowID Then
                    Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                    GoTo x
                End If
            End If

            CanDel = True
x:
            ' As in CanEdit, the reason is always in Err_.ErrDesc and is shown only when
            ' IsShowErrMsg_ is True.
            If CanDel = False And IsShowErrMsg_ = True Then Err_.MsgErr()
            Return CanDel
        End Function

    End Class
End Namespace
