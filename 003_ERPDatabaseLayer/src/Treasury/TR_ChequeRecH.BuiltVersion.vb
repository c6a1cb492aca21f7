' Stores, changes, deletes and reads rows of the TR_ChequeRecH table, and decides whether a row
' may still be edited or deleted. Insert_, both Update_ overloads and Delete_ build commands
' through SQL_Builder and run them on the connection and transaction held by the instance, so the
' caller controls commit and rollback. The select methods ignore that pair and each open and close
' their own connection from PublicVariables.CnString. Every method catches its own exceptions and
' records them in PublicVariables.Err_, returning False or an empty table instead of throwing.
' Company, user and current financial year are taken from PublicVariables rather than passed in.
Imports ERP_Common

Namespace Treasury


  ''' <summary>
  ''' The Public Const strings are column names of TR_ChequeRecH; the write methods pair them by
  ''' position with values, and the select methods expose the same columns through A.*.
  ''' </summary>
  Public Class TR_ChequeRecH

#Region "Class Constants Scope"

    ''' <summary>
    ''' Prefix for ErrRutine in every catch block, so Err_ names the class and method that failed,
    ''' for example "...TR_ChequeRecH.Insert_".
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_ChequeRecH."

    ''' <summary>
    ''' Used by the SQL_Builder calls, while the hand-written SELECT text names the table literally,
    ''' so a rename has to be made in both places.
    ''' </summary>
    Public Const TableName_ As String = "TR_ChequeRecH"

    '======================= #Region "Constants"
    Public Const RowID As String = "RowID"


    ''' <summary>
    ''' Insert_ fills GN_Company_ID from the current company, and every select filters on it, so
    ''' rows are only seen under the company that created them.
    ''' </summary>
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const GN_Person_ID As String = "GN_Person_ID"
    Public Const TR_Coffer_ID As String = "TR_Coffer_ID"
    Public Const TR_Fix_ChequeRecAction_ID As String = "TR_Fix_ChequeRecAction_ID"
    Public Const TR_Fix_ChequeType_ID As String = "TR_Fix_ChequeType_ID"
    Public Const TR_GuarantyType_ID As String = "TR_GuarantyType_ID"
    Public Const TR_GuarantyTypeObverse_ID As String = "TR_GuarantyTypeObverse_ID"

    ''' <summary>
    ''' Tot, Babat, FDate1, FDate2, BankName, ShobeName, BankAccountNo and Serial are stored exactly
    ''' as the caller passes them; no method here checks their format.
    ''' </summary>
    Public Const Tot As String = "Tot"
    Public Const Babat As String = "Babat"
    Public Const FDate1 As String = "FDate1"
    Public Const FDate2 As String = "FDate2"
    Public Const BankName As String = "BankName"
    Public Const ShobeName As String = "ShobeName"
    Public Const BankAccountNo As String = "BankAccountNo"

    Public Const Serial As String = "Serial"
    Public Const BN_Account_ID As String = "BN_Account_ID"

    Public Const RowDesc As String = "RowDesc"
    Public Const InsertedBy As String = "InsertedBy"
    Public Const UpdatedBy As String = "UpdatedBy"
    Public Const FDateInsert As String = "FDateInsert"
    Public Const FDateUpdate As String = "FDateUpdate"
    Public Const FTimeInsert As String = "FTimeInsert"
    Public Const FTimeUpdate As String = "FTimeUpdate"

    ''' <summary>
    ''' None of these four columns are written by Insert_; Update_ sets the server time and bumps
    ''' RowUpdateVersion on every change.
    ''' </summary>
    Public Const InsertServerDateTime As String = "InsertServerDateTime"
    Public Const UpdateServerDateTime As String = "UpdateServerDateTime"
    Public Const RowUpdateVersion As String = "RowUpdateVersion"
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"


#End Region

#Region "Class  Private Members"

    ''' <summary>
    ''' Shared by Insert_, Update_ and Delete_ only; they must point to an open connection and its
    ''' transaction before any write, or ExecuteNonQuery throws and the write returns False.
    ''' </summary>
    Private Transaction_ As SqlClient.SqlTransaction
    Private Connection_ As SqlClient.SqlConnection

#End Region

#Region "Transactional Class Constructor"
    ''' <summary>
    ''' Lets a caller attach this instance to a transaction after using the parameterless
    ''' constructor.
    ''' </summary>
    Public Property Transaction() As SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal Value As SqlClient.SqlTransaction)
            Transaction_ = Value
        End Set
    End Property

    Public Property Connection() As SqlClient.SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal Value As SqlClient.SqlConnection)
            Connection_ = Value
        End Set
    End Property


    ''' <summary>
    ''' Constructor for write use: the caller keeps ownership of both objects and must commit, roll
    ''' back and close them itself.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    ''' <summary>
    ''' Enough for the select methods and the CanEdit or CanDelete checks, which open their own
    ''' connection; writes need Connection and Transaction set first.
    ''' </summary>
    Public Sub New()

    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Overload without a bank account: it passes -1 for BN_Account_ID_, which the full overload
    ''' turns into NULL.
    ''' </summary>
    Public Function Insert_(ByVal TR_Fix_ChequeType_ID_ As Integer, _
                            ByVal TR_GuarantyType_ID_ As Object, _
                            ByVal TR_GuarantyTypeObverse_ID_ As Object, _
                            ByVal GN_Person_ID_ As Long, _
                            ByVal TR_Coffer_ID_ As Long, _
                            ByVal TR_Fix_ChequeRecAction_ID_ As Enums.TR_Fix_ChequeRecAction, _
                            ByVal Tot_ As Decimal, _
                            ByVal Babat_ As String, _
                            ByVal FDate1_ As String, _
                            ByVal FDate2_ As String, _
                            ByVal BankName_ As String, _
                            ByVal ShobeName_ As String, _
                            ByVal BankAccountNo_ As String, _
                            ByVal Serial_ As String, _
                            ByVal RowDesc_ As String, _
                            ByVal UniqueIdentifierValue_ As String) As Boolean
        ' Arguments are forwarded in the same order, with -1 inserted between Serial_ and RowDesc_
        ' as the BN_Account_ID_ value.
        Return Insert_(TR_Fix_ChequeType_ID_, TR_GuarantyType_ID_, TR_GuarantyTypeObverse_ID_, GN_Person_ID_, TR_Coffer_ID_, TR_Fix_ChequeRecAction_ID_, Tot_, Babat_, FDate1_, FDate2_, BankName_, ShobeName_, BankAccountNo_, Serial_, -1, RowDesc_, UniqueIdentifierValue_)
    End Function

    ''' <summary>
    ''' Inserts one row stamped with the current company, user, date and time; returns True when at
    ''' least one row was affected, otherwise False with details left in PublicVariables.Err_.
    ''' </summary>
    Public Function Insert_(ByVal TR_Fix_ChequeType_ID_ As Integer, ByVal TR_GuarantyType_ID_ As Object, ByVal TR_GuarantyTypeObverse_ID_ As Object, ByVal GN_Person_ID_ As Long, ByVal TR_Coffer_ID_ As Long, ByVal TR_Fix_ChequeRecAction_ID_ As Enums.TR_Fix_ChequeRecAction, ByVal Tot_ As Decimal, ByVal Babat_ As String, ByVal FDate1_ As String, ByVal FDate2_ As String, ByVal BankName_ As String, ByVal ShobeName_ As String, ByVal BankAccountNo_ As String, ByVal Serial_ As String, ByVal BN_Account_ID_ As Object, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean

        ' Created up front so the Finally block always has an object to dispose, even when
        ' SQL_Builder throws before returning a command.
        Dim dbCommand As New SqlClient.SqlCommand
        Dim InsertCount As Integer
        Dim FieldsArr As Object()
        Dim ValuesArr As Object()
        Dim CurrentFDate As String
        Dim CurrentTime As String
        Dim RetVal As Boolean = False

        ' Exceptions never leave this method; callers must check the Boolean result and, on False,
        ' read PublicVariables.Err_.
        Try

            ' The three Object parameters use -1 as "none": for example TR_GuarantyType_ID_ = -1
            ' is written as NULL, while 4 is written as 4.
            If TR_GuarantyType_ID_ = -1 Then TR_GuarantyType_ID_ = DBNull.Value
            If TR_GuarantyTypeObverse_ID_ = -1 Then TR_GuarantyTypeObverse_ID_ = DBNull.Value
            If BN_Account_ID_ = -1 Then BN_Account_ID_ = DBNull.Value

            ' Taken from the session state, not from parameters, so the row always belongs to the
            ' logged-in company and user.
            Dim GN_Company_ID_ As Integer = PublicVariables.CurrentCompanyInfo_.RowID
            Dim InsertedBy_ As Integer = PublicVariables.CurrentUserInfo_.RowID
            ' Both the insert date and time are produced on the client, so they follow the client
            ' clock rather than the server's.
            CurrentFDate = WelmeviaLibrary.FarsiDate.strFarsiDate
            CurrentTime = WelmeviaLibrary.Common.Common.MyFormatTime()


            ' FieldsArr and ValuesArr are matched by index, 21 entries each; adding or moving a
            ' column means changing both arrays at the same position.
            FieldsArr = New Object() {GN_Company_ID, _
                                      GN_Person_ID, _
                                      TR_Coffer_ID, _
                                      TR_Fix_ChequeRecAction_ID, _
                                      Tot, _
                                      Babat, _
                                      FDate1, _
                                      FDate2, _
                                      TR_Fix_ChequeType_ID, _
                                      TR_GuarantyType_ID, _
                                      TR_GuarantyTypeObverse_ID, _
                                      BankName, _
                                      ShobeName, _
                                      BankAccountNo, _
                                      Serial, _
                                      BN_Account_ID, _
                                      RowDesc, _
                                      UniqueIdentifierValue, _
                                      InsertedBy, _
                                      FDateInsert, _
                                      FTimeInsert}

            ' The enum TR_Fix_ChequeRecAction_ID_ is passed as its value; the Object parameters
            ' may now hold DBNull.Value instead of a number.
            ValuesArr = New Object() {GN_Company_ID_, GN_Person_ID_, TR_Coffer_ID_, TR_Fix_ChequeRecAction_ID_, Tot_, Babat_, FDate1_, FDate2_, TR_Fix_ChequeType_ID_, TR_GuarantyType_ID_, TR_GuarantyTypeObverse_ID_, BankName_, ShobeName_, BankAccountNo_, Serial_, BN_Account_ID_, RowDesc_, UniqueIdentifierValue_, InsertedBy_, CurrentFDate, CurrentTime}

            ' The builder returns a new command that replaces the one created above, and the field
            ' names and values come from the arrays.
            dbCommand = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, FieldsArr, ValuesArr)

            ' The command runs inside the caller's transaction, so the new row is not permanent
            ' until that transaction is committed.
            With dbCommand
                .Connection = Connection_
                .Transaction = Transaction_
                ' ExecuteNonQuery gives the number of affected rows; 1 for a normal insert, so any
                ' count above zero is treated as success.
                InsertCount = dbCommand.ExecuteNonQuery()
                If InsertCount > 0 Then RetVal = True
            End With

            '------------------------------------------
        Catch SqlExept As Data.SqlClient.SqlException
            ' For SQL errors ErrNumber joins the VB error number and the SqlException ErrorCode
            ' with a slash, for example "5/-2146232060".
            With PublicVariables.Err_
                .ErrDesc = SqlExept.Message
                .ErrNumber = Err.Number & "/" & SqlExept.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With

        Catch Exept As Exception
            ' Other exceptions, such as a missing connection, are recorded from the VB Err object;
            ' RetVal stays False.
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            ' Only the command is disposed; the connection and transaction belong to the caller
            ' and stay open.
            dbCommand.Dispose()
        End Try

        ' False covers both a thrown exception and a statement that affected no rows.
        Return RetVal
    End Function

    ''' <summary>
    ''' Full update of one row by RowID; GN_Company_ID, BN_Account_ID, UniqueIdentifierValue and the
    ''' insert columns are not in the field list and keep their stored values.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long, _
                            ByVal TR_Fix_ChequeType_ID_ As Integer, _
                            ByVal TR_GuarantyType_ID_ As Object, _
                            ByVal TR_GuarantyTypeObverse_ID_ As Object, _
                            ByVal GN_Person_ID_ As Long, _
                            ByVal TR_Coffer_ID_ As Long, _
                            ByVal TR_Fix_ChequeRecAction_ID_ As Enums.TR_Fix_ChequeRecAction, _
                            ByVal Tot_ As Decimal, _
                            ByVal Babat_ As String, _
                            ByVal FDate1_ As String, _
                            ByVal FDate2_ As String, _
                            ByVal BankName_ As String, _
                            ByVal ShobeName_ As String, _
                            ByVal BankAccountNo_ As String, _
                            ByVal Serial_ As String, _
                            ByVal RowDesc_ As String) As Boolean

        ' Same structure as Insert_: the command exists before the Try so Finally can always
        ' dispose it.
        Dim dbCommand As New SqlClient.SqlCommand
        Dim UpdateCount As Integer
        Dim FieldsArr As Object()
        Dim ValuesArr As Object()
        Dim CurrentFDate As String
        Dim CurrentTime As String
        Dim RetVal As Boolean = False

        Try

            ' Same -1 convention as Insert_: -1 stores NULL in the guaranty type columns, any
            ' other value is written as given.
            If TR_GuarantyType_ID_ = -1 Then TR_GuarantyType_ID_ = DBNull.Value
            If TR_GuarantyTypeObverse_ID_ = -1 Then TR_GuarantyTypeObverse_ID_ = DBNull.Value

            ' The update stamp uses the current user and client-side date and time, replacing
            ' whatever was recorded by the previous edit.
            Dim UpdatedBy_ As Integer = PublicVariables.CurrentUserInfo_.RowID
            CurrentFDate = WelmeviaLibrary.FarsiDate.strFarsiDate
            CurrentTime = WelmeviaLibrary.Common.Common.MyFormatTime()

            ' These two values are SQL text behind a marker prefix, not data; the update relies on
            ' SQL_Builder treating them as expressions so the server time is used and
            ' RowUpdateVersion grows by one, for example 4 becomes 5.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            ' Twenty fields matched by index with the twenty values below; both lists must be
            ' changed together.
            FieldsArr = New Object() {GN_Person_ID, _
                                      TR_Coffer_ID, _
                                      TR_Fix_ChequeRecAction_ID, _
                                      Tot, _
                                      Babat, _
                                      FDate1, _
                                      FDate2, _
                                      TR_Fix_ChequeType_ID, _
                                      TR_GuarantyType_ID, _
                                      TR_GuarantyTypeObverse_ID, _
                                      BankName, _
                                      ShobeName, _
                                      BankAccountNo, _
                                      Serial, _
                                      RowDesc, _
                                      UpdatedBy, _
                                      FDateUpdate, _
                                      FTimeUpdate, _
                                      UpdateServerDateTime, _
                                      RowUpdateVersion}

            ValuesArr = New Object() {GN_Person_ID_, _
                                      TR_Coffer_ID_, _
                                      TR_Fix_ChequeRecAction_ID_, _
                                      Tot_, _
                                      Babat_, _
                                      FDate1_, _
                                      FDate2_, _
                                      TR_Fix_ChequeType_ID_, _
                                      TR_GuarantyType_ID_, _
                                      TR_GuarantyTypeObverse_ID_, _
                                      BankName_, _
                                      ShobeName_, _
                                      BankAccountNo_, _
                                      Serial_, _
                                      RowDesc_, _
                                      UpdatedBy_, _
                                      CurrentFDate, _
                                      CurrentTime, _
                                      UpdateServerDateTime_, _
                                      RowUpdateVersion_}


            ' The WHERE text uses the @RowID parameter, which is added to the builder's command
            ' afterwards.
            dbCommand = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, FieldsArr, ValuesArr, _
                                                                           "(RowID = @RowID)")
            With dbCommand
                .Connection = Connection_
                .Transaction = Transaction_
                ' Without this parameter the statement fails, because the condition text refers to
                ' @RowID.
                .Parameters.AddWithValue("@RowID", RowID_)
                UpdateCount = dbCommand.ExecuteNonQuery()
                ' A RowID that does not exist updates zero rows and returns False without
                ' recording an error.
                If UpdateCount > 0 Then RetVal = True
            End With

            '------------------------------------------
        Catch SqlExept As Data.SqlClient.SqlException
            ' Error recording mirrors Insert_, with the routine name set to Update_ for both
            ' overloads.
            With PublicVariables.Err_
                .ErrDesc = SqlExept.Message
                .ErrNumber = Err.Number & "/" & SqlExept.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With

        Catch Exept As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            dbCommand.Dispose()
        End Try

        Return RetVal

    End Function

    ''' <summary>
    ''' Status-only update: changes TR_Fix_ChequeRecAction_ID and the update stamp columns, leaving
    ''' every other column untouched.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long, _
                            ByVal TR_Fix_ChequeRecAction_ID_ As Enums.TR_Fix_ChequeRecAction) As Boolean

        Dim dbCommand As New SqlClient.SqlCommand
        Dim UpdateCount As Integer
        Dim FieldsArr As Object()
        Dim ValuesArr As Object()
        Dim CurrentFDate As String
        Dim CurrentTime As String
        Dim RetVal As Boolean = False

        Try

            Dim UpdatedBy_ As Integer = PublicVariables.CurrentUserInfo_.RowID
            CurrentFDate = WelmeviaLibrary.FarsiDate.strFarsiDate
            CurrentTime = WelmeviaLibrary.Common.Common.MyFormatTime()

            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            ' Six fields and six values matched by index, including the same marker-prefixed
            ' GETDATE() and version increment as the full Update_.
            FieldsArr = New Object() {TR_Fix_ChequeRecAction_ID, _
                                      UpdatedBy, _
                                      FDateUpdate, _
                                      FTimeUpdate, _
                                      UpdateServerDateTime, _
                                      RowUpdateVersion}

            ValuesArr = New Object() {TR_Fix_ChequeRecAction_ID_, _
                                      UpdatedBy_, _
                                      CurrentFDate, _
                                      CurrentTime, _
                                      UpdateServerDateTime_, _
                                      RowUpdateVersion_}


            ' Uses the same RowID condition as the full update, so both overloads affect at most
            ' the row with that key.
            dbCommand = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, FieldsArr, ValuesArr, _
                                                                           "(RowID = @RowID)")
            With dbCommand
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
                UpdateCount = dbCommand.ExecuteNonQuery()
                If UpdateCount > 0 Then RetVal = True
            End With

            '------------------------------------------
        Catch SqlExept As Data.SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExept.Message
                .ErrNumber = Err.Number & "/" & SqlExept.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With

        Catch Exept As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            dbCommand.Dispose()
        End Try

        Return RetVal

    End Function


    ''' <summary>
    ''' Deletes by RowID inside the caller's transaction; it does not itself call CanDelete, so
    ''' callers must run that check first.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean

        Dim dbCommand As New SqlClient.SqlCommand
        Dim DeleteCount As Integer
        Dim ParamArr() As Object
        Dim ValuesArr() As Object
        Dim RetVal As Boolean = False

        Try
            ' The column name constant RowID and the value RowID_ are paired by index, which the
            ' builder turns into the delete condition.
            ParamArr = New Object() {RowID}
            ValuesArr = New Object() {RowID_}

            ' Zero affected rows, for example an already deleted RowID, gives False with no error
            ' recorded.
            dbCommand = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, ParamArr, ValuesArr)
            With dbCommand
                .Connection = Connection_
                .Transaction = Transaction_
                DeleteCount = dbCommand.ExecuteNonQuery()
                If DeleteCount > 0 Then RetVal = True
            End With

            '------------------------------------------
        Catch SqlExept As Data.SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExept.Message
                .ErrNumber = Err.Number & "/" & SqlExept.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With

        Catch Exept As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            dbCommand.Dispose()
        End Try

        Return RetVal
    End Function

    ''' <summary>
    ''' Reads one row by RowID on its own connection, outside any transaction held by this instance.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable

        Dim dbCommand As New SqlClient.SqlCommand
        ' A fresh connection per call; the Finally block closes it whether or not the fill
        ' succeeds.
        Dim dbConnection As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim DbDataAdapter As New SqlClient.SqlDataAdapter
        Dim DS As New DataSet

        Try

            dbConnection.Open()
            ' The builder supplies a SELECT over the whole table with the given condition, and the
            ' value is bound below as @RowID.
            dbCommand = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With dbCommand
                .Connection = dbConnection
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            DbDataAdapter.SelectCommand = dbCommand
            DbDataAdapter.Fill(DS)

            '------------------------------------------
        Catch SqlExept As Data.SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExept.Message
                .ErrNumber = Err.Number & "/" & SqlExept.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With

        Catch Exept As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Finally
            dbCommand.Dispose()
            DbDataAdapter.Dispose()
            ' Closes only when Open succeeded; if Open itself threw, the connection is left as it
            ' is.
            If dbConnection.State = Data.ConnectionState.Open Then dbConnection.Close()
        End Try

        ' Always returns a table: an empty one when the fill failed or returned no result set, so
        ' an error and a missing row look the same to the caller.
        Return If(DS.Tables.Count > 0, DS.Tables(0), New DataTable)

    End Function

    ''' <summary>
    ''' Lists cheques of one type for the current company within a date range on a chosen date
    ''' column, optionally narrowed by status list, person and an extra condition.
    ''' </summary>
    Public Function Select_All(ByVal TR_Fix_ChequeType_ID_ As Enums.TR_Fix_ChequeType, _
                               ByVal GN_Person_ID_ As Long, _
                               ByVal TR_Fix_ChequeRecAction_IDs_ As String, _
                               ByVal FDate_FieldName_ As String, _
                               ByVal FDate1_ As String, _
                               ByVal FDate2_ As String, _
                               ByVal Where_ As String) As DataTable

        Dim dbCommand As New SqlClient.SqlCommand
        Dim dbConnection As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim DbDataAdapter As New SqlClient.SqlDataAdapter
        Dim DS As New DataSet

        Try
            ' SQL1_ is the inner query; its joins add display columns (names and codes) next to
            ' every column of A for the grid.
            Dim SQL1_ As String = ""
            SQL1_ &= "SELECT A.*" & vbCrLf
            SQL1_ &= ",C.RowName AS TR_Coffer_ID_N" & vbCrLf
            SQL1_ &= ",P.RowCode AS GN_Person_ID_C" & vbCrLf
            SQL1_ &= ",P.RowName AS GN_Person_ID_N" & vbCrLf
            SQL1_ &= ",FCRA.StatusName" & vbCrLf
            SQL1_ &= ",FCT.RowName AS TR_Fix_ChequeType_ID_N " & vbCrLf
            SQL1_ &= ",FGT.RowName AS TR_GuarantyType_ID_N " & vbCrLf
            SQL1_ &= ",FGTO.RowName AS TR_GuarantyTypeObverse_ID_N " & vbCrLf

            SQL1_ &= vbCrLf
            SQL1_ &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            SQL1_ &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
            SQL1_ &= "FROM TR_ChequeRecH A " & vbCrLf
            SQL1_ &= "LEFT JOIN TR_Coffer C ON A.TR_Coffer_ID = C.RowID" & vbCrLf
            SQL1_ &= "LEFT JOIN GN_Person P ON A.GN_Person_ID = P.RowID" & vbCrLf
            SQL1_ &= "LEFT JOIN TR_Fix_ChequeRecAction FCRA ON A.TR_Fix_ChequeRecAction_ID = FCRA.RowID" & vbCrLf
            SQL1_ &= "LEFT JOIN TR_Fix_ChequeType FCT ON A.TR_Fix_ChequeType_ID = FCT.RowID" & vbCrLf
            SQL1_ &= "LEFT JOIN TR_GuarantyType FGT ON A.TR_GuarantyType_ID = FGT.RowID" & vbCrLf
            SQL1_ &= "LEFT JOIN TR_GuarantyTypeObverse FGTO ON A.TR_GuarantyTypeObverse_ID = FGTO.RowID" & vbCrLf
            SQL1_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            SQL1_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            ' Company and cheque type are always filters; with LEFT JOINs a row whose lookup is
            ' missing still appears with NULL names.
            SQL1_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SQL1_ &= "AND (A.TR_Fix_ChequeType_ID = @TR_Fix_ChequeType_ID)" & vbCrLf
            ' The column name is wrapped in square brackets and every "]" is doubled, so a name
            ' such as FDate]1 becomes [FDate]]1]; a Nothing argument becomes "" through the
            ' concatenation.
            SQL1_ &= "AND (A.[" & ("" & FDate_FieldName_).Replace("]", "]]") & "] BETWEEN @FDate1 AND @FDate2)" & vbCrLf


            ' An empty or blank status list means no status filter at all.
            If TR_Fix_ChequeRecAction_IDs_.Trim.Length > 0 Then
                Dim SafeIDs_ As New List(Of String)
                For Each ID_ As String In TR_Fix_ChequeRecAction_IDs_.Split(","c)
                    Dim IDValue_ As Long
                    ' Entries that do not parse as Long are dropped and the rest are rewritten
                    ' from the parsed number: "3, x ,05" becomes "3,5".
                    If Long.TryParse(ID_.Trim, IDValue_) Then SafeIDs_.Add(IDValue_.ToString)
                Next
                SQL1_ &= "AND (A.TR_Fix_ChequeRecAction_ID IN(" & String.Join(",", SafeIDs_) & ") )" & vbCrLf
            End If


            ' -1 or any negative person id means all persons; 0 or above adds the person filter.
            If GN_Person_ID_ > -1 Then
                SQL1_ &= "AND (A.GN_Person_ID = @GN_Person_ID)" & vbCrLf
            End If
            SQL1_ &= vbCrLf

            Dim SQL_ As String = ""
            ' READ UNCOMMITTED lets the list read rows still locked by other open transactions,
            ' including changes that may later be rolled back.
            SQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL_ &= "SELECT * FROM " & vbCrLf
            ' The inner query is wrapped as Q so that Where_ can refer to the joined alias columns
            ' such as GN_Person_ID_N.
            SQL_ &= "(" & SQL1_ & ")Q" & vbCrLf
            SQL_ &= "WHERE (1=1) " & vbCrLf
            ' Where_ is appended after WHERE (1=1), so it must be empty or start with AND or OR,
            ' for example "AND Tot > 0".
            SQL_ &= Where_ & vbCrLf
            SQL_ &= vbCrLf

            dbConnection.Open()
            With dbCommand
                .Connection = dbConnection

                .CommandType = CommandType.Text
                .CommandText = SQL_
                ' The company id comes from the session, matching the value Insert_ stamps on new
                ' rows.
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                ' Added even when the person filter is absent; an unused parameter does not affect
                ' the query.
                .Parameters.AddWithValue("@GN_Person_ID", GN_Person_ID_)
                .Parameters.AddWithValue("@FDate1", FDate1_)
                .Parameters.AddWithValue("@FDate2", FDate2_)
                .Parameters.AddWithValue("@TR_Fix_ChequeType_ID", TR_Fix_ChequeType_ID_)
            End With
            DbDataAdapter.SelectCommand = dbCommand
            DbDataAdapter.Fill(DS)
            '------------------------------------------
        Catch SqlExept As Data.SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExept.Message
                .ErrNumber = Err.Number & "/" & SqlExept.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With

        Catch Exept As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Finally
            dbCommand.Dispose()
            DbDataAdapter.Dispose()
            If dbConnection.State = Data.ConnectionState.Open Then dbConnection.Close()
        End Try

        ' Same return rule as Select_By_RowID: an empty table on any error, with details in Err_.
        Return If(DS.Tables.Count > 0, DS.Tables(0), New DataTable)
    End Function


    ''' <summary>
    ''' Same listing as Select_All without the date range, person filter or the type and guaranty
    ''' name columns.
    ''' </summary>
    Public Function Select_For_Operation(ByVal TR_Fix_ChequeType_ID_ As Enums.TR_Fix_ChequeType, _
                                          ByVal TR_Fix_ChequeRecAction_IDs_ As String, _
                                          ByVal Where_ As String) As DataTable

        Dim dbCommand As New SqlClient.SqlCommand
        Dim dbConnection As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim DbDataAdapter As New SqlClient.SqlDataAdapter
        Dim DS As New DataSet

        Try
            Dim SQL1_ As String = ""
            SQL1_ &= "SELECT A.*" & vbCrLf
            SQL1_ &= ",C.RowName AS TR_Coffer_ID_N" & vbCrLf
            SQL1_ &= ",P.RowCode AS GN_Person_ID_C" & vbCrLf
            SQL1_ &= ",P.RowName AS GN_Person_ID_N" & vbCrLf
            SQL1_ &= ",FCRA.StatusName" & vbCrLf

            SQL1_ &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            SQL1_ &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
            SQL1_ &= "FROM TR_ChequeRecH A " & vbCrLf
            SQL1_ &= "LEFT JOIN TR_Coffer C ON A.TR_Coffer_ID = C.RowID" & vbCrLf
            SQL1_ &= "LEFT JOIN GN_Person P ON A.GN_Person_ID = P.RowID" & vbCrLf
            SQL1_ &= "LEFT JOIN TR_Fix_ChequeRecAction FCRA ON A.TR_Fix_ChequeRecAction_ID = FCRA.RowID" & vbCrLf
            SQL1_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            SQL1_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            SQL1_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SQL1_ &= "AND (A.TR_Fix_ChequeType_ID = @TR_Fix_ChequeType_ID)" & vbCrLf


            ' Same status parsing as Select_All: non-numeric entries are dropped and a blank list
            ' adds no filter.
            If TR_Fix_ChequeRecAction_IDs_.Trim.Length > 0 Then
                Dim SafeIDs_ As New List(Of String)
                For Each ID_ As String In TR_Fix_ChequeRecAction_IDs_.Split(","c)
                    Dim IDValue_ As Long
                    If Long.TryParse(ID_.Trim, IDValue_) Then SafeIDs_.Add(IDValue_.ToString)
                Next
                SQL1_ &= "AND (A.TR_Fix_ChequeRecAction_ID IN(" & String.Join(",", SafeIDs_) & ") )" & vbCrLf
            End If


            SQL1_ &= vbCrLf

            Dim SQL_ As String = ""
            SQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL_ &= "SELECT * FROM " & vbCrLf
            SQL_ &= "(" & SQL1_ & ")Q" & vbCrLf
            SQL_ &= "WHERE (1=1) " & vbCrLf
            SQL_ &= Where_ & vbCrLf
            SQL_ &= vbCrLf

            dbConnection.Open()
            With dbCommand
                .Connection = dbConnection

                .CommandType = CommandType.Text
                .CommandText = SQL_
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                ' Only company and cheque type are bound; Where_ is appended to the outer query
                ' exactly as in Select_All.
                .Parameters.AddWithValue("@TR_Fix_ChequeType_ID", TR_Fix_ChequeType_ID_)
            End With
            DbDataAdapter.SelectCommand = dbCommand
            DbDataAdapter.Fill(DS)
            '------------------------------------------
        Catch SqlExept As Data.SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExept.Message
                .ErrNumber = Err.Number & "/" & SqlExept.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_For_Operation"
            End With

        Catch Exept As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_For_Operation"
            End With
        Finally
            dbCommand.Dispose()
            DbDataAdapter.Dispose()
            If dbConnection.State = Data.ConnectionState.Open Then dbConnection.Close()
        End Try

        Return If(DS.Tables.Count > 0, DS.Tables(0), New DataTable)
    End Function


    ''' <summary>
    ''' Lists cheques of the current company that have no matching accounting document line yet and
    ''' whose joined detail row carries no TR_RecPayH_ID.
    ''' </summary>
    Public Function Select_For_AutoDoc(ByVal Where_ As String) As DataTable

        Dim dbCommand As New SqlClient.SqlCommand
        Dim dbConnection As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim DbDataAdapter As New SqlClient.SqlDataAdapter
        Dim DS As New DataSet

        Try
            Dim SQL1_ As String = ""
            SQL1_ &= "SELECT A.*" & vbCrLf
            SQL1_ &= ",C.RowName AS TR_Coffer_ID_N" & vbCrLf
            SQL1_ &= ",P.RowCode AS GN_Person_ID_C" & vbCrLf
            SQL1_ &= ",P.RowName AS GN_Person_ID_N" & vbCrLf
            SQL1_ &= ",FCRA.StatusName" & vbCrLf

            SQL1_ &= vbCrLf
            SQL1_ &= ",DD.AC_DocH_ID " & vbCrLf
            SQL1_ &= ",DH.DocNo" & vbCrLf
            SQL1_ &= ",FY.RowName AS AC_FinancialYear_ID_N" & vbCrLf
            SQL1_ &= ",DH.AC_FinancialYear_ID" & vbCrLf

            SQL1_ &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            SQL1_ &= ",U2.RowName AS UpdatedBy_N" & vbCrLf

            SQL1_ &= "FROM TR_ChequeRecH A " & vbCrLf
            SQL1_ &= "LEFT JOIN TR_Coffer C ON A.TR_Coffer_ID = C.RowID" & vbCrLf
            SQL1_ &= "LEFT JOIN GN_Person P ON A.GN_Person_ID = P.RowID" & vbCrLf
            SQL1_ &= "LEFT JOIN TR_Fix_ChequeRecAction FCRA ON A.TR_Fix_ChequeRecAction_ID = FCRA.RowID" & vbCrLf
            ' The detail join is limited by a fixed action id, so only detail rows with that
            ' action value are considered; a header with several such rows appears once per row.
            SQL1_ &= "LEFT JOIN TR_ChequeRecD CRD ON A.RowID = CRD.TR_ChequeRecH_ID AND CRD.TR_Fix_ChequeRecAction_ID = 1" & vbCrLf
            SQL1_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            SQL1_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            ' The document line join is limited by fixed AC_Fix_AutoDoc_ID and AutoDoc_Recognition
            ' values and matched on AutoDocID equal to the header RowID.
            SQL1_ &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 3 AND DD.AutoDoc_Recognition = 1" & vbCrLf
            SQL1_ &= "LEFT JOIN AC_DocH DH ON DD.AC_DocH_ID = DH.RowID" & vbCrLf
            SQL1_ &= "LEFT JOIN AC_FinancialYear FY ON DH.AC_FinancialYear_ID = FY.RowID" & vbCrLf

            ' Keeps only headers where that document line join found nothing; as long as
            ' AC_DocD.RowID is never NULL, the DD, DH and FY columns in every returned row are
            ' NULL.
            SQL1_ &= "WHERE (DD.RowID IS NULL)" & vbCrLf
            SQL1_ &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' A header with no matching detail row also passes, because the LEFT JOIN leaves
            ' CRD.TR_RecPayH_ID NULL.
            SQL1_ &= "AND (CRD.TR_RecPayH_ID IS NULL)" & vbCrLf
            SQL1_ &= vbCrLf

            Dim SQL_ As String = ""
            SQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL_ &= "SELECT * FROM " & vbCrLf
            SQL_ &= "(" & SQL1_ & ")Q" & vbCrLf
            SQL_ &= "WHERE (1=1) " & vbCrLf
            SQL_ &= Where_ & vbCrLf
            SQL_ &= vbCrLf


            dbConnection.Open()
            With dbCommand
                .Connection = dbConnection

                .CommandType = CommandType.Text
                .CommandText = SQL_
                ' Only the company is bound; there is no cheque type filter here, so Where_ has to
                ' narrow the list if needed.
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
            End With
            DbDataAdapter.SelectCommand = dbCommand
            DbDataAdapter.Fill(DS)
            '------------------------------------------
        Catch SqlExept As Data.SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExept.Message
                .ErrNumber = Err.Number & "/" & SqlExept.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
            End With

        Catch Exept As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
            End With
        Finally
            dbCommand.Dispose()
            DbDataAdapter.Dispose()
            If dbConnection.State = Data.ConnectionState.Open Then dbConnection.Close()
        End Try

        Return If(DS.Tables.Count > 0, DS.Tables(0), New DataTable)
    End Function

    ''' <summary>
    ''' Returns the TR_RecPayH_ID of the detail row that TR_ChequeRecD.Get_Min_RowID picks for this
    ''' header, or -1 when that row is not found.
    ''' </summary>
    Public Function Get_TR_RecPayH(ByVal RowID_ As Long) As Long
        Dim dbValue As Long = -1L
        Dim TR_ChequeRecD_ As New TR_ChequeRecD
        Dim DT_TR_ChequeRecD As DataTable

        ' Two calls on TR_ChequeRecD: the first picks a detail RowID for the header, the second
        ' loads that row.
        DT_TR_ChequeRecD = TR_ChequeRecD_.Select_By_RowID(TR_ChequeRecD_.Get_Min_RowID(RowID_))

        ' With no row the result stays -1; a NULL TR_RecPayH_ID is turned into -1 through the
        ' fallback passed to GetNumericValue.
        If DT_TR_ChequeRecD.Rows.Count > 0 Then
            dbValue = Convert.ToInt64( _
                WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue( _
                    DT_TR_ChequeRecD.Rows(0).Item("TR_RecPayH_ID"), -1))
        End If

        Return dbValue
    End Function

    ''' <summary>
    ''' Runs the checks in order: row exists, at most one detail row, then, if an accounting
    ''' document is linked, that document is not locked and belongs to the current financial year.
    ''' </summary>
    Public Function CanEdit(ByVal RowID_ As Long, _
                            ByVal IsShowErrMsg_ As Boolean) As Boolean

        Dim RetVal As Boolean = False
        ' Clearing first means Err_ holds only the reason from this check when False is returned.
        PublicVariables.Err_.ClearErr()


        ' A separate instance is enough because Select_By_RowID opens its own connection; a failed
        ' read gives an empty table and is reported as not found.
        Dim TR_ChequeRecH_ As New TR_ChequeRecH

        Dim DT As DataTable = TR_ChequeRecH_.Select_By_RowID(RowID_)

        ' The not-found message is set and RetVal stays False, skipping every later check.
        If DT.Rows.Count <= 0 Then
            PublicVariables.Err_.ErrDesc = "چک انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد"
        Else

            Dim TR_ChequeRecD_ As New TR_ChequeRecD
            ' A count of 1 passes; 2 or more blocks the edit.
            If TR_ChequeRecD_.Get_Count_RowID(RowID_) > 1 Then
                PublicVariables.Err_.ErrDesc = "بر روی این چک عملیات صورت پذیرفته است، امکان ویرایش وجود ندارد"
            Else
                Dim AC_DocD_ As New Accounting.AC_DocD
                Dim AC_DocH_ As New Accounting.AC_DocH

                ' -1 means no accounting document is linked, so the lock and year checks are
                ' skipped and the cheque is editable.
                Dim AC_DocH_ID As Long = AC_DocD_.Get_AC_DocH_ID( _
                                                    Enums.AC_Fix_AutoDoc.TR_ChequeRecH, RowID_)

                ' A linked document must be both unlocked and in the current financial year;
                ' either failure jumps to Line_Label with RetVal still False.
                If AC_DocH_ID <> -1 Then
                    Dim DT2 As DataTable = AC_DocH_.Select_By_RowID(AC_DocH_ID)
                    Dim AC_FinancialYear_ID As Long = -1
                    ' If the document row cannot be read, the year stays -1, which does not match
                    ' the current year's RowID unless that RowID is also -1, so the edit is
                    ' refused.
                    If DT2.Rows.Count > 0 Then AC_FinancialYear_ID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT2.Rows(0).Item("AC_FinancialYear_ID"), -1))

                    ' The lock check comes before the year check, so a locked document reports the
                    ' lock message even when its year is also wrong.
                    If General.Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID, False) Then
                        PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                        GoTo Line_Label
                    End If

                    ' Example: a document in year 7 while the current year is 8 fails here.
                    If AC_FinancialYear_ID <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                        PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان ویرایش وجود ندارد"
                        GoTo Line_Label
                    End If
                End If

                ' Reached only when every check above passed.
                RetVal = True
            End If

        End If

' Both the normal path and the GoTo jumps end here; the message is shown only for a refusal and
' only when the caller asks for it.
Line_Label:
        If Not RetVal And IsShowErrMsg_ Then PublicVariables.Err_.MsgErr()

        Return RetVal
    End Function

    ''' <summary>
    ''' Same checks and order as CanEdit, differing only in the wording of the refusal messages;
    ''' callers should run it before Delete_.
    ''' </summary>
    Public Function CanDelete(ByVal RowID_ As Long, _
                              ByVal IsShowErrMsg_ As Boolean) As Boolean

        Dim RetVal As Boolean = False
        PublicVariables.Err_.ClearErr()


        Dim TR_ChequeRecH_ As New TR_ChequeRecH

        Dim DT As DataTable = TR_ChequeRecH_.Select_By_RowID(RowID_)

        If DT.Rows.Count <= 0 Then
            PublicVariables.Err_.ErrDesc = "چک انتخاب شده در پایگاه داده یافت نشد، امکان حذف وجود ندارد"
        Else

            Dim TR_ChequeRecD_ As New TR_ChequeRecD
            ' As in CanEdit, a single detail row is allowed and two or more block the delete.
            If TR_ChequeRecD_.Get_Count_RowID(RowID_) > 1 Then
                PublicVariables.Err_.ErrDesc = "بر روی این چک عملیات صورت پذیرفته است، امکان حذف وجود ندارد"
            Else
                Dim AC_DocD_ As New Accounting.AC_DocD
                Dim AC_DocH_ As New Accounting.AC_DocH

                Dim AC_DocH_ID As Long = AC_DocD_.Get_AC_DocH_ID( _
                                                    Enums.AC_Fix_AutoDoc.TR_ChequeRecH, RowID_)

                ' No linked document (-1) lets the delete through after the detail count check.
                If AC_DocH_ID <> -1 Then
                    Dim DT2 As DataTable = AC_DocH_.Select_By_RowID(AC_DocH_ID)
                    Dim AC_FinancialYear_ID As Long = -1
                    If DT2.Rows.Count > 0 Then AC_FinancialYear_ID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT2.Rows(0).Item("AC_FinancialYear_ID"), -1))

                    If General.Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID, False) Then
                        PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                        GoTo Line_Label
                    End If

                    ' A document that could not be read leaves the year at -1 and is refused in
                    ' the same way as a document from another year.
                    If AC_FinancialYear_ID <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                        PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                        GoTo Line_Label
                    End If
                End If


                RetVal = True
            End If

        End If

' Common exit for success and refusals; MsgErr runs only when RetVal is False and IsShowErrMsg_ is
' True.
Line_Label:
        If Not RetVal And IsShowErrMsg_ Then PublicVariables.Err_.MsgErr()

        Return RetVal
    End Function


#End Region

  End Class
End Namespace
