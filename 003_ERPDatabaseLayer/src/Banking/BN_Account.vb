' Stores and queries BN_Account rows: it inserts, edits and deletes accounts, keeps the banned
' amount and the pointer to each account's latest BN_AccountTransaction row, and serves lookups,
' counts and report tables. Writes run on the instance's Connection and Transaction, which the
' caller must set first and later commit or roll back. Reads open their own connection from
' PublicVariables.CnString, mostly under READ UNCOMMITTED. Company scope and the acting user come
' from PublicVariables. Each method catches exceptions raised in its body, records them in the
' shared PublicVariables.Err_ and returns a default, so callers test the result and then read
' Err_.
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL
Imports ERP_Common

Namespace Banking
''' <summary>
''' An instance holds only the connection and transaction used by the write methods. The read
''' methods never touch that state, so they also work on an instance made with the empty
''' constructor.
''' </summary>
Public Class BN_Account
    ''' <summary>
    ''' Joined with the method name into Err_.ErrRutine, so a recorded error names the namespace,
    ''' the class and the failing method together.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Banking.BN_Account."

    ''' <summary>
    ''' TableName_ and the column-name constants below are the exact SQL identifiers of BN_Account.
    ''' The write methods pass them to SQL_Builder, and callers can use them to read columns from
    ''' the DataTables returned here, so renaming a database column means changing its string in
    ''' this list.
    ''' </summary>
    Public Const TableName_ As String = "BN_Account"
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const BN_Fix_AccountType1_ID As String = "BN_Fix_AccountType1_ID"
    Public Const BN_Fix_AccountType2_ID As String = "BN_Fix_AccountType2_ID"
    Public Const BN_Fix_AccountPaymentType_ID As String = "BN_Fix_AccountPaymentType_ID"
    Public Const BN_Fix_LegalAccountType_ID As String = "BN_Fix_LegalAccountType_ID"
    Public Const BN_LegalAccountType_ID As String = "BN_LegalAccountType_ID"
    Public Const BN_Customer_ID As String = "BN_Customer_ID"
    Public Const AccountNo As String = "AccountNo"
    Public Const FDateOpen As String = "FDateOpen"
    Public Const BankMellatID As String = "BankMellatID"
    Public Const PaymentTypeInfo As String = "PaymentTypeInfo"
    Public Const LegalAccCaption As String = "LegalAccCaption"
    Public Const LegalAccActivityPlace As String = "LegalAccActivityPlace"
    Public Const LegalAccActivityType As String = "LegalAccActivityType"
    Public Const LegalAccRegisterNo As String = "LegalAccRegisterNo"
    Public Const LegalAccMoreInfo As String = "LegalAccMoreInfo"
    Public Const BN_AccountTransaction_ID_Last As String = "BN_AccountTransaction_ID_Last"
    Public Const AC_AccountFloat_ID As String = "AC_AccountFloat_ID"
    Public Const BannedTot As String = "BannedTot"
    Public Const BannedReason As String = "BannedReason"
    Public Const BannedBy As String = "BannedBy"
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

    ''' <summary>
    ''' Shared by every write method. When it is Nothing, commands are sent without a transaction
    ''' object, which ADO.NET accepts only if the connection has no open transaction.
    ''' </summary>
    Private Transaction_ As SqlTransaction
    ''' <summary>
    ''' Must already be open before any write method runs, because the writers never open or close
    ''' it. The read methods ignore it and build their own connection.
    ''' </summary>
    Private Connection_ As SqlConnection

    ''' <summary>
    ''' Can be reassigned between calls, so one instance can run its next write under a different
    ''' transaction on the same connection.
    ''' </summary>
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
    ''' Usual constructor for writing. Passing the open connection and the transaction begun on it
    ''' lets several calls, such as an insert followed by Update_BN_AccountTransaction_ID_Last_2,
    ''' commit or roll back together.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    ''' <summary>
    ''' Leaves Connection and Transaction at Nothing. That is enough for the read methods, but both
    ''' properties must be set before any write method is called.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Inserts one account row for the current company. Returns True once ExecuteNonQuery
    ''' completes, or False after any exception, with the details in PublicVariables.Err_. The four
    ''' Object parameters accept -1 to mean no reference, and those columns are stored as NULL. The
    ''' new RowID is not returned, so a caller that needs it can look it up afterwards with
    ''' Get_RowID_By_AccountNo.
    ''' </summary>
    Public Function Insert_( _
            ByVal BN_Fix_AccountType1_ID_ As Integer, _
            ByVal BN_Fix_AccountType2_ID_ As Integer, _
            ByVal BN_Fix_AccountPaymentType_ID_ As Integer, _
            ByVal BN_Fix_LegalAccountType_ID_ As Object, _
            ByVal BN_LegalAccountType_ID_ As Object, _
            ByVal BN_Customer_ID_ As Object, _
            ByVal AccountNo_ As String, _
            ByVal FDateOpen_ As String, _
            ByVal BankMellatID_ As String, _
            ByVal PaymentTypeInfo_ As String, _
            ByVal LegalAccCaption_ As String, _
            ByVal LegalAccActivityPlace_ As String, _
            ByVal LegalAccActivityType_ As String, _
            ByVal LegalAccRegisterNo_ As String, _
            ByVal LegalAccMoreInfo_ As String, _
            ByVal RowDesc_ As String, _
            ByVal AC_AccountFloat_ID_ As Object, _
            ByVal UniqueIdentifierValue_ As String) As Boolean

        Dim Rtn As Boolean = False
        ' This placeholder is replaced by the command SQL_Builder returns. The Finally disposes
        ' whatever Cmd holds at that point, including this placeholder if building the command
        ' throws.
        Dim Cmd As New SqlCommand

        Try
            ' The -1 sentinel becomes DBNull.Value, so the column is written as NULL instead of
            ' the number -1. For example, BN_Customer_ID_ = -1 inserts a row with no customer,
            ' while 57 is stored as 57. The comparison on an Object parameter is late-bound.
            If BN_Fix_LegalAccountType_ID_ = -1 Then
                BN_Fix_LegalAccountType_ID_ = DBNull.Value
            End If

            If BN_LegalAccountType_ID_ = -1 Then
                BN_LegalAccountType_ID_ = DBNull.Value
            End If

            If BN_Customer_ID_ = -1 Then
                BN_Customer_ID_ = DBNull.Value
            End If

            If AC_AccountFloat_ID_ = -1 Then
                AC_AccountFloat_ID_ = DBNull.Value
            End If

            ' Company, user, date and time come from global state here rather than from
            ' parameters. The row is therefore stamped with the session's current company and user
            ' at the moment of the call.
            Dim GN_Company_ID_ As Integer = PublicVariables.CurrentCompanyInfo_.RowID
            Dim UserID As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim _InsertDate As String = FarsiDate.strFarsiDate
            Dim InsertTime As String = WelmeviaLibrary.Common.Common.MyFormatTime()


            ' Columns and Values are matched by position, with 22 entries in each. Adding or
            ' reordering a column means changing the same slot in both arrays; otherwise a value
            ' is written into the wrong column.
            Dim Columns() As Object = { _
                BN_Account.GN_Company_ID, _
                BN_Account.BN_Fix_AccountType1_ID, _
                BN_Account.BN_Fix_AccountType2_ID, _
                BN_Account.BN_Fix_AccountPaymentType_ID, _
                BN_Account.BN_Fix_LegalAccountType_ID, _
                BN_Account.BN_LegalAccountType_ID, _
                BN_Account.BN_Customer_ID, _
                BN_Account.AccountNo, _
                BN_Account.FDateOpen, _
                BN_Account.BankMellatID, _
                BN_Account.PaymentTypeInfo, _
                BN_Account.LegalAccCaption, _
                BN_Account.LegalAccActivityPlace, _
                BN_Account.LegalAccActivityType, _
                BN_Account.LegalAccRegisterNo, _
                BN_Account.LegalAccMoreInfo, _
                BN_Account.AC_AccountFloat_ID, _
                BN_Account.RowDesc, _
                BN_Account.InsertedBy, _
                BN_Account.FDateInsert, _
                BN_Account.FTimeInsert, _
                BN_Account.UniqueIdentifierValue _
            }
            Dim Values() As Object = { _
                 GN_Company_ID_, _
                 BN_Fix_AccountType1_ID_, _
                 BN_Fix_AccountType2_ID_, _
                 BN_Fix_AccountPaymentType_ID_, _
                 BN_Fix_LegalAccountType_ID_, _
                 BN_LegalAccountType_ID_, _
                 BN_Customer_ID_, _
                 AccountNo_, _
                 FDateOpen_, _
                 BankMellatID_, _
                 PaymentTypeInfo_, _
                 LegalAccCaption_, _
                 LegalAccActivityPlace_, _
                 LegalAccActivityType_, _
                 LegalAccRegisterNo_, _
                 LegalAccMoreInfo_, _
                 AC_AccountFloat_ID_, _
                 RowDesc_, _
                 UserID, _
                 _InsertDate, _
                 InsertTime, _
                 UniqueIdentifierValue_ _
             }

            ' SQL_Builder turns the parallel arrays into an INSERT on TableName_. The connection
            ' and transaction are attached afterwards, so the statement runs inside the caller's
            ' transaction.
            Cmd = SQL_Builder.Build_Insert_Command(TableName_, Columns, Values)
            With Cmd
                .Connection = Me.Connection
                .Transaction = Me.Transaction
                ' 300 seconds, instead of the ADO.NET default of 30, gives the insert more time to
                ' wait on locks held by other sessions before it times out.
                .CommandTimeout = 300
            End With
            Cmd.ExecuteNonQuery()

            ' Reached only when ExecuteNonQuery raised no error. The affected-row count is not
            ' checked.
            Rtn = True

        Catch ex As SqlClient.SqlException

            ' For SQL Server errors the provider message is kept, and ErrNumber pairs the VB
            ' Err.Number with the exception's ErrorCode as "number/code". Rtn stays False.
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With

        Catch ex As Exception

            ' Any other exception is recorded only through the VB Err object. Rtn stays False.
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Insert_"
            End With

        Finally
            ' Runs on both success and failure, so the command is always released. The connection
            ' and transaction belong to the caller and stay open.
            Cmd.Dispose()
        End Try

        Return Rtn
    End Function

    ''' <summary>
    ''' Rewrites the editable fields of the row with RowID_ and stamps who changed it and when.
    ''' GN_Company_ID, BN_Customer_ID, AC_AccountFloat_ID and the insert audit columns are not in
    ''' the column list, so they keep their stored values. Returns True whenever the statement ran
    ''' without error, even if RowID_ matched no row.
    ''' </summary>
    Public Function Update_( _
            ByVal RowID_ As Long, _
            ByVal BN_Fix_AccountType1_ID_ As Integer, _
            ByVal BN_Fix_AccountType2_ID_ As Integer, _
            ByVal BN_Fix_AccountPaymentType_ID_ As Integer, _
            ByVal BN_Fix_LegalAccountType_ID_ As Object, _
            ByVal BN_LegalAccountType_ID_ As Object, _
            ByVal BN_Customer_ID_ As Object, _
            ByVal AccountNo_ As String, _
            ByVal FDateOpen_ As String, _
            ByVal BankMellatID_ As String, _
            ByVal PaymentTypeInfo_ As String, _
            ByVal LegalAccCaption_ As String, _
            ByVal LegalAccActivityPlace_ As String, _
            ByVal LegalAccActivityType_ As String, _
            ByVal LegalAccRegisterNo_ As String, _
            ByVal LegalAccMoreInfo_ As String, _
            ByVal RowDesc_ As String) As Boolean

        Dim Rtn As Boolean = False
        Dim Cmd As New SqlCommand

        Try
            ' Applies the same -1 to NULL rule as Insert_ to the nullable lookup references.
            If BN_Fix_LegalAccountType_ID_ = -1 Then
                BN_Fix_LegalAccountType_ID_ = DBNull.Value
            End If

            If BN_LegalAccountType_ID_ = -1 Then
                BN_LegalAccountType_ID_ = DBNull.Value
            End If

            If BN_Customer_ID_ = -1 Then
                BN_Customer_ID_ = DBNull.Value
            End If


            Dim UserID As Integer = PublicVariables.CurrentUserInfo_.RowID
            ' The update date and time are stored as text from the client-side helpers.
            ' UpdateServerDateTime below records the server clock separately.
            Dim _UpdateDate As String = FarsiDate.strFarsiDate
            Dim UpdateTime As String = WelmeviaLibrary.Common.Common.MyFormatTime()
            ' The text after the <<Sql_Keyword>> prefix is a server-side expression rather than a
            ' literal value: GETDATE() for the server clock, and the stored RowUpdateVersion plus
            ' one. A row at version 4 therefore becomes version 5 with this update.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            ' 20 columns matched by position with the 20 values below; both arrays must stay in
            ' the same order.
            Dim Columns() As Object = { _
                BN_Account.BN_Fix_AccountType1_ID, _
                BN_Account.BN_Fix_AccountType2_ID, _
                BN_Account.BN_Fix_AccountPaymentType_ID, _
                BN_Account.BN_Fix_LegalAccountType_ID, _
                BN_Account.BN_LegalAccountType_ID, _
                BN_Account.AccountNo, _
                BN_Account.FDateOpen, _
                BN_Account.BankMellatID, _
                BN_Account.PaymentTypeInfo, _
                BN_Account.LegalAccCaption, _
                BN_Account.LegalAccActivityPlace, _
                BN_Account.LegalAccActivityType, _
                BN_Account.LegalAccRegisterNo, _
                BN_Account.LegalAccMoreInfo, _
                BN_Account.RowDesc, _
                BN_Account.UpdatedBy, _
                BN_Account.FDateUpdate, _
                BN_Account.FTimeUpdate, _
                BN_Account.UpdateServerDateTime, _
                BN_Account.RowUpdateVersion _
            }
            Dim Values() As Object = { _
                 BN_Fix_AccountType1_ID_, _
                 BN_Fix_AccountType2_ID_, _
                 BN_Fix_AccountPaymentType_ID_, _
                 BN_Fix_LegalAccountType_ID_, _
                 BN_LegalAccountType_ID_, _
                 AccountNo_, _
                 FDateOpen_, _
                 BankMellatID_, _
                 PaymentTypeInfo_, _
                 LegalAccCaption_, _
                 LegalAccActivityPlace_, _
                 LegalAccActivityType_, _
                 LegalAccRegisterNo_, _
                 LegalAccMoreInfo_, _
                 RowDesc_, _
                 UserID, _
                 _UpdateDate, _
                 UpdateTime, _
                 UpdateServerDateTime_, _
                 RowUpdateVersion_ _
             }

            ' The WHERE fragment names @RowID, which is only supplied after the command is built,
            ' so the parameter name here and in AddWithValue must match exactly. There is no
            ' company condition, so any account RowID can be updated.
            Cmd = SQL_Builder.Build_Update_Command(TableName_, Columns, Values, "(" & BN_Account.RowID & " = @RowID)")
            With Cmd
                .Connection = Me.Connection
                .Transaction = Me.Transaction
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Cmd.ExecuteNonQuery()

            Rtn = True

        Catch ex As SqlClient.SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Update_"
            End With

        Finally
            Cmd.Dispose()
        End Try

        Return Rtn
    End Function

    ''' <summary>
    ''' Stores the given transaction RowID as the account's latest-transaction pointer, or NULL when
    ''' -1 is passed. Only that column changes; no audit column or version is touched.
    ''' Get_COUNT_ClosedAccounts_* and AccountReport_1 read this pointer to reach each account's
    ''' last transaction, so their results depend on it being kept current.
    ''' </summary>
    Public Function Update_BN_AccountTransaction_ID_Last( _
            ByVal RowID_ As Long, _
            ByVal BN_AccountTransaction_ID_Last_ As Object) As Boolean

        Dim Rtn As Boolean = False
        Dim Cmd As New SqlCommand

        Try
            ' Passing the -1 sentinel clears the pointer, for example after the account's last
            ' transaction has been removed.
            If BN_AccountTransaction_ID_Last_ = -1 Then
                BN_AccountTransaction_ID_Last_ = DBNull.Value
            End If

            Dim Columns() As Object = { _
                 BN_Account.BN_AccountTransaction_ID_Last _
             }
            Dim Values() As Object = { _
                 BN_AccountTransaction_ID_Last_ _
             }
            Cmd = SQL_Builder.Build_Update_Command(TableName_, Columns, Values, "(" & BN_Account.RowID & " = @RowID)")
            With Cmd
                .Connection = Me.Connection
                .Transaction = Me.Transaction
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Cmd.ExecuteNonQuery()

            Rtn = True

        Catch ex As SqlClient.SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_BN_AccountTransaction_ID_Last"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Update_BN_AccountTransaction_ID_Last"
            End With

        Finally
            Cmd.Dispose()
        End Try

        Return Rtn
    End Function

    ''' <summary>
    ''' Recomputes the pointer on the server instead of taking it from the caller. Because it runs
    ''' on the instance's connection and transaction, it can see transaction rows that the same
    ''' transaction has just inserted but not yet committed.
    ''' </summary>
    Public Function Update_BN_AccountTransaction_ID_Last_2( _
            ByVal RowID_ As Long _
            ) As Boolean

        Dim Rtn As Boolean = False
        Dim Cmd As New SqlCommand

        Try
            Dim SqlStr As String = ""
            ' A single batch does both the read and the write. When the account has no
            ' transactions, MAX returns NULL and the pointer is set to NULL. For an account whose
            ' transaction RowIDs are 12, 40 and 33, the pointer becomes 40: the highest RowID,
            ' whatever the transaction dates are.
            SqlStr &= "DECLARE @BN_AccountTransaction_ID_Last AS BIGINT " & vbCrLf
            SqlStr &= vbCrLf
            SqlStr &= "SELECT @BN_AccountTransaction_ID_Last = MAX(A.RowID)" & vbCrLf
            SqlStr &= "FROM BN_AccountTransaction A" & vbCrLf
            SqlStr &= "WHERE (A.BN_Account_ID = @BN_Account_ID)" & vbCrLf
            SqlStr &= vbCrLf
            SqlStr &= "UPDATE BN_Account" & vbCrLf
            SqlStr &= "SET BN_AccountTransaction_ID_Last = @BN_AccountTransaction_ID_Last" & vbCrLf
            SqlStr &= "WHERE (RowID = @BN_Account_ID)" & vbCrLf
            SqlStr &= vbCrLf

            With Cmd
                .Connection = Me.Connection
                .Transaction = Me.Transaction
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                ' One parameter serves both the BN_AccountTransaction filter and the BN_Account
                ' key, since both refer to this account's RowID.
                .Parameters.AddWithValue("@BN_Account_ID", RowID_)
            End With
            Cmd.ExecuteNonQuery()

            Rtn = True

        Catch ex As SqlClient.SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_BN_AccountTransaction_ID_Last_2"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Update_BN_AccountTransaction_ID_Last_2"
            End With

        Finally
            Cmd.Dispose()
        End Try

        Return Rtn
    End Function

    ''' <summary>
    ''' Sets the banned amount, its reason and the user who set it. Input is normalised first: a
    ''' negative amount is stored as 0, and a zero amount always clears the reason, so a row never
    ''' keeps a reason without an amount. For example, BannedTot_ = -50 with reason text is written
    ''' as 0 with an empty reason, while 1200 with a reason is written unchanged.
    ''' </summary>
    Public Function Update_BannedTot( _
            ByVal RowID_ As Long, _
            ByVal BannedTot_ As Decimal, _
            ByVal BannedReason_ As String _
            ) As Boolean

        Dim Rtn As Boolean = False
        Dim Cmd As New SqlCommand

        Try
            If BannedTot_ < 0 Then
                BannedTot_ = 0
            End If
            If BannedTot_ = 0 Then
                BannedReason_ = ""
            End If

            ' BannedBy records the current session user even when the ban is being cleared to
            ' zero.
            Dim UserID As Integer = PublicVariables.CurrentUserInfo_.RowID

            Dim Columns() As Object = { _
                 BN_Account.BannedTot, _
                 BN_Account.BannedReason, _
                 BN_Account.BannedBy _
             }
            Dim Values() As Object = { _
                 BannedTot_, _
                 BannedReason_, _
                 UserID _
             }
            ' The row is matched by RowID alone through @RowID, which is added to the built
            ' command below.
            Cmd = SQL_Builder.Build_Update_Command(TableName_, Columns, Values, "(" & BN_Account.RowID & " = @RowID)")
            With Cmd
                .Connection = Me.Connection
                .Transaction = Me.Transaction
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Cmd.ExecuteNonQuery()

            Rtn = True

        Catch ex As SqlClient.SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_BannedTot"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Update_BannedTot"
            End With

        Finally
            Cmd.Dispose()
        End Try

        Return Rtn
    End Function

    ''' <summary>
    ''' Deletes the row whose RowID equals RowID_, using SQL_Builder's delete command inside the
    ''' caller's transaction. Returns True if no error was raised, including when no row matched.
    ''' Any SQL error, for instance a constraint violation, yields False with the server message in
    ''' PublicVariables.Err_.
    ''' </summary>
    Public Function Delete_( _
            ByVal RowID_ As Long) As Boolean

        Dim Rtn As Boolean = False
        Dim Cmd As New SqlCommand

        Try
            ' One-element arrays give the builder RowID as the matching column and RowID_ as its
            ' value.
            Dim Columns() As Object = {BN_Account.RowID}
            Dim Values() As Object = {RowID_}

            Cmd = SQL_Builder.Build_Delete_Command(TableName_, Columns, Values)
            With Cmd
                .Connection = Me.Connection
                .Transaction = Me.Transaction
                ' Same 300-second allowance as Insert_.
                .CommandTimeout = 300
            End With
            Cmd.ExecuteNonQuery()

            Rtn = True

        Catch ex As SqlClient.SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Delete_"
            End With

        Finally
            Cmd.Dispose()
        End Try

        Return Rtn
    End Function

    ''' <summary>
    ''' Returns the full BN_Account row as a one-row DataTable, or an empty table when RowID_
    ''' matches nothing or the query fails. It does not filter by company, so any RowID can be read.
    ''' Unlike most readers here, it sets no isolation level, so the connection's default level
    ''' applies.
    ''' </summary>
    Public Function Select_By_RowID( _
            ByVal RowID_ As Long _
        ) As DataTable

        Dim Ds As New DataSet
        Dim Da As New SqlClient.SqlDataAdapter
        ' Each call opens a separate connection from the global connection string. It is not
        ' enlisted in Transaction, so the read runs outside any transaction this instance holds.
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand

        Try
            Cn.Open()

            Cmd = SQL_Builder.Build_SelectAll_Command(BN_Account.TableName_, "RowID = @RowID")
            With Cmd
                .Connection = Cn
                ' A 2000-second timeout, the same value used by the other readers that set one.
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Da.SelectCommand = Cmd
            Da.Fill(Ds)

        Catch ex As SqlClient.SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With

        Finally
            ' Disposal and closing sit in Finally, so the connection is returned to the pool even
            ' when Fill throws.
            Cmd.Dispose()
            Da.Dispose()
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        ' Fill leaves Ds without tables when an exception stopped it, so an empty DataTable is
        ' returned instead of Nothing. Callers can only tell a failure from a missing row by
        ' checking Err_.
        If Ds.Tables.Count = 0 Then Return New DataTable
        Return Ds.Tables(0)
    End Function

    ''' <summary>
    ''' Lists the current company's accounts that belong to BN_Customer_ID_, with display captions
    ''' for the lookup columns and the names of the inserting and updating users. IsActive_ narrows
    ''' the list by the IsActive flag, and Where_ adds free conditions on the result.
    ''' </summary>
    Public Function Select_All( _
            ByVal IsActive_ As ERP_Common.Enums.IsActive, _
            ByVal BN_Customer_ID_ As Long, _
            ByVal Where_ As String _
        ) As DataTable
        Dim Ds As New DataSet
        Dim Da As New SqlClient.SqlDataAdapter
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand

        Try
            Dim WhereActive As String = ""
            ' All adds no condition, while IsActive and IsNotActive add IsActive = 1 or IsActive =
            ' 0. Any other enum value leaves WhereActive empty, which behaves like All.
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    WhereActive = ""
                Case ERP_Common.Enums.IsActive.IsActive
                    WhereActive = "and (A." & BN_Account.IsActive & "=1)"
                Case ERP_Common.Enums.IsActive.IsNotActive
                    WhereActive = "and (A." & BN_Account.IsActive & "=0)"
            End Select

            Dim SqlSelect As String = ""
            ' The LEFT JOINs keep accounts whose lookup IDs are NULL or unmatched. For those
            ' accounts the *_N caption columns come back NULL, and the row is not dropped.
            SqlSelect &= "SELECT A.*" & vbCrLf
            SqlSelect &= ",FAT1.Caption AS BN_Fix_AccountType1_ID_N" & vbCrLf
            SqlSelect &= ",FAT2.Caption AS BN_Fix_AccountType2_ID_N" & vbCrLf
            SqlSelect &= ",FAPT.Caption AS BN_Fix_AccountPaymentType_ID_N" & vbCrLf
            SqlSelect &= ",FLAT.Caption AS BN_Fix_LegalAccountType_ID_N" & vbCrLf
            SqlSelect &= ",LAT.RowName AS BN_LegalAccountType_ID_N" & vbCrLf
            SqlSelect &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            SqlSelect &= ",U2.RowName AS UpdatedBy_N" & vbCrLf

            SqlSelect &= "FROM BN_Account A " & vbCrLf
            SqlSelect &= "LEFT JOIN BN_Fix_AccountType1 FAT1 ON A.BN_Fix_AccountType1_ID = FAT1.RowID" & vbCrLf
            SqlSelect &= "LEFT JOIN BN_Fix_AccountType2 FAT2 ON A.BN_Fix_AccountType2_ID = FAT2.RowID" & vbCrLf
            SqlSelect &= "LEFT JOIN BN_Fix_AccountPaymentType FAPT ON A.BN_Fix_AccountPaymentType_ID = FAPT.RowID" & vbCrLf
            SqlSelect &= "LEFT JOIN BN_Fix_LegalAccountType FLAT ON A.BN_Fix_LegalAccountType_ID = FLAT.RowID" & vbCrLf
            SqlSelect &= "LEFT JOIN BN_LegalAccountType LAT ON A.BN_LegalAccountType_ID = LAT.RowID" & vbCrLf
            SqlSelect &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            SqlSelect &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf

            SqlSelect &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' The customer filter uses BN_Account.BN_Customer_ID itself, not BN_AccountOwner, so
            ' only accounts whose own customer column equals the argument are listed.
            SqlSelect &= "AND (A.BN_Customer_ID = @BN_Customer_ID)" & vbCrLf
            SqlSelect = SqlSelect & WhereActive & vbCrLf

            Dim SqlStr As String = ""
            ' READ UNCOMMITTED lets the query read without waiting on locks held by open write
            ' transactions. The cost is that it can return rows those transactions later roll
            ' back.
            SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            ' Wrapping the query as derived table Q lets Where_ refer to computed aliases such as
            ' BN_Fix_AccountType1_ID_N, which a WHERE on the inner SELECT could not. Where_ is
            ' appended verbatim after WHERE (1=1), so it must be empty or start with AND, for
            ' example "AND (AccountNo LIKE '12%')".
            SqlStr &= "SELECT * FROM " & vbCrLf
            SqlStr &= "(" & SqlSelect & ")Q" & vbCrLf
            SqlStr &= "WHERE (1=1) " & vbCrLf & Where_ & vbCrLf

            SqlStr &= vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                ' The argument is already typed Long, so the parameter is sent as bigint.
                .Parameters.AddWithValue("@BN_Customer_ID", CType(BN_Customer_ID_, Long))
            End With

            Da.SelectCommand = Cmd
            Da.Fill(Ds)

        Catch ex As SqlClient.SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Select_All"
            End With

        Finally
            Cmd.Dispose()
            Da.Dispose()
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        If Ds.Tables.Count = 0 Then Return New DataTable
        Return Ds.Tables(0)
    End Function

    ''' <summary>
    ''' Returns True when no other account of the current company uses AccountNo_. The row with
    ''' RowID_ is excluded so that an edited account does not clash with its own number; for a new
    ''' account, pass a RowID that no row has. Any error returns False, which a caller will read as
    ''' a duplicate.
    ''' </summary>
    Public Function IsUnique_AccountNo( _
            ByVal AccountNo_ As String, _
            ByVal RowID_ As Long _
        ) As Boolean

        Dim Rtn As Boolean = False
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand

        Try
            Dim SqlStr As String = ""
            SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            SqlStr &= "SELECT COUNT(*) " & vbCrLf
            SqlStr &= "FROM BN_Account A" & vbCrLf
            SqlStr &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SqlStr &= "AND (A.AccountNo = @AccountNo)" & vbCrLf
            SqlStr &= "AND (A.RowID <> @RowID)" & vbCrLf
            SqlStr &= vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@AccountNo", AccountNo_)
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Dim _Count As Long = 0
            ' A count of zero gives True, and one or more gives False. For example, if two other
            ' rows carry the number, the count is 2 and the result is False. The 0 passed to
            ' GetNumericValue is the fallback value for the scalar.
            _Count = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar(), 0), Long)
            If _Count = 0 Then
                Rtn = True
            Else
                Rtn = False
            End If

        Catch ex As SqlClient.SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "IsUnique_AccountNo"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "IsUnique_AccountNo"
            End With

        Finally
            ' The command is only dropped here, not disposed. The connection is closed explicitly.
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        Return Rtn

    End Function

    ''' <summary>
    ''' Finds the RowID of the current company's account with this number, with -1 passed as the
    ''' fallback for an empty result. If several rows share the number, ExecuteScalar takes
    ''' whichever row comes first, since there is no ORDER BY.
    ''' </summary>
    Public Function Get_RowID_By_AccountNo( _
            ByVal AccountNo_ As String _
        ) As Long

        ' The caller also gets -1 after an exception, because Rtn is only overwritten on success.
        Dim Rtn As Long = -1
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand

        Try
            Dim SqlStr As String = ""
            SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            SqlStr &= "SELECT A.RowID " & vbCrLf
            SqlStr &= "FROM BN_Account A" & vbCrLf
            SqlStr &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SqlStr &= "AND (A.AccountNo = @AccountNo)" & vbCrLf
            SqlStr &= vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@AccountNo", AccountNo_)
            End With

            Dim Result As Object = Cmd.ExecuteScalar
            Rtn = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Result, -1), Long)

        Catch ex As SqlClient.SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_RowID_By_AccountNo"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_RowID_By_AccountNo"
            End With

        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        Return Rtn

    End Function

    ''' <summary>
    ''' Reads the stored latest-transaction pointer without recomputing it; see
    ''' Update_BN_AccountTransaction_ID_Last_2 for recomputing. -1 is the fallback passed to
    ''' GetNumericValue, and it is also what a failed query returns. Under READ UNCOMMITTED, this
    ''' can see a pointer written by a transaction that has not yet committed.
    ''' </summary>
    Public Function Get_BN_AccountTransaction_ID_Last( _
            ByVal RowID_ As Long _
        ) As Long

        Dim Rtn As Long = -1
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand

        Try
            Dim SqlStr As String = ""
            SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            SqlStr &= "SELECT A.BN_AccountTransaction_ID_Last " & vbCrLf
            SqlStr &= "FROM BN_Account A" & vbCrLf
            SqlStr &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SqlStr &= vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Dim Result As Object = Cmd.ExecuteScalar
            Rtn = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Result, -1), Long)

        Catch ex As SqlClient.SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_BN_AccountTransaction_ID_Last"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_BN_AccountTransaction_ID_Last"
            End With

        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        Return Rtn

    End Function

    ''' <summary>
    ''' Returns the AC_AccountFloat_ID stored with the account, with -1 as the fallback for a
    ''' missing or non-numeric result. That value can be compared with the -1 sentinel that Insert_
    ''' accepts for no link.
    ''' </summary>
    Public Function Get_AC_AccountFloat_ID( _
            ByVal RowID_ As Long _
        ) As Long

        Dim Rtn As Long = -1
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand

        Try
            Dim SqlStr As String = ""
            SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            SqlStr &= "SELECT A.AC_AccountFloat_ID " & vbCrLf
            SqlStr &= "FROM BN_Account A" & vbCrLf
            SqlStr &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SqlStr &= vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Dim Result As Object = Cmd.ExecuteScalar
            Rtn = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Result, -1), Long)

        Catch ex As SqlClient.SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_AC_AccountFloat_ID"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_AC_AccountFloat_ID"
            End With

        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        Return Rtn

    End Function

    ''' <summary>
    ''' Proposes the next account number for the current company: the largest all-digit AccountNo
    ''' plus one. For example, stored numbers "100", "205", "A7" and "1.5" give 206. "A7" fails
    ''' ISNUMERIC, and "1.5" passes ISNUMERIC but fails the digits-only pattern, so its CASE yields
    ''' NULL and MAX skips it. With no qualifying rows, ISNULL turns the NULL maximum into 0, so the
    ''' first number proposed is 1.
    ''' </summary>
    Public Function Get_NEW_AccountNo( _
        ) As Long

        ' Rtn starts at 1, which is what the caller gets if opening the connection or running the
        ' query throws.
        Dim Rtn As Long = 1
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand

        Try
            Dim SqlStr As String = ""
            SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            ' The CASE guards the CAST. ISNUMERIC alone accepts strings such as "1.5" or "1e3"
            ' that would fail a CAST to BIGINT, so only strings made entirely of digits reach the
            ' conversion.
            SqlStr &= "SELECT ISNULL(MAX(CASE WHEN A.AccountNo NOT LIKE '%[^0-9]%' THEN CAST(A.AccountNo AS BIGINT) END),0) + 1 " & vbCrLf
            SqlStr &= "FROM BN_Account A" & vbCrLf
            SqlStr &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SqlStr &= "AND (ISNUMERIC(A.AccountNo)=1)" & vbCrLf
            SqlStr &= vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
            End With

            Dim Result As Object = Cmd.ExecuteScalar
            ' AccountNo is stored as text, but the proposed number is returned as Long.
            Rtn = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Result, -1), Long)

        Catch ex As SqlClient.SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_NEW_AccountNo"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_NEW_AccountNo"
            End With

        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        Return Rtn

    End Function

    ''' <summary>
    ''' Counts the current company's accounts whose FDateOpen string equals FDateOpen_ exactly. The
    ''' argument must use the same text format as the stored values; a different separator or
    ''' padding matches nothing.
    ''' </summary>
    Public Function Get_COUNT_FDateOpen_OneDay( _
            ByVal FDateOpen_ As String _
        ) As Integer

        Dim Rtn As Integer = 0
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand

        Try
            Dim SqlStr As String = ""
            SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            SqlStr &= "SELECT COUNT(*) AS CountRecords" & vbCrLf
            SqlStr &= "FROM BN_Account A" & vbCrLf
            SqlStr &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SqlStr &= "AND (A.FDateOpen = @FDateOpen)" & vbCrLf
            SqlStr &= vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@FDateOpen", FDateOpen_)
            End With

            Dim Result As Object = Cmd.ExecuteScalar
            ' COUNT(*) always yields one row, so a company with no matching accounts returns 0
            ' directly rather than through the fallback.
            Rtn = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Result, 0), Integer)

        Catch ex As SqlClient.SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_COUNT_FDateOpen_OneDay"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_COUNT_FDateOpen_OneDay"
            End With

        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        Return Rtn

    End Function

    ''' <summary>
    ''' Counts the current company's accounts whose FDateOpen begins with FDateOpen_. In T-SQL,
    ''' SUBSTRING(x, 0, 9) covers positions 0 to 8, and position 0 holds no character, so it yields
    ''' the first eight characters. The argument must therefore be exactly those eight characters of
    ''' a stored date for any row to match.
    ''' </summary>
    Public Function Get_COUNT_FDateOpen_OneMonth( _
            ByVal FDateOpen_ As String _
        ) As Integer

        Dim Rtn As Integer = 0
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand

        Try
            Dim SqlStr As String = ""
            SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            SqlStr &= "SELECT COUNT(*) AS CountRecords" & vbCrLf
            SqlStr &= "FROM BN_Account A" & vbCrLf
            SqlStr &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SqlStr &= "AND (SUBSTRING(A.FDateOpen,0,9) = @FDateOpen)" & vbCrLf
            SqlStr &= vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@FDateOpen", FDateOpen_)
            End With

            Dim Result As Object = Cmd.ExecuteScalar
            Rtn = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Result, 0), Integer)

        Catch ex As SqlClient.SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_COUNT_FDateOpen_OneMonth"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_COUNT_FDateOpen_OneMonth"
            End With

        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        Return Rtn

    End Function

    ''' <summary>
    ''' Counts the current company's accounts whose latest transaction, reached through
    ''' BN_AccountTransaction_ID_Last, is dated FDate_ and has RemainedPrice 0. The result depends
    ''' on the pointer being current, which Update_BN_AccountTransaction_ID_Last_2 recomputes.
    ''' </summary>
    Public Function Get_COUNT_ClosedAccounts_OneDay( _
            ByVal FDate_ As String _
        ) As Integer

        Dim Rtn As Integer = 0
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand

        Try
            Dim SqlStr As String = ""
            SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            SqlStr &= "SELECT COUNT(*) AS CountRecords" & vbCrLf
            SqlStr &= "FROM BN_Account A" & vbCrLf
            ' Although this is a LEFT JOIN, the conditions on AT in the WHERE clause drop accounts
            ' with no pointer or no matching transaction, because NULL never equals the parameter
            ' or 0. The query therefore behaves as an inner join.
            SqlStr &= "LEFT JOIN BN_AccountTransaction AT ON A.BN_AccountTransaction_ID_Last = AT.RowID" & vbCrLf
            SqlStr &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SqlStr &= "AND (AT.FDate = @FDate)" & vbCrLf
            SqlStr &= "AND (AT.RemainedPrice = 0)" & vbCrLf
            SqlStr &= vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@FDate", FDate_)
            End With

            Dim Result As Object = Cmd.ExecuteScalar
            Rtn = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Result, 0), Integer)

        Catch ex As SqlClient.SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_COUNT_ClosedAccounts_OneDay"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_COUNT_ClosedAccounts_OneDay"
            End With

        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        Return Rtn

    End Function

    ''' <summary>
    ''' Gives the same count as the one-day version, but the date test uses the first eight
    ''' characters of AT.FDate (SUBSTRING from position 0 with length 9). FDate_ must therefore be
    ''' that eight-character prefix.
    ''' </summary>
    Public Function Get_COUNT_ClosedAccounts_OneMonth( _
            ByVal FDate_ As String _
        ) As Integer

        Dim Rtn As Integer = 0
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand

        Try
            Dim SqlStr As String = ""
            SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            SqlStr &= "SELECT COUNT(*) AS CountRecords" & vbCrLf
            SqlStr &= "FROM BN_Account A" & vbCrLf
            SqlStr &= "LEFT JOIN BN_AccountTransaction AT ON A.BN_AccountTransaction_ID_Last = AT.RowID" & vbCrLf
            SqlStr &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SqlStr &= "AND (SUBSTRING(AT.FDate,0,9) = @FDate)" & vbCrLf
            SqlStr &= "AND (AT.RemainedPrice = 0)" & vbCrLf
            SqlStr &= vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@FDate", FDate_)
            End With

            Dim Result As Object = Cmd.ExecuteScalar
            Rtn = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Result, 0), Integer)

        Catch ex As SqlClient.SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_COUNT_ClosedAccounts_OneMonth"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_COUNT_ClosedAccounts_OneMonth"
            End With

        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        Return Rtn

    End Function

    ''' <summary>
    ''' Returns True when at least one account of the current company already carries this
    ''' AC_AccountFloat_ID. It returns False both when none does and when the query fails, so a
    ''' failure looks the same as the link being free.
    ''' </summary>
    Public Function IsExist_AC_AccountFloat_ID( _
            ByVal AC_AccountFloat_ID_ As Long _
        ) As Boolean

        Dim Rtn As Boolean = False
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand

        Try
            Dim SqlStr As String = ""
            SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            SqlStr &= "SELECT COUNT(*) " & vbCrLf
            SqlStr &= "FROM BN_Account A" & vbCrLf
            SqlStr &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SqlStr &= "AND (A.AC_AccountFloat_ID = @AC_AccountFloat_ID) " & vbCrLf
            SqlStr &= vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@AC_AccountFloat_ID", AC_AccountFloat_ID_)
            End With

            Dim _Count As Long = 0
            _Count = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar(), 0), Long)
            If _Count > 0 Then
                Rtn = True
            Else
                Rtn = False
            End If

        Catch ex As SqlClient.SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "IsExist_AC_AccountFloat_ID"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "IsExist_AC_AccountFloat_ID"
            End With

        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        Return Rtn

    End Function

    ''' <summary>
    ''' Returns the caption of the account's BN_Fix_AccountType1 lookup, with "" as the fallback
    ''' passed to GetStringValue. The LEFT JOIN keeps the account row even when the lookup row is
    ''' missing, in which case the selected caption is NULL. "" is also returned when RowID_ matches
    ''' no account or the query fails.
    ''' </summary>
    Public Function Get_BN_Fix_AccountType1_Caption( _
            ByVal RowID_ As Long _
        ) As String

        Dim Rtn As String = ""
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand

        Try
            Dim SqlStr As String = ""
            SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            SqlStr &= "SELECT FAT1.Caption " & vbCrLf
            SqlStr &= "FROM BN_Account A" & vbCrLf
            SqlStr &= "LEFT JOIN BN_Fix_AccountType1 FAT1 ON A.BN_Fix_AccountType1_ID = FAT1.RowID" & vbCrLf
            SqlStr &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SqlStr &= vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Dim Result As Object = Cmd.ExecuteScalar
            Rtn = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Result, "")

        Catch ex As SqlClient.SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_BN_Fix_AccountType1_Caption"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_BN_Fix_AccountType1_Caption"
            End With

        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        Return Rtn

    End Function

    ''' <summary>
    ''' Reads the amount last stored by Update_BannedTot, with 0 as the fallback. Because that
    ''' update stores 0 for no ban, a 0 result cannot tell a missing row from an account with
    ''' nothing banned.
    ''' </summary>
    Public Function Get_BannedTot( _
            ByVal RowID_ As Long _
        ) As Decimal

        Dim Rtn As Decimal = 0
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand

        Try
            Dim SqlStr As String = ""
            SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            SqlStr &= "SELECT A.BannedTot " & vbCrLf
            SqlStr &= "FROM BN_Account A" & vbCrLf
            SqlStr &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SqlStr &= vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Dim Result As Object = Cmd.ExecuteScalar
            ' GetNumericValue's result is converted implicitly to Decimal here, without the CType
            ' that the Long and Integer readers use.
            Rtn = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Result, 0)

        Catch ex As SqlClient.SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_BannedTot"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_BannedTot"
            End With

        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        Return Rtn

    End Function

    ''' <summary>
    ''' Returns the stored BN_Fix_AccountType1_ID, with -1 as the fallback for a missing row. -1 is
    ''' also returned when the query fails.
    ''' </summary>
    Public Function Get_BN_Fix_AccountType1_ID( _
            ByVal RowID_ As Long _
        ) As Integer

        Dim Rtn As Integer = -1
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand

        Try
            Dim SqlStr As String = ""
            SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            SqlStr &= "SELECT A.BN_Fix_AccountType1_ID " & vbCrLf
            SqlStr &= "FROM BN_Account A" & vbCrLf
            SqlStr &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SqlStr &= vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Dim Result As Object = Cmd.ExecuteScalar
            Rtn = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Result, -1), Integer)

        Catch ex As SqlClient.SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_BN_Fix_AccountType1_ID"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_BN_Fix_AccountType1_ID"
            End With

        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        Return Rtn

    End Function

    ''' <summary>
    ''' Returns the opening date as the stored string, without parsing it, with "" as the fallback.
    ''' </summary>
    Public Function Get_FDateOpen( _
            ByVal RowID_ As Long _
        ) As String

        Dim Rtn As String = ""
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand

        Try
            Dim SqlStr As String = ""
            SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            SqlStr &= "SELECT A.FDateOpen " & vbCrLf
            SqlStr &= "FROM BN_Account A" & vbCrLf
            SqlStr &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SqlStr &= vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Dim Result As Object = Cmd.ExecuteScalar
            Rtn = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Result, "")

        Catch ex As SqlClient.SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_FDateOpen"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_FDateOpen"
            End With

        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        Return Rtn

    End Function

    ''' <summary>
    ''' Returns the AccountNo text for RowID_, the reverse of Get_RowID_By_AccountNo, with "" as the
    ''' fallback. Unlike that method, it does not filter by company.
    ''' </summary>
    Public Function Get_AccountNo( _
            ByVal RowID_ As Long _
        ) As String

        Dim Rtn As String = ""
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand

        Try
            Dim SqlStr As String = ""
            SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            SqlStr &= "SELECT A.AccountNo " & vbCrLf
            SqlStr &= "FROM BN_Account A" & vbCrLf
            SqlStr &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SqlStr &= vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Dim Result As Object = Cmd.ExecuteScalar
            Rtn = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Result, "")

        Catch ex As SqlClient.SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_AccountNo"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_AccountNo"
            End With

        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        Return Rtn

    End Function

    ''' <summary>
    ''' Builds one report row per account that has owners in BN_AccountOwner. Each row holds the
    ''' account number, open date, type captions, legal caption, one owner's person code and name,
    ''' and the date and RemainedPrice of the account's latest transaction. IsActive_ and Where_
    ''' work as in Select_All, here on the BA alias.
    ''' </summary>
    Public Function AccountReport_1( _
            ByVal IsActive_ As ERP_Common.Enums.IsActive, _
            ByVal Where_ As String _
        ) As DataTable
        Dim Ds As New DataSet
        Dim Da As New SqlClient.SqlDataAdapter
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand

        Try
            Dim WhereActive As String = ""
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    WhereActive = ""
                Case ERP_Common.Enums.IsActive.IsActive
                    WhereActive = "and (BA." & BN_Account.IsActive & "=1)"
                Case ERP_Common.Enums.IsActive.IsNotActive
                    WhereActive = "and (BA." & BN_Account.IsActive & "=0)"
            End Select

            Dim SqlSelect As String = ""
            ' V.BN_Account_ID is exposed as RowID, so report rows use the same key column name as
            ' Select_All results.
            SqlSelect &= "SELECT V.BN_Account_ID AS RowID" & vbCrLf
            SqlSelect &= ",V.BN_Customer_ID" & vbCrLf
            SqlSelect &= ",BA.AccountNo" & vbCrLf
            SqlSelect &= ",BA.FDateOpen" & vbCrLf
            SqlSelect &= ",FAT1.Caption AS BN_Fix_AccountType1_ID_N" & vbCrLf
            SqlSelect &= ",FAT2.Caption AS BN_Fix_AccountType2_ID_N" & vbCrLf
            SqlSelect &= ",BA.LegalAccCaption" & vbCrLf
            SqlSelect &= ",P.RowCode AS GN_Person_ID_C" & vbCrLf
            SqlSelect &= ",P.RowName AS GN_Person_ID_N" & vbCrLf
            SqlSelect &= ",AT.FDate AS BN_AccountTransaction_FDate" & vbCrLf
            SqlSelect &= ",AT.RemainedPrice " & vbCrLf
            SqlSelect &= "FROM" & vbCrLf
            SqlSelect &= "(" & vbCrLf
            ' Derived table V collapses the owner rows to one per account and keeps the highest
            ' BN_Customer_ID. For example, an account owned by customers 8 and 15 is reported with
            ' customer 15 only. Accounts with no owner rows never appear in the report.
            SqlSelect &= "SELECT A.BN_Account_ID" & vbCrLf
            SqlSelect &= ",MAX(A.BN_Customer_ID) AS BN_Customer_ID" & vbCrLf
            SqlSelect &= "FROM BN_AccountOwner A" & vbCrLf
            SqlSelect &= "LEFT JOIN BN_Customer C ON A.BN_Customer_ID = C.RowID" & vbCrLf
            SqlSelect &= "GROUP BY A.BN_Account_ID " & vbCrLf
            SqlSelect &= ")V" & vbCrLf
            ' These LEFT JOINs keep report rows even when a lookup, customer, person or
            ' transaction is missing, leaving those columns NULL. The later WHERE on
            ' BA.GN_Company_ID then removes owner groups whose account row is absent or belongs to
            ' another company.
            SqlSelect &= "LEFT JOIN BN_Account BA ON BA.RowID = V.BN_Account_ID" & vbCrLf
            SqlSelect &= "LEFT JOIN BN_Customer C ON C.RowID = V.BN_Customer_ID" & vbCrLf

            SqlSelect &= "LEFT JOIN BN_Fix_AccountType1 FAT1 ON BA.BN_Fix_AccountType1_ID = FAT1.RowID" & vbCrLf
            SqlSelect &= "LEFT JOIN BN_Fix_AccountType2 FAT2 ON BA.BN_Fix_AccountType2_ID = FAT2.RowID" & vbCrLf
            SqlSelect &= "LEFT JOIN GN_Person P ON C.GN_Person_ID = P.RowID" & vbCrLf
            ' The latest transaction is reached through the stored pointer, so the date and
            ' RemainedPrice columns are NULL when the pointer is NULL or names no row.
            SqlSelect &= "LEFT JOIN BN_AccountTransaction AT ON BA.BN_AccountTransaction_ID_Last = AT.RowID" & vbCrLf

            SqlSelect &= "WHERE (BA.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SqlSelect = SqlSelect & WhereActive & vbCrLf

            Dim SqlStr As String = ""
            SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            SqlStr &= "SELECT * FROM " & vbCrLf
            ' As in Select_All, the outer SELECT over Q lets Where_ filter on report aliases such
            ' as GN_Person_ID_N. Where_ must be empty or begin with AND.
            SqlStr &= "(" & SqlSelect & ")Q" & vbCrLf
            SqlStr &= "WHERE (1=1) " & vbCrLf & Where_ & vbCrLf

            SqlStr &= vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
            End With

            Da.SelectCommand = Cmd
            Da.Fill(Ds)

        Catch ex As SqlClient.SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "AccountReport_1"
            End With

        Catch ex As Exception

            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "AccountReport_1"
            End With

        Finally
            Cmd.Dispose()
            Da.Dispose()
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        ' Returns an empty table when Fill produced none, as the other DataTable readers do.
        If Ds.Tables.Count = 0 Then Return New DataTable
        Return Ds.Tables(0)
    End Function

End Class
End Namespace
