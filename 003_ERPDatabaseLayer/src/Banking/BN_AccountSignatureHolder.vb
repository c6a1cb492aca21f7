' Data-access class for the BN_AccountSignatureHolder table, which records which customer may sign
' for which bank account, with a legal post, a relation to the account owner and an active flag.
' Insert_, Update_ and the two delete methods run on a connection and transaction that the caller
' supplies, while the Select and Is methods each open and close their own connection from
' CnString. Every method takes the company and user from the shared CurrentCompanyInfo_ and
' CurrentUserInfo_ objects. No method rethrows: a failure fills the shared Err_ object and the
' method returns False or an empty table, so callers must check the result and then read Err_.
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.AppLog
Imports WelmeviaLibrary
Imports System.Data.SqlClient
Imports ERP_Common.Enums

Namespace Banking
''' <summary>
''' One instance can serve a whole save operation: give it the caller's open connection and
''' transaction, call the write methods in order, and the caller commits or rolls back all of them
''' together.
''' </summary>
Public Class BN_AccountSignatureHolder
    ''' <summary>
    ''' Prefix for Err_.ErrRutine, so a logged error names the method that failed, for example
    ''' "ERP_DatabaseLayer.Banking.BN_AccountSignatureHolder.Insert_".
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Banking.BN_AccountSignatureHolder."
    ''' <summary>
    ''' Table name passed to the SQL builder; the hand-written queries below spell the same name out
    ''' literally, so renaming the table means changing both.
    ''' </summary>
    Public Const TableName_ As String = "BN_AccountSignatureHolder"
    ''' <summary>
    ''' Each column constant holds the exact column name and is used as an entry in the ParamName
    ''' arrays, so its text must match the database column.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const BN_Account_ID As String = "BN_Account_ID"
    Public Const BN_Customer_ID As String = "BN_Customer_ID"
    Public Const LegalPost As String = "LegalPost"
    Public Const RelationToAccountOwner As String = "RelationToAccountOwner"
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

    '====================================
    Private Transaction_ As SqlClient.SqlTransaction
    ''' <summary>
    ''' These two fields are used only by the write methods; this class never opens, commits or
    ''' closes them, so the caller owns their lifetime and must open the connection before any
    ''' write.
    ''' </summary>
    Private Connection_ As SqlClient.sqlConnection
    '---------------------------
    Public Property Transaction() As SqlClient.SqlTransaction
        Set(ByVal value As SqlClient.SqlTransaction)
            Transaction_ = value
        End Set
        Get
            Return Transaction_
        End Get
    End Property
    '---------------------------
    Public Property Connection() As SqlClient.sqlConnection
        Set(ByVal value As SqlClient.sqlConnection)
            Connection_ = value
        End Set
        Get
            Return Connection_
        End Get
    End Property
    '---------------------------
    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves Connection_ and Transaction_ as Nothing; set the properties before any write,
    ''' otherwise ExecuteNonQuery throws, the Catch fills Err_ and the method returns False.
    ''' </summary>
    Public Sub New()

    End Sub
