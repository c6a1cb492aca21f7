' Reads and writes rows of BN_AccountOwner, the table that links a bank account to the customers
' who own it, for the current company. Insert, update and delete commands run on the caller's
' Connection and Transaction properties, so several of them can be committed or rolled back
' together. Every select and lookup opens and closes its own connection from CnString instead.
' Errors raised inside each method's Try are caught and recorded as description, number and
' routine name in the shared Err_ object; the method then returns False, an empty table, -1 or its
' starting flag value. Update_IsDefaultOwner can be run after owners change, to move the default
' flag to the earliest owner row of an account.
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports ERP_Common.Temps

Imports WelmeviaLibrary.FarsiDate
Imports WelmeviaLibrary.Common.Common
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaSQL.SQL_Builder

Namespace Banking
''' <summary>
''' Holds no data of its own beyond the connection and transaction; each call builds one SqlCommand,
''' runs it, and disposes or drops it before returning.
''' </summary>
Public Class BN_AccountOwner
#Region "Fields"
    ''' <summary>
    ''' Prefix joined to the method name in Err_.ErrRutine, so a logged error names this class and
    ''' the routine where it was caught.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Banking.BN_AccountOwner."

    ''' <summary>
    ''' Table targeted by the builder-based commands; Update_IsDefaultOwner and the select queries
    ''' spell the name out in their own SQL text instead of using this constant.
    ''' </summary>
    Public Const TableName_ As String = "BN_AccountOwner"

    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const BN_Account_ID As String = "BN_Account_ID"
    Public Const BN_Customer_ID As String = "BN_Customer_ID"
    Public Const LegalPost As String = "LegalPost"
    Public Const IsDefaultOwner As String = "IsDefaultOwner"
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
#End Region

#Region "Properties"
    ''' <summary>
    ''' Transaction the write commands join; it must belong to Connection_, because ADO.NET rejects
    ''' a command whose transaction does not match its connection, and it must be set whenever that
    ''' connection has an open transaction.
    ''' </summary>
    Private Transaction_ As SqlTransaction
    Public Property Transaction() As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlTransaction)
            Transaction_ = value
        End Set
    End Property


    ''' <summary>
    ''' Connection used only by Insert_, Update_, Update_IsDefaultOwner and the two deletes; it must
    ''' already be open when they run, since none of them opens it.
    ''' </summary>
    Private Connection_ As SqlConnection
    Public Property Connection() As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlConnection)
            Connection_ = value
        End Set
    End Property
#End Region

#Region "SUB NEW"
    ''' <summary>
    ''' Supplies the connection and transaction for the write methods in one step. The parameterless
    ''' overload leaves both Nothing, so writes fail and return False until the properties are set,
    ''' while reads still work because they open their own connection.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    Public Sub New()

    End Sub
#End Region

#Region "Insert"
    Public Function Insert_(ByVal BN_Account_ID_ As Long, ByVal BN_Customer_ID_ As Long, ByVal LegalPost_ As String, ByVal RowDesc_ As String, _
                            ByVal UniqueIdentifierValue_ As String) As Boolean
        Dim Inserted As Boolean = False
        Dim SqlCmd As New SqlCommand
        Try
            ' Company and user come from the globally held current session info, not from
            ' parameters, so the row is stamped for whoever is logged in when the call runs.
            Dim CompanyId As Integer = CurrentCompanyInfo_.RowID
            Dim CurrentUserID As Integer = CurrentUserInfo_.RowID

            ' Insert date and time are client-side strings from the Farsi date helper and
            ' MyFormatTime. IsActive, IsDefaultOwner, InsertServerDateTime and RowUpdateVersion
            ' are not in the field list, so their values come from whatever the table supplies.
            Dim FarsiDateNow_ As String = strFarsiDate
            Dim TimeNow_ As String = MyFormatTime()

            ' FieldNames and FieldValues are matched by position, so an entry added to one array
            ' must go at the same index in the other; here LegalPost_ pairs with LegalPost at
            ' index 3.
            Dim FieldNames() As Object = {GN_Company_ID, BN_Account_ID, BN_Customer_ID, LegalPost, RowDesc, InsertedBy, _
                                          FDateInsert, FTimeInsert, UniqueIdentifierValue}
            Dim FieldValues() As Object = {CompanyId, BN_Account_ID_, BN_Customer_ID_, LegalPost_, RowDesc_, CurrentUserID, _
                                          FarsiDateNow_, TimeNow_, UniqueIdentifierValue_}
            SqlCmd = Build_Insert_Command(TableName_, FieldNames, FieldValues)

            With SqlCmd
                .Connection = Connection_
                .Transaction = Transaction_
                ' Timeout is 300 seconds, longer than the 30-second SqlCommand default.
                .CommandTimeout = 300
            End With


            ' Success means only that ExecuteNonQuery did not throw; the affected row count is not
            ' checked.
            SqlCmd.ExecuteNonQuery()
            Inserted = True
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Finally
            ' Runs on success and on failure alike, so the command is disposed even when it threw;
            ' the connection stays open because it belongs to the caller.
            SqlCmd.Dispose()
        End Try
        Return Inserted
    End Function
