' Reads and writes rows of the BN_AccountTransactionSitvasion table, each holding a money type, a
' count, a packet count and a total under one account transaction. The insert and both deletes run
' on the caller's Connection and Transaction, so they can share one unit of work with other
' writes. On failure they record the details in Err_ and return False instead of throwing. The two
' reads open their own connection from CnString, record the details in Err_ and rethrow on
' failure, and return the first result table. The company id always comes from
' CurrentCompanyInfo_, both when stamping an insert and when filtering Select_All.
Imports System.Data.SqlClient
Imports System.Data
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.Common

Namespace Banking
''' <summary>
''' Each instance holds no row data; it only carries the connection and transaction that its write
''' methods share.
''' </summary>
Public Class BN_AccountTransactionSitvasion

#Region " Constructors "

    ''' <summary>
    ''' Binds later writes to the caller's transaction; the transaction must belong to this same
    ''' connection, or ADO.NET rejects the command when it executes.
    ''' </summary>
    Sub New(ByVal _Transaction As System.Data.SqlClient.SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    ''' <summary>
    ''' Leaves Connection and Transaction as Nothing, so they must be set before any write, or
    ''' ExecuteNonQuery fails and the write returns False; the reads do not use them.
    ''' </summary>
    Sub New()
    End Sub

#End Region

    '-----------------------------------------------------------------------------------

#Region " Class Members "
    ''' <summary>
    ''' Holds the breakdown values of one row, matching the Insert_ parameters except RowDesc and
    ''' UniqueIdentifierValue.
    ''' </summary>
    Public Structure Fields
        Public BN_AccountTransaction_ID As System.Int64
        Public BN_Fix_MoneyType_ID As Int32
        Public MoneyTypeCount As Int32
        Public MoneyTypeCountPacket As Int32
        Public Total As Decimal
    End Structure

    ''' <summary>
    ''' Ends with a dot so that appending a method name yields the routine name stored in
    ''' Err_.ErrRutine, e.g. ClassFullName_ &amp; "Insert_".
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Banking.BN_AccountTransactionSitvasion."
    ''' <summary>
    ''' The column-name constants below are passed to the command builders as literal column names,
    ''' so each must match the table's schema exactly.
    ''' </summary>
    Public Const TableName_ As String = "BN_AccountTransactionSitvasion"
    '---------------------------------------------------------------
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const BN_AccountTransaction_ID As String = "BN_AccountTransaction_ID"
    Public Const BN_Fix_MoneyType_ID As String = "BN_Fix_MoneyType_ID"
    Public Const MoneyTypeCount As String = "MoneyTypeCount"
    Public Const MoneyTypeCountPacket As String = "MoneyTypeCountPacket"
    Public Const Total As String = "Total"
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
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue" 'System.Guid 
    '---------------------------------------------------------------
    Private Transaction_ As System.Data.SqlClient.SqlTransaction
    Private Connection_ As System.Data.SqlClient.SqlConnection
    Public Property Transaction() As System.Data.SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal Value As System.Data.SqlClient.SqlTransaction)
            Transaction_ = Value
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
#End Region

#Region " Insert Function & Transaction "

    ''' <summary>
    ''' Inserts one row by pairing column names with values and handing both to
    ''' Build_Insert_Command. Company, inserting user, date and time are filled in here, not by the
    ''' caller. Columns such as RowID, IsActive and UpdatedBy are not supplied. Returns True only
    ''' when ExecuteNonQuery completes without an exception.
    ''' </summary>
    Public Function Insert_(ByVal BN_AccountTransaction_ID_ As Int64, _
    ByVal BN_Fix_MoneyType_ID_ As Integer, _
    ByVal MoneyTypeCount_ As Integer, _
    ByVal MoneyTypeCountPacket_ As Integer, _
    ByVal Total_ As Decimal, _
    ByVal RowDesc_ As String, _
    ByVal UniqueIdentifierValue_ As String) As Boolean

        Dim Result1 As Boolean = False
        Dim DbCmd As New SqlClient.SqlCommand
        Dim CurrentCompanyInfo__RowID_ As Integer
        Dim CurrentUserInfo__RowID_ As Integer
        Dim Var_FDateInsert As String
        Dim Var_FTimeInsert As String
        Dim FieldName() As Object
        Dim FieldValue() As Object
        Try


            ' A RowID that cannot be converted to Integer throws here; the exception is caught and
            ' the insert returns False.
            CurrentCompanyInfo__RowID_ = CInt(CurrentCompanyInfo_.RowID)
            CurrentUserInfo__RowID_ = CInt(CurrentUserInfo_.RowID)

            Var_FDateInsert = FarsiDate.strFarsiDate
            Var_FTimeInsert = MyFormatTime()

            ' FieldName and FieldValue are positional: entry i of one pairs with entry i of the
            ' other, 11 each. A new column must be added at the same index in both arrays.
            FieldName = {ERP_DatabaseLayer.Banking.BN_AccountTransactionSitvasion.GN_Company_ID, _
                ERP_DatabaseLayer.Banking.BN_AccountTransactionSitvasion.BN_AccountTransaction_ID, _
                ERP_DatabaseLayer.Banking.BN_AccountTransactionSitvasion.BN_Fix_MoneyType_ID, _
                ERP_DatabaseLayer.Banking.BN_AccountTransactionSitvasion.MoneyTypeCount, _
                ERP_DatabaseLayer.Banking.BN_AccountTransactionSitvasion.MoneyTypeCountPacket, _
                ERP_DatabaseLayer.Banking.BN_AccountTransactionSitvasion.Total, _
                ERP_DatabaseLayer.Banking.BN_AccountTransactionSitvasion.RowDesc, _
                ERP_DatabaseLayer.Banking.BN_AccountTransactionSitvasion.InsertedBy, _
                ERP_DatabaseLayer.Banking.BN_AccountTransactionSitvasion.FDateInsert, _
                ERP_DatabaseLayer.Banking.BN_AccountTransactionSitvasion.FTimeInsert, _
                        ERP_DatabaseLayer.Banking.BN_AccountTransactionSitvasion.UniqueIdentifierValue}

            FieldValue = {CurrentCompanyInfo__RowID_, _
                BN_AccountTransaction_ID_, _
                BN_Fix_MoneyType_ID_, _
                MoneyTypeCount_, _
                MoneyTypeCountPacket_, _
                 Total_, _
                RowDesc_, _
                CurrentUserInfo__RowID_, _
                Var_FDateInsert, _
                Var_FTimeInsert, _
                UniqueIdentifierValue_}


            ' The returned command replaces the one created at declaration. The connection and
            ' transaction are attached afterwards, so the insert commits or rolls back with the
            ' caller's transaction.
            DbCmd = Build_Insert_Command(TableName_, FieldName, FieldValue)

            With DbCmd
                .Connection = Connection_
                .Transaction = Transaction_
                ' 5 * 60 = 300 seconds.
                .CommandTimeout = 5 * 60
            End With

            DbCmd.ExecuteNonQuery()
            Result1 = True

        Catch SqlExp As SqlException

            ' ErrNumber combines the VB Err.Number with the SqlException ErrorCode, separated by
            ' "/".
            With Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = CStr(Err.Number) & "/" & SqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch Exp As Exception
            ' Non-SQL failures, such as a missing connection, are recorded from the VB Err object
            ' and also end with a False result.
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            ' Disposes whichever command DbCmd refers to at that point, including when building or
            ' executing it failed.
            DbCmd.Dispose()
        End Try
        Return Result1
    End Function
#End Region

#Region " Delete Function "

    ''' <summary>
    ''' Deletes the row whose RowID matches. The affected-row count is ignored, so a RowID matching
    ''' no row still returns True.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Int64) As Boolean
        Dim Result1 As Boolean = False
        Dim DbCmd As New SqlClient.SqlCommand
        Dim conditionFieldName() As Object
        Dim conditionFieldValue() As Object

        Try

            ' Single-entry condition arrays give one equality condition on RowID.
            conditionFieldName = {RowID}
            conditionFieldValue = {RowID_}
            DbCmd = Build_Delete_Command(TableName_, conditionFieldName, conditionFieldValue)
            With DbCmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 5 * 60
            End With
            DbCmd.ExecuteNonQuery()

            Result1 = True

        Catch SqlExp As SqlException
            With Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = CStr(Err.Number) & "/" & SqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch Exp As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            DbCmd.Dispose()
        End Try
        Return Result1
    End Function

    ''' <summary>
    ''' Removes every row under the given account transaction, however many there are; zero matching
    ''' rows still returns True.
    ''' </summary>
    Public Function Delete_By_BN_AccountTransaction_ID(ByVal BN_AccountTransaction_ID_ As Int64) As Boolean
        Dim Result1 As Boolean = False
        Dim DbCmd As New SqlClient.SqlCommand
        Dim conditionFieldName() As Object
        Dim conditionFieldValue() As Object

        Try

            conditionFieldName = {BN_AccountTransaction_ID}
            conditionFieldValue = {BN_AccountTransaction_ID_}
            DbCmd = Build_Delete_Command(TableName_, conditionFieldName, conditionFieldValue)
            With DbCmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 5 * 60
            End With
            DbCmd.ExecuteNonQuery()

            Result1 = True

        Catch SqlExp As SqlException
            With Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = CStr(Err.Number) & "/" & SqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_By_BN_AccountTransaction_ID"
            End With
        Catch Exp As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Delete_By_BN_AccountTransaction_ID"
            End With
        Finally
            DbCmd.Dispose()
        End Try
        Return Result1
    End Function