#Region "Save Methods"
    ''' <summary>
    ''' Adds one signature holder row and returns True once ExecuteNonQuery completes; company,
    ''' inserting user, date and time are filled here, not taken from the caller.
    ''' </summary>
    Public Function Insert_( _
    ByVal BN_Account_ID_ As Long _
    , ByVal BN_Customer_ID_ As Long _
    , ByVal LegalPost_ As String _
    , ByVal RelationToAccountOwner_ As String _
    , ByVal RowDesc_ As String _
    , ByVal UniqueIdentifierValue_ As String _
    ) As Boolean


        Dim Sql As String
        Dim ResultBool As Boolean = False
        Dim Cmd As New sqlClient.SqlCommand


        Try
            ' Read from the shared session objects at call time, so the row belongs to whichever
            ' company and user are current when Insert_ runs.
            Dim CurrentCompanyInfo_RowID As Integer = CurrentCompanyInfo_.RowID
            Dim CurrentUserInfo_RowID As Integer = CurrentUserInfo_.RowID

            ' Date and time are stored as formatted strings in FDateInsert and FTimeInsert, not as
            ' a server date value.
            Dim CurrentDateValue As String = FarsiDate.strFarsiDate
            Dim CurrentTimeValue As String = Common.Common.MyFormatTime

            ' ParamName and ParamVal are matched by position: the Nth name receives the Nth value,
            ' so adding a column means inserting it at the same index in both arrays. IsActive,
            ' RowUpdateVersion and the server date columns are not listed, so they get whatever
            ' the table assigns.
            Dim ParamName() As Object = {GN_Company_ID _
            , BN_Account_ID _
            , BN_Customer_ID _
            , LegalPost _
            , RelationToAccountOwner _
            , RowDesc _
            , InsertedBy _
            , FDateInsert _
            , FTimeInsert _
            , UniqueIdentifierValue _
            }
            Dim ParamVal() As Object = {CurrentCompanyInfo_RowID _
            , BN_Account_ID_ _
            , BN_Customer_ID_ _
            , LegalPost_ _
            , RelationToAccountOwner_ _
            , RowDesc_ _
            , CurrentUserInfo_RowID _
            , CurrentDateValue _
            , CurrentTimeValue _
            , UniqueIdentifierValue_ _
            }

            ' The builder produces the command text and parameters from the two arrays; the
            ' returned command replaces the one created at the top of the method.
            Cmd = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, ParamName, ParamVal)

            ' The command is attached to the caller's connection and transaction after it is
            ' built, so the insert commits or rolls back with the rest of the caller's work.
            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With

            ' The affected-row count is not checked; any run that does not throw counts as
            ' success.
            Cmd.ExecuteNonQuery()
            ResultBool = True
        Catch ex As SqlException
            ' A SqlException records the provider message, and ErrNumber joins the VB error number
            ' with the SQL error code as "number/code"; other exceptions record only the VB Err
            ' values.
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            Cmd.Dispose()
        End Try

        ' Still False if an exception was caught, because ResultBool is set to True only after
        ' ExecuteNonQuery.
        Insert_ = ResultBool
    End Function
    '------------------------------------
    Public Function Update_( _
    ByVal RowID_ As Long _
    , ByVal BN_Account_ID_ As Long _
    , ByVal BN_Customer_ID_ As Long _
    , ByVal LegalPost_ As String _
    , ByVal RelationToAccountOwner_ As String _
    , ByVal RowDesc_ As String _
    ) As Boolean

        ' Rewrites the editable columns of the row whose RowID is given, stamps the updating user,
        ' date and time, and bumps the version counter; IsActive and the insert columns are left
        ' unchanged.
        Dim sql As String
        Dim ResultBool As Boolean = False
        Dim Cmd As New sqlClient.SqlCommand


        Try
            Dim CurrentUserInfo_RowID As Integer = CurrentUserInfo_.RowID

            Dim CurrentDateValue As String = FarsiDate.strFarsiDate
            Dim CurrentTimeValue As String = Common.Common.MyFormatTime

            ' These two values start with the <<Sql_Keyword>> marker and hold SQL expression text,
            ' GETDATE() and RowUpdateVersion + 1, where the other entries hold plain data; how the
            ' marker is applied is decided inside Build_Update_Command.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            ' Positional pairing again: UpdateServerDateTime gets the GETDATE() entry and
            ' RowUpdateVersion gets the increment entry, so a row at version 3 is left at version
            ' 4 after one update.
            Dim ParamName() As Object = {BN_Account_ID _
            , BN_Customer_ID _
            , LegalPost _
            , RelationToAccountOwner _
            , RowDesc _
            , UpdatedBy _
            , FDateUpdate _
            , FTimeUpdate _
            , UpdateServerDateTime _
            , RowUpdateVersion _
            }
            Dim ParamVal() As Object = {BN_Account_ID_ _
            , BN_Customer_ID_ _
            , LegalPost_ _
            , RelationToAccountOwner_ _
            , RowDesc_ _
            , CurrentUserInfo_RowID _
            , CurrentDateValue _
            , CurrentTimeValue _
            , UpdateServerDateTime_ _
            , RowUpdateVersion_ _
            }

            ' The condition names @RowID, but the builder is not given its value; that parameter
            ' is added to the command after it is built.
            Dim Where As String = "(RowID = @RowID)"
            Cmd = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, ParamName, ParamVal, Where)

            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                ' Added after the builder's own parameters so that the WHERE placeholder has a
                ' value. Without it, the statement would fail on an undeclared @RowID.
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            ' Returns True even when no row has this RowID, because the count of affected rows is
            ' ignored.
            Cmd.ExecuteNonQuery()
            ResultBool = True

        Catch ex As sqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            Cmd.Dispose()
        End Try
        Update_ = ResultBool
    End Function
    '------------------------------------
    Public Function Delete_(ByVal RowID_ As Long) As Boolean

        ' Removes the single row with this RowID inside the caller's transaction; a RowID that
        ' matches nothing still returns True.
        Dim ResultBool As Boolean = False
        Dim Cmd As New sqlClient.SqlCommand
        Try
            Dim ParamName() As Object = {RowID}
            Dim ParamVal() As Object = {RowID_}

            ' The delete condition is built from the name/value pair RowID = RowID_; no company
            ' filter is added here.
            Cmd = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, ParamName, ParamVal)

            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With
            ' Runs on Connection_ and Transaction_, so the caller must have set them as for
            ' Insert_.
            Cmd.ExecuteNonQuery()
            ResultBool = True
        Catch ex As SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            Cmd.Dispose()
        End Try
        Delete_ = ResultBool
    End Function
    '------------------------------------
    Public Function Delete_By_BN_Account_ID(ByVal BN_Account_ID_ As Long) As Boolean

        ' Removes every signature holder of one account in one statement, for example before the
        ' account itself is deleted or its holder list is saved again.
        Dim ResultBool As Boolean = False
        Dim Cmd As New sqlClient.SqlCommand
        Try
            ' Only BN_Account_ID goes into the condition arrays, so all rows of that account go,
            ' whatever their company or IsActive value.
            Dim ParamName() As Object = {BN_Account_ID}
            Dim ParamVal() As Object = {BN_Account_ID_}

            Cmd = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, ParamName, ParamVal)

            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With
            Cmd.ExecuteNonQuery()
            ResultBool = True
        Catch ex As SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_By_BN_Account_ID"
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_By_BN_Account_ID"
            End With
        Finally
            Cmd.Dispose()
        End Try
        Delete_By_BN_Account_ID = ResultBool
    End Function
