' Reads and writes rows of AC_AccountTree_ForOtherParts, each tying an OtherParts_RowID value and
' an auto-document account type to an account in AC_AccountTree, scoped by company and financial
' year. Insert_, Update_ and both Delete_ overloads run on the connection and transaction held by
' the instance, return False on failure after filling PublicVariables.Err_, and do not rethrow.
' The read methods open and close their own connection from PublicVariables.CnString;
' Select_By_RowID and Select_All rethrow after logging, while Get_RowID and Get_AC_AccountTree_ID
' return -1. Company, financial year and user are read from PublicVariables wherever used, never
' taken as parameters.
Imports System.Data.SqlClient
Imports ERP_Common
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL

Namespace Accounting
Public Class AC_AccountTree_ForOtherParts
    ''' <summary>
    ''' Prefix for PublicVariables.Err_.ErrRutine in the write methods, with the method name
    ''' appended; the read methods write their routine names as literal strings instead.
    ''' </summary>
    Private Const ClassFullName_ As String = "Accounting.Accounting.AC_DocH."

    ''' <summary>
    ''' Passed to every sql_Builder call; the hand-written SQL in the category Delete_, Select_All
    ''' and the Get_ methods spells the table and column names directly, so renaming a column means
    ''' editing those strings as well as these constants.
    ''' </summary>
    Public Const TableName_ As String = "AC_AccountTree_ForOtherParts"

    ''' <summary>
    ''' Column-name constants serve as the Fields entries given to sql_Builder and as parameter
    ''' names, so each must match the database column exactly.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const AC_FinancialYear_ID As String = "AC_FinancialYear_ID"
    Public Const AC_AccountTree_ID As String = "AC_AccountTree_ID"
    Public Const AC_Fix_AutoDocAccountType_ID As String = "AC_Fix_AutoDocAccountType_ID"
    Public Const OtherParts_RowID As String = "OtherParts_RowID"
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
    Public Const UniqueIdentifierValue  As String="UniqueIdentifierValue"

    ''' <summary>
    ''' Shared by Insert_, Update_ and both Delete_ overloads; the read methods ignore them and use
    ''' a fresh connection.
    ''' </summary>
    Private Transaction_ As SqlTransaction
    Private Connection_ As SqlConnection

    ''' <summary>
    ''' The caller owns this transaction and must commit or roll it back; nothing here ends it.
    ''' </summary>
    Public Property Transaction() As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlTransaction)
            Transaction_ = value
        End Set
    End Property
    ''' <summary>
    ''' Must already be open before a write method runs, because the write methods assign it to the
    ''' command and execute without opening it.
    ''' </summary>
    Public Property Connection() As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlConnection)
            Connection_ = value
        End Set
    End Property

    ''' <summary>
    ''' Sets up the instance for write calls inside the caller's transaction.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves Connection and Transaction as Nothing; set both properties before calling any write
    ''' method, while the read methods work without them.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Adds one mapping row for the current company, financial year and user, stamping the insert
    ''' date and time; returns True only when the command reports at least one affected row.
    ''' </summary>
    Public Function Insert_(ByVal OtherParts_RowID_ As Int64, ByVal AC_Fix_AutoDocAccountType_ID_ As ERP_Common.Enums.AC_Fix_AutoDocAccountType, ByVal AC_AccountTree_ID_ As Object) As Boolean
        Insert_ = False
        Dim Cmd As New SqlCommand
        Try
            ' -1 is the caller's value for no account, stored as a database NULL so the column
            ' stays empty rather than pointing at a row.
            If AC_AccountTree_ID_ = -1 Then AC_AccountTree_ID_ = DBNull.Value
            Dim GN_Company_ID_ As Int32 = PublicVariables.CurrentCompanyInfo_.RowID
            Dim AC_FinancialYear_ID_ As Int32 = PublicVariables.CurrentFinancialYearInfo_.RowID
            Dim InsertedBy_ As Int32 = PublicVariables.CurrentUserInfo_.RowID
            ' Insert date and time are stored as formatted strings, not as a server datetime.
            Dim FDateInsert_ As String = FarsiDate.strFarsiDate
            Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()

            ' Fields and Params are parallel arrays: the builder pairs them by position, so adding
            ' a column means inserting its name and value at the same index in both.
            Dim Fields() As Object = {GN_Company_ID, AC_FinancialYear_ID, OtherParts_RowID, AC_Fix_AutoDocAccountType_ID, AC_AccountTree_ID _
                                       , InsertedBy, FDateInsert, FTimeInsert}
            Dim Params() As Object = {GN_Company_ID_, AC_FinancialYear_ID_, OtherParts_RowID_, AC_Fix_AutoDocAccountType_ID_, AC_AccountTree_ID_ _
                                      , InsertedBy_, FDateInsert_, FTimeInsert_}
            ' Replaces the SqlCommand created above with the one the builder returns, which is the
            ' one disposed in Finally.
            Cmd = sql_Builder.Build_Insert_Command(TableName_, Fields, Params)

            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_

                Dim count As Integer = Cmd.ExecuteNonQuery()
                If count > 0 Then Insert_ = True
            End With
        Catch sqlEx As SqlException
            ' Errors are recorded in the shared PublicVariables.Err_ and swallowed, so a False
            ' result is the caller's only signal to inspect Err_.
            With PublicVariables.Err_
                .ErrDesc = sqlEx.Message
                ' Joins the VB Err.Number and SqlException.ErrorCode with a slash, e.g.
                ' "5/-2146232060".
                .ErrNumber = Err.Number & "/" & sqlEx.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            Cmd.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Changes the account of the row with the given RowID and stamps who updated it and when;
    ''' company and financial year are not checked, so RowID alone picks the row.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Int64, ByVal AC_AccountTree_ID_ As Object) As Boolean

        Update_ = False
        Dim Cmd As New SqlCommand
        Try

            ' Same -1 to NULL rule as Insert_, letting a caller clear an existing account.
            If AC_AccountTree_ID_ = -1 Then AC_AccountTree_ID_ = DBNull.Value
            Dim UpdatedBy_ As Int32 = PublicVariables.CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
            ' These two values are SQL expression text with a marker prefix, handed to the builder
            ' in the same Params array as plain values, so the server time is recorded and
            ' RowUpdateVersion rises by one on each successful update.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "


            Dim Fields() As Object = {AC_AccountTree_ID, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
            Dim Params() As Object = {AC_AccountTree_ID_, UpdatedBy_, FDateUpdate_, FTimeUpdate_, UpdateServerDateTime_, RowUpdateVersion_}
            ' The WHERE text names the @RowID parameter, which the builder does not supply; it is
            ' added to the command below.
            Cmd = sql_Builder.Build_Update_Command(TableName_, Fields, Params, "(" & RowID & " = @" & RowID & ")")

            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                ' Must be added before ExecuteNonQuery, otherwise the command fails with an
                ' undeclared parameter and the method returns False.
                .Parameters.AddWithValue("@" & RowID, RowID_)
                Dim count As Integer = Cmd.ExecuteNonQuery()
                If count > 0 Then Update_ = True
            End With
        Catch sqlEx As SqlException
            With PublicVariables.Err_
                .ErrDesc = sqlEx.Message
                .ErrNumber = Err.Number & "/" & sqlEx.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            Cmd.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Removes one row by RowID; returns True only if a row was actually deleted, so an unknown
    ''' RowID gives False without any entry in Err_.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Int64) As Boolean
        Delete_ = False
        Dim Cmd As New SqlCommand
        Try
            ' Key column and value, paired by position for Build_Delete_Command.
            Dim Fields() As Object = {RowID}
            Dim Params() As Object = {RowID_}
            Cmd = sql_Builder.Build_Delete_Command(TableName_, Fields, Params)

            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                Dim count As Integer = Cmd.ExecuteNonQuery()
                If count > 0 Then Delete_ = True
            End With
        Catch sqlEx As SqlException
            With PublicVariables.Err_
                .ErrDesc = sqlEx.Message
                .ErrNumber = Err.Number & "/" & sqlEx.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            Cmd.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Deletes every mapping row for OtherParts_RowID whose auto-document account type belongs to
    ''' the given category, across all companies and financial years. Example: if the category holds
    ''' types 5 and 6 and OtherParts_RowID 42 has rows for types 5, 6 and 9, the rows for 5 and 6 go
    ''' and the row for 9 stays.
    ''' </summary>
    Public Function Delete_(ByVal AC_Fix_AutoDocAccountTypeCategory_ID_ As ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory, _
                            ByVal OtherParts_RowID_ As Int64) As Boolean
        Delete_ = False
        Dim Cmd As New SqlCommand
        Try
            Dim Sql As String = ""
            Sql &= "DELETE FROM AC_AccountTree_ForOtherParts" & vbCrLf
            Sql &= "WHERE RowID IN(" & vbCrLf
            Sql &= "SELECT A.RowID" & vbCrLf
            Sql &= "FROM AC_AccountTree_ForOtherParts A" & vbCrLf
            ' Although written as LEFT JOIN, the WHERE test on FADAT's category drops rows with no
            ' matching type, because their NULL category never equals the parameter.
            Sql &= "LEFT JOIN AC_Fix_AutoDocAccountType FADAT ON A.AC_Fix_AutoDocAccountType_ID = FADAT.RowID" & vbCrLf
            Sql &= "WHERE (FADAT.AC_Fix_AutoDocAccountTypeCategory_ID = @AC_Fix_AutoDocAccountTypeCategory_ID)" & vbCrLf
            Sql &= "AND (A.OtherParts_RowID = @OtherParts_RowID)" & vbCrLf
            Sql &= ")" & vbCrLf
            Sql &= "" & vbCrLf
            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                ' Allows up to 300 seconds, since the subquery may touch many rows.
                .CommandTimeout = 5 * 60
                .CommandType = CommandType.Text
                .CommandText = Sql
                .Parameters.AddWithValue("@OtherParts_RowID", OtherParts_RowID_)
                .Parameters.AddWithValue("@AC_Fix_AutoDocAccountTypeCategory_ID", AC_Fix_AutoDocAccountTypeCategory_ID_)
                .ExecuteNonQuery()
            End With
            ' Set after execution whatever the row count, so deleting nothing still returns True,
            ' unlike the RowID overload.
            Delete_ = True
        Catch sqlEx As SqlException
            With PublicVariables.Err_
                .ErrDesc = sqlEx.Message
                .ErrNumber = Err.Number & "/" & sqlEx.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            Cmd.Dispose()
        End Try
    End Function
    Public Function Select_By_RowID(ByVal TR_BankAccount_ID_ As Int64, _
                                    ByVal AC_Fix_AutoDocAccountType_ID_ As ERP_Common.Enums.AC_Fix_AutoDocAccountType) As DataTable

        Dim ResultDs As New DataSet
        Dim SqlDataAdapter_ As New SqlDataAdapter
        Dim Sqlconnection_ As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand
        Try

            Dim GN_Company_ID_ As Int32 = PublicVariables.CurrentCompanyInfo_.RowID
            Dim AC_FinancialYear_ID_ As Int32 = PublicVariables.CurrentFinancialYearInfo_.RowID

            ' Opened here because the command runs on this private connection rather than the
            ' instance's; no isolation level is set, so the connection's default applies.
            Sqlconnection_.Open()
            Dim Where_ As String = "(OtherParts_RowID=@OtherParts_RowID) AND (GN_Company_ID=@GN_Company_ID) AND (AC_FinancialYear_ID=@AC_FinancialYear_ID) AND (AC_Fix_AutoDocAccountType_ID=@AC_Fix_AutoDocAccountType_ID) "
            Cmd = sql_Builder.Build_SelectAll_Command(TableName_, Where_)
            With Cmd
                .Connection = Sqlconnection_
                .Parameters.AddWithValue("@OtherParts_RowID", TR_BankAccount_ID_)
                .Parameters.AddWithValue("@GN_Company_ID", GN_Company_ID_)
                .Parameters.AddWithValue("@AC_FinancialYear_ID", AC_FinancialYear_ID_)
                .Parameters.AddWithValue("@AC_Fix_AutoDocAccountType_ID", AC_Fix_AutoDocAccountType_ID_)
            End With

            SqlDataAdapter_.SelectCommand = Cmd
            SqlDataAdapter_.Fill(ResultDs)

        Catch sqlEx As SqlException
            With PublicVariables.Err_
                .ErrDesc = sqlEx.Message
                .ErrNumber = Err.Number & "/" & sqlEx.ErrorCode
                .ErrRutine = "Accounting.Accounting.AC_DocH.Select_By_RowID"
            End With
            ' Rethrows after logging, so the return below is reached only when Fill succeeds.
            Throw
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "Accounting.Accounting.AC_DocH.Select_By_RowID"
            End With
            Throw
        Finally
            Cmd.Dispose()
            SqlDataAdapter_.Dispose()
            If Sqlconnection_.State = ConnectionState.Open Then Sqlconnection_.Close()
        End Try
        Return (ResultDs.Tables(0))
    End Function
    ''' <summary>
    ''' Lists every auto-document account type in the category, each with the mapping for
    ''' OtherParts_RowID in the current company and year when one exists. Example: a category of
    ''' three types with only one mapped yields three rows, two carrying NULL in
    ''' AC_AccountTree_ForOtherParts_RowID, AC_AccountTree_ID, AC_AccountTree_ID_C and
    ''' AC_AccountTree_ID_N.
    ''' </summary>
    Public Function Select_All(ByVal AC_Fix_AutoDocAccountTypeCategory_ID_ As ERP_Common.Enums.AC_Fix_AutoDocAccountTypeCategory,
                               ByVal OtherParts_RowID_ As Int64, _
                               ByVal Where_ As String) As DataTable
        Dim ResultDs As New DataSet
        Dim SqlDataAdapter_ As New SqlDataAdapter
        Dim Sqlconnection_ As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand
        Try
            Dim SqlQuery As String = ""
            SqlQuery &= "SELECT A.*" & vbCrLf
            SqlQuery &= ",ATFOP.RowID AS AC_AccountTree_ForOtherParts_RowID" & vbCrLf
            SqlQuery &= ",ATFOP.AC_AccountTree_ID" & vbCrLf
            SqlQuery &= ",AT.FullRowCode AS AC_AccountTree_ID_C" & vbCrLf
            SqlQuery &= ",AT.FullRowName AS AC_AccountTree_ID_N" & vbCrLf
            SqlQuery &= "FROM AC_Fix_AutoDocAccountType A" & vbCrLf
            ' Company, year and OtherParts_RowID sit in the ON clause rather than WHERE so
            ' unmapped types survive the LEFT JOIN; if several mapping rows match one type, that
            ' type appears once per row.
            SqlQuery &= "LEFT JOIN AC_AccountTree_ForOtherParts ATFOP ON ATFOP.GN_Company_ID = @GN_Company_ID AND ATFOP.AC_FinancialYear_ID = @AC_FinancialYear_ID" & vbCrLf
            SqlQuery &= vbTab & "     AND ATFOP.AC_Fix_AutoDocAccountType_ID = A.RowID AND ATFOP.OtherParts_RowID = @OtherParts_RowID" & vbCrLf
            SqlQuery &= "LEFT JOIN AC_AccountTree AT ON ATFOP.AC_AccountTree_ID = AT.RowID " & vbCrLf
            SqlQuery &= "WHERE (A.AC_Fix_AutoDocAccountTypeCategory_ID = @AC_Fix_AutoDocAccountTypeCategory_ID)" & vbCrLf
            SqlQuery &= "" & vbCrLf
            SqlQuery &= "" & vbCrLf

            Dim Sql As String = ""
            ' READ UNCOMMITTED lets the read skip waiting on other transactions' locks, at the
            ' cost of possibly returning rows those transactions have not committed.
            Sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql &= "SELECT * FROM " & vbCrLf
            ' Wrapping the query as derived table Q lets Where_ filter on the alias columns such
            ' as AC_AccountTree_ID_C.
            Sql &= "(" & SqlQuery & ")Q" & vbCrLf
            Sql &= "WHERE (1=1) " & vbCrLf
            ' Where_ is appended as raw SQL after "WHERE (1=1)", so it must be empty or begin with
            ' AND, e.g. "AND AC_AccountTree_ID IS NULL" to list unmapped types.
            Sql &= "" & Where_ & vbCrLf
            Sql &= "" & vbCrLf

            Sqlconnection_.Open()
            With Cmd
                .Connection = Sqlconnection_
                .CommandType = CommandType.Text
                .CommandText = Sql
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@AC_FinancialYear_ID", PublicVariables.CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@AC_Fix_AutoDocAccountTypeCategory_ID", AC_Fix_AutoDocAccountTypeCategory_ID_)
                .Parameters.AddWithValue("@OtherParts_RowID", OtherParts_RowID_)
            End With
            SqlDataAdapter_.SelectCommand = Cmd
            SqlDataAdapter_.Fill(ResultDs)
        Catch sqlEx As SqlException
            With PublicVariables.Err_
                .ErrDesc = sqlEx.Message
                .ErrNumber = Err.Number & "/" & sqlEx.ErrorCode
                .ErrRutine = "Accounting.Accounting.AC_DocH.Select_All"
            End With
            Throw
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "Accounting.Accounting.AC_DocH.Select_All"
            End With
            Throw
        Finally
            Cmd.Dispose()
            SqlDataAdapter_.Dispose()
            If Sqlconnection_.State = ConnectionState.Open Then Sqlconnection_.Close()
        End Try
        Return (ResultDs.Tables(0))
    End Function
    ''' <summary>
    ''' Finds the RowID of the mapping for this account type and OtherParts_RowID in the current
    ''' company and year; any error is logged and the initial -1 is returned.
    ''' </summary>
    Public Function Get_RowID(ByVal AC_Fix_AutoDocAccountType_ID_ As Int32, ByVal OtherParts_RowID_ As Int64) As Int64
        Get_RowID = -1
        Dim Sqlconnection_ As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand
        Try
            Dim sql As String = ""
            ' Dirty read, so a row inserted by another transaction that is still open can be found
            ' here.
            sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            sql &= "SELECT A.RowID " & vbCrLf
            sql &= "FROM AC_AccountTree_ForOtherParts A" & vbCrLf
            sql &= "WHERE (A.AC_Fix_AutoDocAccountType_ID = @AC_Fix_AutoDocAccountType_ID)" & vbCrLf
            sql &= "AND (A.OtherParts_RowID = @OtherParts_RowID)" & vbCrLf
            sql &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            sql &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            sql &= "" & vbCrLf

            Sqlconnection_.Open()
            With Cmd
                .Connection = Sqlconnection_
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue("@AC_Fix_AutoDocAccountType_ID", AC_Fix_AutoDocAccountType_ID_)
                .Parameters.AddWithValue("@OtherParts_RowID", OtherParts_RowID_)
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@AC_FinancialYear_ID", PublicVariables.CurrentFinancialYearInfo_.RowID)
            End With
            ' ExecuteScalar takes the first column of the first row, giving Nothing when no row
            ' matches; that result and a -1 fallback go to GetNumericValue.
            Get_RowID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar(), -1D)
        Catch sqlEx As SqlException
            With PublicVariables.Err_
                .ErrDesc = sqlEx.Message
                .ErrNumber = Err.Number & "/" & sqlEx.ErrorCode
                .ErrRutine = "Accounting.Accounting.AC_DocH.Get_RowID"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "Accounting.Accounting.AC_DocH.Get_RowID"
            End With
        Finally
            ' The connection is closed here, but the command is only dropped, not disposed.
            Cmd = Nothing
            If Sqlconnection_.State = ConnectionState.Open Then Sqlconnection_.Close()
        End Try
    End Function
    ''' <summary>
    ''' Same lookup as Get_RowID but returns the mapped account id; a mapping stored with a NULL
    ''' account makes ExecuteScalar return DBNull rather than Nothing, and errors leave the result
    ''' at -1.
    ''' </summary>
    Public Function Get_AC_AccountTree_ID(ByVal AC_Fix_AutoDocAccountType_ID_ As Int32, ByVal OtherParts_RowID_ As Int64) As Int64
        Get_AC_AccountTree_ID = -1
        Dim Sqlconnection_ As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand
        Try
            Dim sql As String = ""
            sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            sql &= "SELECT A.AC_AccountTree_ID " & vbCrLf
            sql &= "FROM AC_AccountTree_ForOtherParts A" & vbCrLf
            sql &= "WHERE (A.AC_Fix_AutoDocAccountType_ID = @AC_Fix_AutoDocAccountType_ID)" & vbCrLf
            sql &= "AND (A.OtherParts_RowID = @OtherParts_RowID)" & vbCrLf
            sql &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            sql &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            sql &= "" & vbCrLf

            Sqlconnection_.Open()
            With Cmd
                .Connection = Sqlconnection_
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue("@AC_Fix_AutoDocAccountType_ID", AC_Fix_AutoDocAccountType_ID_)
                .Parameters.AddWithValue("@OtherParts_RowID", OtherParts_RowID_)
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@AC_FinancialYear_ID", PublicVariables.CurrentFinancialYearInfo_.RowID)
            End With
            ' -1 is passed as the fallback, matching the -1 that Insert_ and Update_ turn into
            ' NULL.
            Get_AC_AccountTree_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar(), -1D)
        Catch sqlEx As SqlException
            With PublicVariables.Err_
                .ErrDesc = sqlEx.Message
                .ErrNumber = Err.Number & "/" & sqlEx.ErrorCode
                ' Logs the routine name "Get_RowID", so entries from this method and Get_RowID
                ' look the same in Err_.
                .ErrRutine = "Accounting.Accounting.AC_DocH.Get_RowID"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "Accounting.Accounting.AC_DocH.Get_RowID"
            End With
        Finally
            Cmd = Nothing
            If Sqlconnection_.State = ConnectionState.Open Then Sqlconnection_.Close()
        End Try
    End Function

End Class
End Namespace