#End Region

#Region "Update"
    ''' <summary>
    ''' Overwrites account, customer, legal post and description of the row whose RowID matches,
    ''' plus the update stamps; GN_Company_ID and the insert columns keep their inserted values. A
    ''' RowID that matches nothing still returns True, since the row count is not checked.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long, ByVal BN_Account_ID_ As Long, ByVal BN_Customer_ID_ As Long, ByVal LegalPost_ As String, ByVal RowDesc_ As String) As Boolean
        Dim Updated As Boolean = False
        Dim SqlCmd As New SqlCommand
        Try
            Dim CurrentUserID As Integer = CurrentUserInfo_.RowID

            Dim FarsiDateNow_ As String = strFarsiDate
            Dim TimeNow_ As String = MyFormatTime()

            ' Unlike the other values, these two strings carry a marker prefix followed by an SQL
            ' expression, GETDATE() and (RowUpdateVersion + 1). They sit in the same array as the
            ' plain values, distinguished only by that marker text. For a row at version 4, the
            ' expression evaluates to 5.
            Dim ServerDateTime As String = "<<Sql_Keyword>> GETDATE() " '--Server Date Time
            Dim RowVersion As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) " 'این یک سطر اضافه شده برای آپدیت نسخه رکورد می باشد

            Dim FieldNames() As Object = {BN_Account_ID, BN_Customer_ID, LegalPost, RowDesc, UpdatedBy, _
                                          FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
            Dim FieldValues() As Object = {BN_Account_ID_, BN_Customer_ID_, LegalPost_, RowDesc_, CurrentUserID, _
                                          FarsiDateNow_, TimeNow_, ServerDateTime, RowVersion}

            ' The WHERE clause is passed as text, (RowID = @RowID), and its parameter is added
            ' after the builder returns, so the name in the clause and the parameter name must
            ' stay identical.
            SqlCmd = Build_Update_Command(TableName_, FieldNames, FieldValues, "(" & RowID & " = @" & RowID & ")")
            ' No CommandTimeout is set here, so the 30-second default applies, unlike the 300
            ' seconds used by Insert_ and the deletes.
            With SqlCmd
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With

            SqlCmd.ExecuteNonQuery()
            Updated = True
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_"
        Finally
            SqlCmd.Dispose()
        End Try
        Return Updated
    End Function
#End Region

    ''' <summary>
    ''' Moves the default-owner flag of one account to its owner row with the smallest RowID. Both
    ''' UPDATE statements run as one batch in one command. With owner rows 12, 15 and 20 on account
    ''' 7, all three become 'False' and then row 12 becomes 'True'. An account with no owners
    ''' updates nothing and still returns True.
    ''' </summary>
    Public Function Update_IsDefaultOwner(ByVal BN_Account_ID_ As Long) As Boolean
        Dim Updated As Boolean = False
        Dim SqlCmd As New SqlCommand
        Try
            Dim T_SQL As String = ""

            ' Order matters: clearing first and setting second leaves exactly one flagged row;
            ' reversing the statements would leave none.
            T_SQL &= "UPDATE BN_AccountOwner" & vbCrLf
            T_SQL &= "SET IsDefaultOwner = 'False' " & vbCrLf
            ' Neither statement filters by GN_Company_ID, so the account ID alone decides which
            ' rows change.
            T_SQL &= "WHERE (BN_Account_ID = @BN_Account_ID)" & vbCrLf
            T_SQL &= "" & vbCrLf
            T_SQL &= "UPDATE BN_AccountOwner" & vbCrLf
            T_SQL &= "SET IsDefaultOwner = 'True' " & vbCrLf
            T_SQL &= "WHERE (BN_Account_ID = @BN_Account_ID)" & vbCrLf
            ' The subquery is restricted to the same account through its own alias, so the minimum
            ' RowID is taken among that account's owners only, not across the whole table.
            T_SQL &= "AND (RowID = (SELECT MIN(BAOW.RowID) FROM BN_AccountOwner BAOW WHERE (BAOW.BN_Account_ID = @BN_Account_ID) ))" & vbCrLf
            T_SQL &= "" & vbCrLf

            With SqlCmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandType = CommandType.Text
                .CommandText = T_SQL
                ' One parameter serves all three occurrences of @BN_Account_ID in the batch.
                .Parameters.AddWithValue("@BN_Account_ID", BN_Account_ID_)
            End With

            SqlCmd.ExecuteNonQuery()
            Updated = True
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_IsDefaultOwner"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_IsDefaultOwner"
        Finally
            SqlCmd.Dispose()
        End Try
        Return Updated
    End Function

#Region "Delete"
    ''' <summary>
    ''' Targets the single row with RowID_, passing RowID as the only filter field to
    ''' Build_Delete_Command. Like the other writes, it runs on Connection_ inside Transaction_ and
    ''' returns True even if no row matched.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Dim Deleted As Boolean = False
        Dim SqlCmd As New SqlCommand
        Try
            Dim FieldNames() As Object = {RowID}
            Dim FieldValues() As Object = {RowID_}

            SqlCmd = Build_Delete_Command(TableName_, FieldNames, FieldValues)

            With SqlCmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With


            SqlCmd.ExecuteNonQuery()
            Deleted = True
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_"
        Finally
            SqlCmd.Dispose()
        End Try
        Return Deleted
    End Function

    ''' <summary>
    ''' Same as Delete_, but BN_Account_ID is the only filter field, so one command targets the
    ''' owner rows of that account; no company filter is added.
    ''' </summary>
    Public Function Delete_By_BN_Account_ID(ByVal BN_Account_ID_ As Long) As Boolean
        Dim Deleted As Boolean = False
        Dim SqlCmd As New SqlCommand
        Try
            Dim FieldNames() As Object = {BN_Account_ID}
            Dim FieldValues() As Object = {BN_Account_ID_}

            SqlCmd = Build_Delete_Command(TableName_, FieldNames, FieldValues)

            With SqlCmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With


            SqlCmd.ExecuteNonQuery()
            Deleted = True
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_By_BN_Account_ID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_By_BN_Account_ID"
        Finally
            SqlCmd.Dispose()
        End Try
        Return Deleted
    End Function
#End Region

#Region "Select"

    ''' <summary>
    ''' Reads the row with RowID_ on a fresh connection from CnString rather than Connection_, so it
    ''' does not join the caller's transaction; no company filter is applied.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim dsBasicInf As New DataSet
        Dim da As New SqlDataAdapter
        Dim cn As New SqlConnection(CnString)
        Dim SqlCmd As New SqlCommand
        Try
            cn.Open()
            ' The filter text uses the literal @RowID name, which must match the parameter added
            ' below.
            SqlCmd = Build_SelectAll_Command(TableName_, " RowID = @RowID")

            With SqlCmd
                .Connection = cn
                ' The 2000-second timeout is far above the default, so a slow read waits rather
                ' than failing early.
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With


            da.SelectCommand = SqlCmd
            da.Fill(dsBasicInf)
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
        Finally
            SqlCmd.Dispose()
            da.Dispose()
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
        ' When Fill never ran or failed, the DataSet has no tables and an empty, column-less
        ' DataTable is returned. A query that matches nothing still yields a table with columns
        ' and zero rows, so callers can tell the two cases apart only through Err_.
        If dsBasicInf.Tables.Count = 0 Then Return New DataTable
        Return dsBasicInf.Tables(0)
    End Function

    ''' <summary>
    ''' Returns the owners of one account in the current company. Each row is joined to the
    ''' customer's person details, the account's type captions and the names of the inserting and
    ''' updating users. LEFT JOINs keep an owner row even when a lookup is missing, with NULL in
    ''' those columns. Where_ is appended as raw SQL after WHERE (1=1) on the outer query. It must
    ''' therefore start with AND and may name only columns of the derived table Q, such as AccountNo
    ''' or GN_Person_ID_N, not the inner aliases A or BA.
    ''' </summary>
    Public Function Select_All(ByVal IsActive_ As Enums.IsActive, ByVal BN_Account_ID_ As Long, ByVal Where_ As String) As DataTable
        Dim dsBasicInf As New DataSet
        Dim da As New SqlDataAdapter
        Dim cn As New SqlConnection(CnString)
        Dim SqlCmd As New SqlCommand
        Try
            Dim Active_B_Str As String = ""
            ' Maps the active filter to an extra AND clause on A.IsActive; All, or any value
            ' outside the three cases, leaves the string empty and no filter applies.
            Select Case IsActive_
                Case Enums.IsActive.All : Active_B_Str = ""
                Case Enums.IsActive.Yes : Active_B_Str = "and (A.IsActive=1)"
                Case Enums.IsActive.No : Active_B_Str = "and (A.IsActive=0)"
            End Select


            Dim T_SQL As String = ""

            T_SQL &= "SELECT A.*" & vbCrLf
            T_SQL &= ",BA.AccountNo" & vbCrLf
            T_SQL &= ",BA.FDateOpen" & vbCrLf
            T_SQL &= ",BA.RowDesc AS BA_RowDesc" & vbCrLf
            ' Aliases give joined columns unique names, because the outer SELECT * over the
            ' derived table Q needs every column name to be distinct; BA.RowDesc would otherwise
            ' clash with A.RowDesc from A.*.
            T_SQL &= ",P.RowCode AS GN_Person_ID_C" & vbCrLf
            T_SQL &= ",P.RowName AS GN_Person_ID_N" & vbCrLf
            T_SQL &= ",P.FatherName" & vbCrLf
            T_SQL &= ",P.NationalNumber" & vbCrLf
            T_SQL &= ",P.IdNumber" & vbCrLf
            T_SQL &= ",P.DateOfBirth" & vbCrLf
            T_SQL &= ",FAT1.Caption AS BN_Fix_AccountType1_ID_N" & vbCrLf
            T_SQL &= ",FAT2.Caption AS BN_Fix_AccountType2_ID_N" & vbCrLf
            T_SQL &= ",FAPT.Caption AS BN_Fix_AccountPaymentType_ID_N" & vbCrLf
            T_SQL &= ",FLAT.Caption AS BN_Fix_LegalAccountType_ID_N" & vbCrLf
            T_SQL &= ",LAT.RowName AS BN_LegalAccountType_ID_N" & vbCrLf
            T_SQL &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            T_SQL &= ",U2.RowName AS UpdatedBy_N" & vbCrLf

            T_SQL &= "FROM BN_AccountOwner A " & vbCrLf
            T_SQL &= "LEFT JOIN BN_Customer C ON A.BN_Customer_ID = C.RowID" & vbCrLf
            T_SQL &= "LEFT JOIN GN_Person P ON C.GN_Person_ID = P.RowID" & vbCrLf
            T_SQL &= "LEFT JOIN BN_Account BA ON A.BN_Account_ID = BA.RowID" & vbCrLf
            T_SQL &= "LEFT JOIN BN_Fix_AccountType1 FAT1 ON BA.BN_Fix_AccountType1_ID = FAT1.RowID" & vbCrLf
            T_SQL &= "LEFT JOIN BN_Fix_AccountType2 FAT2 ON BA.BN_Fix_AccountType2_ID = FAT2.RowID" & vbCrLf
            T_SQL &= "LEFT JOIN BN_Fix_AccountPaymentType FAPT ON BA.BN_Fix_AccountPaymentType_ID = FAPT.RowID" & vbCrLf
            T_SQL &= "LEFT JOIN BN_Fix_LegalAccountType FLAT ON BA.BN_Fix_LegalAccountType_ID = FLAT.RowID" & vbCrLf
            T_SQL &= "LEFT JOIN BN_LegalAccountType LAT ON BA.BN_LegalAccountType_ID = LAT.RowID" & vbCrLf
            T_SQL &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            T_SQL &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            T_SQL &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            T_SQL &= "AND (A.BN_Account_ID = @BN_Account_ID)" & vbCrLf
            T_SQL &= Active_B_Str & vbCrLf

            Dim T_SQL_P1 As String = ""
            ' READ UNCOMMITTED lets this read skip locks held by other transactions, so it can
            ' return rows those transactions have not yet committed, including rows that are later
            ' rolled back.
            T_SQL_P1 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            T_SQL_P1 &= "SELECT * FROM " & vbCrLf
            ' Wrapping the joined query as Q lets Where_ filter on aliased output columns such as
            ' BN_Fix_AccountType1_ID_N.
            T_SQL_P1 &= "(" & T_SQL & ")Q" & vbCrLf
            T_SQL_P1 &= "WHERE (1=1) " & vbCrLf
            T_SQL_P1 &= Where_ & vbCrLf
            T_SQL_P1 &= "" & vbCrLf

            cn.Open()

            ' No CommandTimeout is set here, so this read uses the 30-second default rather than
            ' the 2000 seconds of the lookups.
            With SqlCmd
                .Connection = cn
                .CommandType = CommandType.Text
                .CommandText = T_SQL_P1
                ' Company is taken from the current session rather than from a parameter.
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@BN_Account_ID", BN_Account_ID_)
            End With

            da.SelectCommand = SqlCmd
            da.Fill(dsBasicInf)
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_All"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_All"
        Finally
            SqlCmd.Dispose()
            da.Dispose()
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
        If dsBasicInf.Tables.Count = 0 Then Return New DataTable
        Return dsBasicInf.Tables(0)
    End Function

    ''' <summary>
    ''' Same query as Select_All without the account filter, so it returns the current company's
    ''' owner rows across all accounts. It also selects BA.LegalAccCaption, which the other two list
    ''' queries do not include.
    ''' </summary>
    Public Function Select_All_2(ByVal IsActive_ As Enums.IsActive, ByVal Where_ As String) As DataTable
        Dim dsBasicInf As New DataSet
        Dim da As New SqlDataAdapter
        Dim cn As New SqlConnection(CnString)
        Dim SqlCmd As New SqlCommand
        Try
            Dim Active_B_Str As String = ""
            Select Case IsActive_
                Case Enums.IsActive.All : Active_B_Str = ""
                Case Enums.IsActive.Yes : Active_B_Str = "and (A.IsActive=1)"
                Case Enums.IsActive.No : Active_B_Str = "and (A.IsActive=0)"
            End Select


            Dim T_SQL As String = ""

            T_SQL &= "SELECT A.*" & vbCrLf
            T_SQL &= ",BA.AccountNo" & vbCrLf
            T_SQL &= ",BA.FDateOpen" & vbCrLf
            T_SQL &= ",BA.LegalAccCaption" & vbCrLf
            T_SQL &= ",BA.RowDesc AS BA_RowDesc" & vbCrLf
            T_SQL &= ",P.RowCode AS GN_Person_ID_C" & vbCrLf
            T_SQL &= ",P.RowName AS GN_Person_ID_N" & vbCrLf
            T_SQL &= ",P.FatherName" & vbCrLf
            T_SQL &= ",P.NationalNumber" & vbCrLf
            T_SQL &= ",P.IdNumber" & vbCrLf
            T_SQL &= ",P.DateOfBirth" & vbCrLf
            T_SQL &= ",FAT1.Caption AS BN_Fix_AccountType1_ID_N" & vbCrLf
            T_SQL &= ",FAT2.Caption AS BN_Fix_AccountType2_ID_N" & vbCrLf
            T_SQL &= ",FAPT.Caption AS BN_Fix_AccountPaymentType_ID_N" & vbCrLf
            T_SQL &= ",FLAT.Caption AS BN_Fix_LegalAccountType_ID_N" & vbCrLf
            T_SQL &= ",LAT.RowName AS BN_LegalAccountType_ID_N" & vbCrLf
            T_SQL &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            T_SQL &= ",U2.RowName AS UpdatedBy_N" & vbCrLf

            T_SQL &= "FROM BN_AccountOwner A " & vbCrLf
            T_SQL &= "LEFT JOIN BN_Customer C ON A.BN_Customer_ID = C.RowID" & vbCrLf
            T_SQL &= "LEFT JOIN GN_Person P ON C.GN_Person_ID = P.RowID" & vbCrLf
            T_SQL &= "LEFT JOIN BN_Account BA ON A.BN_Account_ID = BA.RowID" & vbCrLf
            T_SQL &= "LEFT JOIN BN_Fix_AccountType1 FAT1 ON BA.BN_Fix_AccountType1_ID = FAT1.RowID" & vbCrLf
            T_SQL &= "LEFT JOIN BN_Fix_AccountType2 FAT2 ON BA.BN_Fix_AccountType2_ID = FAT2.RowID" & vbCrLf
            T_SQL &= "LEFT JOIN BN_Fix_AccountPaymentType FAPT ON BA.BN_Fix_AccountPaymentType_ID = FAPT.RowID" & vbCrLf
            T_SQL &= "LEFT JOIN BN_Fix_LegalAccountType FLAT ON BA.BN_Fix_LegalAccountType_ID = FLAT.RowID" & vbCrLf
            T_SQL &= "LEFT JOIN BN_LegalAccountType LAT ON BA.BN_LegalAccountType_ID = LAT.RowID" & vbCrLf
            T_SQL &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            T_SQL &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            T_SQL &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            T_SQL &= Active_B_Str & vbCrLf

            Dim T_SQL_P1 As String = ""
            T_SQL_P1 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            T_SQL_P1 &= "SELECT * FROM " & vbCrLf
            T_SQL_P1 &= "(" & T_SQL & ")Q" & vbCrLf
            T_SQL_P1 &= "WHERE (1=1) " & vbCrLf
            T_SQL_P1 &= Where_ & vbCrLf
            T_SQL_P1 &= "" & vbCrLf

            cn.Open()

            With SqlCmd
                .Connection = cn
                .CommandType = CommandType.Text
                .CommandText = T_SQL_P1
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
            End With

            da.SelectCommand = SqlCmd
            da.Fill(dsBasicInf)
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_All_2"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_All_2"
        Finally
            SqlCmd.Dispose()
            da.Dispose()
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
        If dsBasicInf.Tables.Count = 0 Then Return New DataTable
        Return dsBasicInf.Tables(0)
    End Function

    ''' <summary>
    ''' Same query as Select_All, but filtered by customer instead of account, so it lists the
    ''' accounts the customer owns in the current company.
    ''' </summary>
    Public Function Select_All_By_BN_Customer_ID(ByVal IsActive_ As Enums.IsActive, ByVal BN_Customer_ID_ As Long, ByVal Where_ As String) As DataTable
        Dim dsBasicInf As New DataSet
        Dim da As New SqlDataAdapter
        Dim cn As New SqlConnection(CnString)
        Dim SqlCmd As New SqlCommand
        Try
            Dim Active_B_Str As String = ""
            Select Case IsActive_
                Case Enums.IsActive.All : Active_B_Str = ""
                Case Enums.IsActive.Yes : Active_B_Str = "and (A.IsActive=1)"
                Case Enums.IsActive.No : Active_B_Str = "and (A.IsActive=0)"
            End Select


            Dim T_SQL As String = ""

            T_SQL &= "SELECT A.*" & vbCrLf
            T_SQL &= ",BA.AccountNo" & vbCrLf
            T_SQL &= ",BA.FDateOpen" & vbCrLf
            T_SQL &= ",BA.RowDesc AS BA_RowDesc" & vbCrLf
            T_SQL &= ",P.RowCode AS GN_Person_ID_C" & vbCrLf
            T_SQL &= ",P.RowName AS GN_Person_ID_N" & vbCrLf
            T_SQL &= ",P.FatherName" & vbCrLf
            T_SQL &= ",P.NationalNumber" & vbCrLf
            T_SQL &= ",P.IdNumber" & vbCrLf
            T_SQL &= ",P.DateOfBirth" & vbCrLf
            T_SQL &= ",FAT1.Caption AS BN_Fix_AccountType1_ID_N" & vbCrLf
            T_SQL &= ",FAT2.Caption AS BN_Fix_AccountType2_ID_N" & vbCrLf
            T_SQL &= ",FAPT.Caption AS BN_Fix_AccountPaymentType_ID_N" & vbCrLf
            T_SQL &= ",FLAT.Caption AS BN_Fix_LegalAccountType_ID_N" & vbCrLf
            T_SQL &= ",LAT.RowName AS BN_LegalAccountType_ID_N" & vbCrLf
            T_SQL &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            T_SQL &= ",U2.RowName AS UpdatedBy_N" & vbCrLf

            T_SQL &= "FROM BN_AccountOwner A " & vbCrLf
            T_SQL &= "LEFT JOIN BN_Customer C ON A.BN_Customer_ID = C.RowID" & vbCrLf
            T_SQL &= "LEFT JOIN GN_Person P ON C.GN_Person_ID = P.RowID" & vbCrLf
            T_SQL &= "LEFT JOIN BN_Account BA ON A.BN_Account_ID = BA.RowID" & vbCrLf
            T_SQL &= "LEFT JOIN BN_Fix_AccountType1 FAT1 ON BA.BN_Fix_AccountType1_ID = FAT1.RowID" & vbCrLf
            T_SQL &= "LEFT JOIN BN_Fix_AccountType2 FAT2 ON BA.BN_Fix_AccountType2_ID = FAT2.RowID" & vbCrLf
            T_SQL &= "LEFT JOIN BN_Fix_AccountPaymentType FAPT ON BA.BN_Fix_AccountPaymentType_ID = FAPT.RowID" & vbCrLf
            T_SQL &= "LEFT JOIN BN_Fix_LegalAccountType FLAT ON BA.BN_Fix_LegalAccountType_ID = FLAT.RowID" & vbCrLf
            T_SQL &= "LEFT JOIN BN_LegalAccountType LAT ON BA.BN_LegalAccountType_ID = LAT.RowID" & vbCrLf
            T_SQL &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            T_SQL &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            T_SQL &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            T_SQL &= "AND (A.BN_Customer_ID = @BN_Customer_ID)" & vbCrLf
            T_SQL &= Active_B_Str & vbCrLf

            Dim T_SQL_P1 As String = ""
            T_SQL_P1 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            T_SQL_P1 &= "SELECT * FROM " & vbCrLf
            T_SQL_P1 &= "(" & T_SQL & ")Q" & vbCrLf
            T_SQL_P1 &= "WHERE (1=1) " & vbCrLf
            T_SQL_P1 &= Where_ & vbCrLf
            T_SQL_P1 &= "" & vbCrLf

            cn.Open()

            With SqlCmd
                .Connection = cn
                .CommandType = CommandType.Text
                .CommandText = T_SQL_P1
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@BN_Customer_ID", BN_Customer_ID_)
            End With


            da.SelectCommand = SqlCmd
            da.Fill(dsBasicInf)
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_All"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_All"
        Finally
            SqlCmd.Dispose()
            da.Dispose()
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
        If dsBasicInf.Tables.Count = 0 Then Return New DataTable
        Return dsBasicInf.Tables(0)
    End Function

    ''' <summary>
    ''' Returns True when no other row in the current company links the same customer to the same
    ''' account. RowID_ excludes the row being edited. If row 10 links customer 3 to account 5,
    ''' checking customer 3 and account 5 with RowID_ 10 counts 0 and is unique. Passing a RowID
    ''' that matches no row counts 1 and is not unique. Any error leaves the starting False, so a
    ''' failed check reads as a duplicate.
    ''' </summary>
    Public Function IsUnique_BN_Customer_ID(ByVal BN_Customer_ID_ As Long, ByVal BN_Account_ID_ As Long, ByVal RowID_ As Long) As Boolean
        Dim IsUnique As Boolean = False

        Dim cn As New SqlConnection(CnString)
        Dim SqlCmd As New SqlCommand
        Try
            Dim T_SQL As String = ""
            T_SQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            T_SQL &= "SELECT COUNT(*) " & vbCrLf
            T_SQL &= "FROM BN_AccountOwner A" & vbCrLf
            T_SQL &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            T_SQL &= "AND (A.BN_Account_ID = @BN_Account_ID)" & vbCrLf
            T_SQL &= "AND (A.BN_Customer_ID = @BN_Customer_ID)" & vbCrLf
            T_SQL &= "AND (A.RowID <> @RowID)" & vbCrLf
            T_SQL &= "" & vbCrLf

            cn.Open()

            With SqlCmd
                .Connection = cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = T_SQL
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@BN_Customer_ID", BN_Customer_ID_)
                .Parameters.AddWithValue("@BN_Account_ID", BN_Account_ID_)
                .Parameters.AddWithValue("@RowID", RowID_)
            End With


            Dim count As Long = 0
            ' ExecuteScalar returns the single COUNT value; GetNumericValue is given 0 as its
            ' fallback argument before the conversion to Long.
            count = CLng(GetNumericValue(SqlCmd.ExecuteScalar, 0))

            If count = 0 Then
                IsUnique = True
            Else
                IsUnique = False
            End If
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "IsUnique_BN_Customer_ID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "IsUnique_BN_Customer_ID"
        Finally
            ' The command is dropped rather than disposed here; only the connection is closed
            ' explicitly.
            SqlCmd = Nothing
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try

        Return IsUnique
    End Function

    ''' <summary>
    ''' True when the customer owns at least one account in the current company, whichever it is; an
    ''' error also yields False, the same answer as no match.
    ''' </summary>
    Public Function IsExist_BN_Customer_ID(ByVal BN_Customer_ID_ As Long) As Boolean
        Dim IsExist As Boolean = False

        Dim cn As New SqlConnection(CnString)
        Dim SqlCmd As New SqlCommand
        Try
            Dim T_SQL As String = ""
            T_SQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            T_SQL &= "SELECT COUNT(*) " & vbCrLf
            T_SQL &= "FROM BN_AccountOwner A" & vbCrLf
            T_SQL &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            T_SQL &= "AND (A.BN_Customer_ID = @BN_Customer_ID) " & vbCrLf
            T_SQL &= "" & vbCrLf

            cn.Open()

            With SqlCmd
                .Connection = cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = T_SQL
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@BN_Customer_ID", BN_Customer_ID_)
            End With


            Dim count As Long = 0
            count = CLng(GetNumericValue(SqlCmd.ExecuteScalar, 0))

            If count > 0 Then
                IsExist = True
            Else
                IsExist = False
            End If
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "IsExist_BN_Customer_ID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "IsExist_BN_Customer_ID"
        Finally
            SqlCmd = Nothing
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try

        Return IsExist
    End Function

    ''' <summary>
    ''' Returns the customer of the account's owner row with the lowest RowID, the same row
    ''' Update_IsDefaultOwner flags as default on that account; no company filter applies. -1 is
    ''' returned when the query or the conversion fails.
    ''' </summary>
    Public Function Get_BN_Customer_ID(ByVal BN_Account_ID_ As Long) As Long
        Dim BN_Customer_ID As Long = -1

        Dim cn As New SqlConnection(CnString)
        Dim SqlCmd As New SqlCommand
        Try
            Dim T_SQL As String = ""
            T_SQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            T_SQL &= "SELECT TOP 1 A.BN_Customer_ID " & vbCrLf
            T_SQL &= "FROM BN_AccountOwner A" & vbCrLf
            T_SQL &= "WHERE (A.BN_Account_ID = @BN_Account_ID)" & vbCrLf
            T_SQL &= "ORDER BY A.RowID ASC" & vbCrLf
            T_SQL &= "" & vbCrLf

            cn.Open()

            With SqlCmd
                .Connection = cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = T_SQL
                .Parameters.AddWithValue("@BN_Account_ID", BN_Account_ID_)
            End With


            ' The scalar is read through GetStringValue and then converted with CLng, so a value
            ' that cannot become a number, such as an empty string, raises a cast error that the
            ' general handler catches, leaving -1.
            BN_Customer_ID = CLng(GetStringValue(SqlCmd.ExecuteScalar, ""))
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_BN_Customer_ID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_BN_Customer_ID"
        Finally
            SqlCmd = Nothing
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try

        Return BN_Customer_ID
    End Function

    ''' <summary>
    ''' Follows the same earliest owner row as Get_BN_Customer_ID, then reads the person linked to
    ''' that customer. Because the join is LEFT, an owner whose customer row is missing yields NULL
    ''' rather than being dropped, and TOP 1 does not move on to the next owner in that case.
    ''' </summary>
    Public Function Get_GN_Person_ID(ByVal BN_Account_ID_ As Long) As Long
        Dim GN_Person_ID As Long = -1

        Dim cn As New SqlConnection(CnString)
        Dim SqlCmd As New SqlCommand
        Try
            Dim T_SQL As String = ""
            T_SQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            T_SQL &= "SELECT TOP 1 C.GN_Person_ID " & vbCrLf
            T_SQL &= "FROM BN_AccountOwner A" & vbCrLf
            T_SQL &= "LEFT JOIN BN_Customer C ON A.BN_Customer_ID = C.RowID" & vbCrLf
            T_SQL &= "WHERE (A.BN_Account_ID = @BN_Account_ID)" & vbCrLf
            T_SQL &= "ORDER BY A.RowID ASC" & vbCrLf
            T_SQL &= "" & vbCrLf

            cn.Open()

            With SqlCmd
                .Connection = cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = T_SQL
                .Parameters.AddWithValue("@BN_Account_ID", BN_Account_ID_)
            End With


            ' The conversion path matches Get_BN_Customer_ID: a result that cannot be converted
            ' ends in the catch, and the method returns -1.
            GN_Person_ID = CLng(GetStringValue(SqlCmd.ExecuteScalar, ""))
        Catch ex As SqlException
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_GN_Person_ID"
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_GN_Person_ID"
        Finally
            SqlCmd = Nothing
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try

        Return GN_Person_ID
    End Function

#End Region

End Class
End Namespace