#End Region
#Region "Search Methods"
    ''' <summary>
    ''' Returns the raw table row for one RowID, with no joins and no company filter; it uses its
    ''' own connection, so it does not see rows written in an open Connection_/Transaction_ pair
    ''' that is not yet committed.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As System.Data.DataTable
        Dim Ds As New DataSet
        Dim Da As New SqlDataAdapter
        ' A fresh connection per call, closed in Finally only if Open succeeded.
        Dim Cn As New sqlConnection(CnString)
        Dim Cmd As New SqlClient.SqlCommand

        Try
            Cn.Open()
            ' The builder is given the literal condition "RowID = @RowID", and the value is bound
            ' as a parameter just below.
            Cmd = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")

            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Da.SelectCommand = Cmd
            Da.Fill(Ds)
        Catch ex As sqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Finally
            Cmd.Dispose()
            Da.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        ' If the query failed before Fill created a table, an empty table with no columns is
        ' added, so callers always receive a DataTable and never Nothing.
        If Ds.Tables.Count = 0 Then Ds.Tables.Add()
        Select_By_RowID = Ds.Tables(0)
    End Function
    '------------------------------------
    Public Function Select_All(ByVal IsActive_ As ERP_Common.Enums.IsActive _
        , ByVal BN_Account_ID_ As Long _
        , ByVal Where_ As String _
        ) As DataTable
        ' Lists the holders of one account in the current company, joined with the customer's
        ' person details, the account's type captions and the inserting and updating user names.
        Dim Ds As New DataSet
        Dim Da As New SqlDataAdapter
        Dim Cn As New sqlConnection(CnString)
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim IsActive_Str As String = ""
            ' Turns the IsActive option into an extra AND clause: All adds nothing, Yes keeps
            ' IsActive=1 and No_ keeps IsActive=0; any other value also adds nothing.
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    IsActive_Str = ""
                Case ERP_Common.Enums.IsActive.Yes
                    IsActive_Str = "and (A.IsActive=1)"
                Case ERP_Common.Enums.IsActive.No_
                    IsActive_Str = "and (A.IsActive=0)"
            End Select

            ' The inner query does the joins and the fixed filters; it is wrapped in a derived
            ' table Q below so that Where_ can filter on the aliased output columns.
            Dim sql_qu1 As String = ""
            sql_qu1 += "SELECT A.*" & vbNewLine
            sql_qu1 += ",BA.AccountNo" & vbNewLine
            sql_qu1 += ",BA.FDateOpen" & vbNewLine
            sql_qu1 += ",BA.RowDesc AS BA_RowDesc" & vbNewLine

            sql_qu1 += ",P.RowCode AS GN_Person_ID_C" & vbNewLine
            sql_qu1 += ",P.RowName AS GN_Person_ID_N" & vbNewLine
            sql_qu1 += ",P.FatherName" & vbNewLine
            sql_qu1 += ",P.NationalNumber" & vbNewLine
            sql_qu1 += ",P.IdNumber" & vbNewLine
            sql_qu1 += ",P.DateOfBirth" & vbNewLine

            sql_qu1 += ",FAT1.Caption AS BN_Fix_AccountType1_ID_N" & vbNewLine
            sql_qu1 += ",FAT2.Caption AS BN_Fix_AccountType2_ID_N" & vbNewLine
            sql_qu1 += ",FAPT.Caption AS BN_Fix_AccountPaymentType_ID_N" & vbNewLine
            sql_qu1 += ",FLAT.Caption AS BN_Fix_LegalAccountType_ID_N" & vbNewLine
            sql_qu1 += ",LAT.RowName AS BN_LegalAccountType_ID_N" & vbNewLine

            sql_qu1 += ",U1.RowName AS InsertedBy_N" & vbNewLine
            sql_qu1 += ",U2.RowName AS UpdatedBy_N" & vbNewLine
            ' Every join is a LEFT JOIN, so a holder row is still returned when its customer,
            ' person, account or lookup row is missing; those columns come back as DBNull.
            sql_qu1 += "FROM BN_AccountSignatureHolder A " & vbNewLine
            sql_qu1 += "LEFT JOIN BN_Customer C ON A.BN_Customer_ID = C.RowID" & vbNewLine
            sql_qu1 += "LEFT JOIN GN_Person P ON C.GN_Person_ID = P.RowID" & vbNewLine
            sql_qu1 += "LEFT JOIN BN_Account BA ON A.BN_Account_ID = BA.RowID" & vbNewLine
            sql_qu1 += "LEFT JOIN BN_Fix_AccountType1 FAT1 ON BA.BN_Fix_AccountType1_ID = FAT1.RowID" & vbNewLine
            sql_qu1 += "LEFT JOIN BN_Fix_AccountType2 FAT2 ON BA.BN_Fix_AccountType2_ID = FAT2.RowID" & vbNewLine
            sql_qu1 += "LEFT JOIN BN_Fix_AccountPaymentType FAPT ON BA.BN_Fix_AccountPaymentType_ID = FAPT.RowID" & vbNewLine
            sql_qu1 += "LEFT JOIN BN_Fix_LegalAccountType FLAT ON BA.BN_Fix_LegalAccountType_ID = FLAT.RowID" & vbNewLine
            sql_qu1 += "LEFT JOIN BN_LegalAccountType LAT ON BA.BN_LegalAccountType_ID = LAT.RowID" & vbNewLine

            sql_qu1 += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbNewLine
            sql_qu1 += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbNewLine
            ' Company and account are always bound as parameters, so results never cross companies
            ' or accounts, whatever Where_ holds.
            sql_qu1 += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            sql_qu1 += "AND (A.BN_Account_ID = @BN_Account_ID)" & vbNewLine
            sql_qu1 += IsActive_Str & vbNewLine

            Dim sql As String
            sql = ""
            ' Reads with READ UNCOMMITTED, so rows from other transactions that are not yet
            ' committed can appear in the result.
            sql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            sql += "SELECT * FROM " & vbNewLine
            ' The alias Q is required by SQL Server for a derived table; Where_ then sees Q's
            ' columns, such as AccountNo or GN_Person_ID_N, not the A, P or BA aliases.
            sql += "(" & sql_qu1 & ")Q" & vbNewLine
            sql += "WHERE (1=1) " & vbNewLine
            ' Where_ is appended after "WHERE (1=1)", so it must be empty or start with AND, for
            ' example "AND (IsActive = 1)", or the SQL becomes invalid.
            sql += Where_ & vbNewLine
            sql += "" & vbNewLine

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = System.Data.CommandType.Text
                .CommandText = sql
                ' The company comes from the shared session at call time, not from a parameter of
                ' this method.
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@BN_Account_ID", BN_Account_ID_)
            End With
            Da.SelectCommand = Cmd
            Da.Fill(Ds)

        Catch ex As SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Finally
            Cmd.Dispose()
            Da.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        ' On error, the caller gets an empty table with no columns, so code that reads named
        ' columns must check for that.
        If Ds.Tables.Count = 0 Then Ds.Tables.Add()
        Select_All = Ds.Tables(0)
    End Function
    '------------------------------------
    Public Function Select_All_By_BN_Customer_ID(ByVal IsActive_ As ERP_Common.Enums.IsActive _
        , ByVal BN_Customer_ID_ As Long _
        , ByVal Where_ As String _
        ) As DataTable
        ' Same joined query as Select_All, filtered by customer instead of account, so it lists
        ' every account in the current company that one customer can sign for.
        Dim Ds As New DataSet
        Dim Da As New SqlDataAdapter
        Dim Cn As New sqlConnection(CnString)
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim IsActive_Str As String = ""
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    IsActive_Str = ""
                Case ERP_Common.Enums.IsActive.Yes
                    IsActive_Str = "and (A.IsActive=1)"
                Case ERP_Common.Enums.IsActive.No_
                    IsActive_Str = "and (A.IsActive=0)"
            End Select

            Dim sql_qu1 As String = ""
            sql_qu1 += "SELECT A.*" & vbNewLine
            sql_qu1 += ",BA.AccountNo" & vbNewLine
            sql_qu1 += ",BA.FDateOpen" & vbNewLine
            sql_qu1 += ",BA.RowDesc AS BA_RowDesc" & vbNewLine

            sql_qu1 += ",P.RowCode AS GN_Person_ID_C" & vbNewLine
            sql_qu1 += ",P.RowName AS GN_Person_ID_N" & vbNewLine
            sql_qu1 += ",P.FatherName" & vbNewLine
            sql_qu1 += ",P.NationalNumber" & vbNewLine
            sql_qu1 += ",P.IdNumber" & vbNewLine
            sql_qu1 += ",P.DateOfBirth" & vbNewLine

            sql_qu1 += ",FAT1.Caption AS BN_Fix_AccountType1_ID_N" & vbNewLine
            sql_qu1 += ",FAT2.Caption AS BN_Fix_AccountType2_ID_N" & vbNewLine
            sql_qu1 += ",FAPT.Caption AS BN_Fix_AccountPaymentType_ID_N" & vbNewLine
            sql_qu1 += ",FLAT.Caption AS BN_Fix_LegalAccountType_ID_N" & vbNewLine
            sql_qu1 += ",LAT.RowName AS BN_LegalAccountType_ID_N" & vbNewLine

            sql_qu1 += ",U1.RowName AS InsertedBy_N" & vbNewLine
            sql_qu1 += ",U2.RowName AS UpdatedBy_N" & vbNewLine
            sql_qu1 += "FROM BN_AccountSignatureHolder A " & vbNewLine
            sql_qu1 += "LEFT JOIN BN_Customer C ON A.BN_Customer_ID = C.RowID" & vbNewLine
            sql_qu1 += "LEFT JOIN GN_Person P ON C.GN_Person_ID = P.RowID" & vbNewLine
            sql_qu1 += "LEFT JOIN BN_Account BA ON A.BN_Account_ID = BA.RowID" & vbNewLine
            sql_qu1 += "LEFT JOIN BN_Fix_AccountType1 FAT1 ON BA.BN_Fix_AccountType1_ID = FAT1.RowID" & vbNewLine
            sql_qu1 += "LEFT JOIN BN_Fix_AccountType2 FAT2 ON BA.BN_Fix_AccountType2_ID = FAT2.RowID" & vbNewLine
            sql_qu1 += "LEFT JOIN BN_Fix_AccountPaymentType FAPT ON BA.BN_Fix_AccountPaymentType_ID = FAPT.RowID" & vbNewLine
            sql_qu1 += "LEFT JOIN BN_Fix_LegalAccountType FLAT ON BA.BN_Fix_LegalAccountType_ID = FLAT.RowID" & vbNewLine
            sql_qu1 += "LEFT JOIN BN_LegalAccountType LAT ON BA.BN_LegalAccountType_ID = LAT.RowID" & vbNewLine

            sql_qu1 += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbNewLine
            sql_qu1 += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbNewLine
            sql_qu1 += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            ' The only difference from Select_All: the fixed filter binds BN_Customer_ID, and
            ' Where_ is still appended to the outer query in the same way.
            sql_qu1 += "AND (A.BN_Customer_ID = @BN_Customer_ID)" & vbNewLine
            sql_qu1 += IsActive_Str & vbNewLine

            Dim sql As String
            sql = ""
            sql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            sql += "SELECT * FROM " & vbNewLine
            sql += "(" & sql_qu1 & ")Q" & vbNewLine
            sql += "WHERE (1=1) " & vbNewLine
            sql += Where_ & vbNewLine
            sql += "" & vbNewLine

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = System.Data.CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@BN_Customer_ID", BN_Customer_ID_)
            End With
            Da.SelectCommand = Cmd
            Da.Fill(Ds)

        Catch ex As SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Finally
            Cmd.Dispose()
            Da.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        If Ds.Tables.Count = 0 Then Ds.Tables.Add()
        Select_All_By_BN_Customer_ID = Ds.Tables(0)
    End Function
    '------------------------------------
    Public Function IsUnique_BN_Customer_ID(ByVal BN_Customer_ID_ As Long, ByVal BN_Account_ID_ As Long, ByVal RowID_ As Long) As Boolean

        ' Checks that a customer is not already a holder of the same account in the current
        ' company, leaving out the row being edited; False is also the result when the query
        ' fails.
        Dim ResultBool As Boolean = False
        Dim Cn As New sqlConnection(CnString)
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim IntRecordCount As Long
            Dim Sql As String

            'BN_Customer_ID & BN_Account_ID & RowID

            Sql = ""
            Sql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            Sql += "SELECT COUNT(*) " & vbNewLine
            Sql += "FROM BN_AccountSignatureHolder A" & vbNewLine
            Sql += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            Sql += "AND (A.BN_Account_ID = @BN_Account_ID)" & vbNewLine
            Sql += "AND (A.BN_Customer_ID = @BN_Customer_ID)" & vbNewLine
            ' Leaving out RowID_ lets an edit keep its own pairing. For example, if row 7 is
            ' edited and only row 7 links this account and customer, the count is 0 and the result
            ' is True; if row 9 also links them, the count is 1 and the result is False.
            Sql += "AND (A.RowID <> @RowID)" & vbNewLine
            Sql += "" & vbNewLine

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@BN_Customer_ID", BN_Customer_ID_)
                .Parameters.AddWithValue("@BN_Account_ID", BN_Account_ID_)
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            IntRecordCount = 0
            ' The COUNT(*) scalar is converted by GetNumericValue, with 0 passed as the fallback
            ' argument.
            IntRecordCount = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, 0)

            ' Unique means no other row matched; any positive count makes the pairing a duplicate.
            If IntRecordCount = 0 Then
                ResultBool = True
            Else
                ResultBool = False
            End If
        Catch Ex As SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "IsUnique_BN_Customer_ID"
            End With
        Catch Ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "IsUnique_BN_Customer_ID"
            End With
        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return ResultBool
    End Function
    '------------------------------------
    Public Function IsExist_BN_Customer_ID(ByVal BN_Customer_ID_ As Long) As Boolean

        ' Reports whether the customer holds any signature right in the current company, on any
        ' account and whether active or not, for example to check before the customer is removed.
        Dim ResultBool As Boolean = False
        Dim Cn As New sqlConnection(CnString)
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim IntRecordCount As Long
            Dim Sql As String

            Sql = ""
            Sql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            Sql += "SELECT COUNT(*) " & vbNewLine
            Sql += "FROM BN_AccountSignatureHolder A" & vbNewLine
            Sql += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            ' No account or IsActive filter here, so a single inactive row on any account is
            ' enough to return True.
            Sql += "AND (A.BN_Customer_ID = @BN_Customer_ID) " & vbNewLine
            Sql += "" & vbNewLine

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@BN_Customer_ID", BN_Customer_ID_)
            End With
            IntRecordCount = 0
            IntRecordCount = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, 0)

            ' A count of 1 or more gives True. A failed query leaves the result False, so False
            ' alone does not prove the customer has no rows.
            If IntRecordCount > 0 Then
                ResultBool = True
            Else
                ResultBool = False
            End If
        Catch Ex As SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "IsExist_BN_Customer_ID"
            End With
        Catch Ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "IsExist_BN_Customer_ID"
            End With
        Finally
            ' The command reference is cleared instead of disposed; the connection is closed here
            ' if it was opened.
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return ResultBool
    End Function
#End Region

End Class '-- End

End Namespace