#End Region

#Region " SelectAll Function "

    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
        Dim DbDataAdapter As New SqlClient.SqlDataAdapter
        Dim DbCnn As New SqlClient.SqlConnection(CnString)
        Dim DT1 As New DataSet
        Dim DbCmd As New SqlClient.SqlCommand
        Dim WhereClause As String

        Try
            DbCnn.Open()

            WhereClause = "RowID = @RowID"
            DbCmd = Build_SelectAll_Command(TableName_, WhereClause)
            With DbCmd
                .Connection = DbCnn
                ' 35 * 60 = 2100 seconds, far longer than the 300 used by the writes.
                .CommandTimeout = 35 * 60
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            DbDataAdapter.SelectCommand = DbCmd
            DbDataAdapter.Fill(DT1)

        Catch SqlExp As SqlException

            With Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = CStr(Err.Number) & "/" & SqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
            ' Unlike the writes, the reads rethrow after logging, so the caller sees the exception
            ' and the Return below is skipped.
            Throw
        Catch Exp As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
            Throw
        Finally
            DbCmd.Dispose()
            DbDataAdapter.Dispose()

            ' The connection is closed only if Open succeeded, since Open itself may be what
            ' threw.
            If DbCnn.State = ConnectionState.Open Then
                DbCnn.Close()
            End If

        End Try

        ' When no row matches, Fill still creates the table, so a table with zero rows is
        ' returned.
        Return DT1.Tables(0)

    End Function

    ''' <summary>
    ''' Returns the rows of one account transaction in the current company, with display names
    ''' joined in. The query is wrapped as subquery Q so that Where_ can filter on the joined alias
    ''' columns too. Where_ is appended after WHERE (1=1), so it must be empty or begin with AND,
    ''' e.g. "AND Total &gt; 0".
    ''' </summary>
    Public Function Select_All(ByVal IsActive_ As ERP_Common.Enums.IsActive, _
                               ByVal BN_AccountTransaction_ID_ As Int64, _
                               ByVal Where_ As String) As DataTable
        Dim DbDataAdapter As New SqlClient.SqlDataAdapter
        Dim DbCnn As New SqlClient.SqlConnection(CnString)
        Dim DT1 As New DataSet
        Dim DbCmd As New SqlClient.SqlCommand

        Try
            Dim _Where As String = ""

            ' Each non-empty fragment starts with "and" because it follows the company and
            ' transaction conditions. The All case adds no condition on IsActive.
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    _Where = ""
                Case ERP_Common.Enums.IsActive.Active
                    _Where = "and (A.IsActive=1)"
                Case ERP_Common.Enums.IsActive.NotActive
                    _Where = "and (A.IsActive=0)"
            End Select


            Dim Qry As String = ""
            Qry += "SELECT A.*" & vbCrLf
            Qry += ",FMT.Caption AS BN_Fix_MoneyType_ID_N" & vbCrLf
            Qry += ",U1.RowName AS InsertedBy_N" & vbCrLf
            Qry += ",U2.RowName AS UpdatedBy_N" & vbCrLf
            Qry += "FROM BN_AccountTransactionSitvasion A " & vbCrLf
            ' LEFT JOINs keep a row even when its money type or user is missing; the matching _N
            ' column is then NULL.
            Qry += "LEFT JOIN BN_Fix_MoneyType FMT ON A.BN_Fix_MoneyType_ID = FMT.RowID" & vbCrLf
            Qry += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            Qry += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            Qry += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Qry += "AND (A.BN_AccountTransaction_ID = @BN_AccountTransaction_ID)" & vbCrLf
            Qry += _Where & vbCrLf

            Dim TSql1 As String = ""

            ' The read runs at READ UNCOMMITTED, so it may return rows that other open
            ' transactions have not yet committed.
            TSql1 += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            TSql1 += "SELECT * FROM " & vbCrLf
            TSql1 += "(" & Qry & ")Q" & vbCrLf
            TSql1 += "WHERE (1=1) " & vbCrLf
            TSql1 += Where_ & vbCrLf
            TSql1 += "" & vbCrLf

            DbCnn.Open()
            With DbCmd
                .Connection = DbCnn
                .CommandType = CommandType.Text
                .CommandText = TSql1

                ' The company comes from the current session, so this method cannot return rows of
                ' any other company.
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@BN_AccountTransaction_ID", BN_AccountTransaction_ID_)

            End With
            DbDataAdapter.SelectCommand = DbCmd
            DbDataAdapter.Fill(DT1)

        Catch SqlExp As SqlException

            With Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = CStr(Err.Number) & "/" & SqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
            Throw
        Catch Exp As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
            Throw
        Finally
            DbCmd.Dispose()
            DbDataAdapter.Dispose()

            If DbCnn.State = ConnectionState.Open Then
                DbCnn.Close()
            End If

        End Try

        ' The wrapped query returns a single result set, which Fill places in table 0.
        Return DT1.Tables(0)
    End Function

#End Region

End Class
End Namespace
