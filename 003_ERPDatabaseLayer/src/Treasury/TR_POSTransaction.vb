' Reads and writes rows of the TR_POSTransaction table, which ties a card payment to a person, a
' POS account and, optionally, a receipt/payment header and an account transaction. Insert_,
' Update_ and Delete_ run on the connection and transaction held in the instance, so the caller
' controls commit and rollback. The querying read methods each open their own short-lived
' connection from CnString instead. Company and user come from the global CurrentCompanyInfo_ and
' CurrentUserInfo_. Methods with a Try block record failures in Err_ and return False, -1 or an
' empty table. CanEdit and CanDelete are the checks a caller runs before Update_ or Delete_.
Imports System.Data
Imports System.Data.SqlClient
Imports ERP_Common.AppErrors
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.FarsiDate
Imports WelmeviaLibrary.Common.Common
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports WelmeviaLibrary.WelmeviaSQL.SQL_Builder

Namespace Treasury
Public Class TR_POSTransaction
    ''' <summary>
    ''' Prefix joined with a method name into Err_.ErrRutine, so an error report names the method
    ''' that failed.
    ''' </summary>
    Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_POSTransaction."

    ''' <summary>
    ''' These column-name constants serve as the Fields entries passed to the SQL builders and are
    ''' also pasted into hand-written WHERE clauses, so a renamed database column must be changed
    ''' here to keep both uses in step.
    ''' </summary>
    Public Const TableName_ As String = "TR_POSTransaction"
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const TR_BankAccountPOS_ID As String = "TR_BankAccountPOS_ID"
    Public Const GN_Person_ID As String = "GN_Person_ID"
    Public Const TR_RecPayH_ID As String = "TR_RecPayH_ID"
    Public Const Tot As String = "Tot"
    Public Const FDate As String = "FDate"
    Public Const Babat As String = "Babat"
    Public Const CardBankName As String = "CardBankName"
    Public Const CardNo As String = "CardNo"
    Public Const CardOwnerName As String = "CardOwnerName"
    Public Const BN_AccountTransaction_ID As String = "BN_AccountTransaction_ID"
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
    ''' Used only by Insert_, Update_ and Delete_; the read methods ignore both fields and use their
    ''' own connection, so they read outside whatever transaction these hold.
    ''' </summary>
    Dim Transaction_ As SqlTransaction
    Dim Connection_ As SqlConnection
    Public Property Transaction() As SqlTransaction
        Set(ByVal Value As SqlTransaction)
            Transaction_ = Value
        End Set
        Get
            Return Transaction_
        End Get
    End Property
    Public Property Connection() As SqlConnection
        Set(ByVal Value As SqlConnection)
            Connection_ = Value
        End Set
        Get
            Return Connection_
        End Get
    End Property

    ''' <summary>
    ''' Use this constructor before any write; the parameterless one leaves Connection and
    ''' Transaction at Nothing until the properties are set.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Me.Transaction = _Transaction
        Me.Connection = _Connection
    End Sub
    Public Sub New()
    End Sub


    ''' <summary>
    ''' Adds one row and returns True when the server reports at least one affected row. False means
    ''' either that nothing was inserted or that an exception was recorded in Err_, so callers read
    ''' Err_ to tell the two apart.
    ''' </summary>
    Public Function Insert_(ByVal GN_Person_ID_ As Long _
                        , ByVal TR_BankAccountPOS_ID_ As Long _
                        , ByVal Tot_ As Decimal _
                        , ByVal Babat_ As String _
                        , ByVal FDate_ As String _
                        , ByVal CardBankName_ As String _
                        , ByVal CardNo_ As String _
                        , ByVal CardOwnerName_ As String _
                        , ByVal RowDesc_ As String _
                        , ByVal TR_RecPayH_ID_ As Object _
                        , ByVal BN_AccountTransaction_ID_ As Object _
                        , ByVal UniqueIdentifierValue_ As String _
                        ) As Boolean
        Dim Ret_Is_OK As Boolean = False
        Dim SqlCmd As New SqlCommand


        Try
            ' The two link IDs arrive as Object so that the sentinel -1 can be replaced by
            ' DBNull.Value, which stores NULL for "not linked"; e.g. -1 for TR_RecPayH_ID_ writes
            ' NULL, while 57 writes 57. Get_TR_RecPayH and Get_BN_AccountTransaction_ID map NULL
            ' back to -1.
            If TR_RecPayH_ID_ = -1 Then
                TR_RecPayH_ID_ = DBNull.Value
            End If
            If BN_AccountTransaction_ID_ = -1 Then
                BN_AccountTransaction_ID_ = DBNull.Value
            End If
            ' Company and inserting user come from the global session objects rather than from
            ' parameters, so the row belongs to whichever company is current when the call is
            ' made.
            Dim _GN_Company_ID As Integer = CInt(CurrentCompanyInfo_.RowID)
            Dim _CurrentUser As Integer = CInt(CurrentUserInfo_.RowID)
            ' Insert date and time are taken from the client machine as formatted strings, not
            ' from the server clock.
            Dim FDateInsert_ As String = strFarsiDate
            Dim FTimeInsert_ As String = MyFormatTime()

            ' Fields and Values are matched by position: the nth column name receives the nth
            ' value, so an entry added to one array must go at the same index in the other.
            Dim Fields() As Object = {GN_Company_ID _
                                        , GN_Person_ID _
                                        , TR_BankAccountPOS_ID _
                                        , Tot _
                                        , Babat _
                                        , FDate _
                                        , CardBankName _
                                        , CardNo _
                                        , CardOwnerName _
                                        , RowDesc _
                                        , UniqueIdentifierValue _
                                        , TR_RecPayH_ID _
                                        , BN_AccountTransaction_ID _
                                        , InsertedBy _
                                        , FDateInsert _
                                        , FTimeInsert}

            Dim Values() As Object = {_GN_Company_ID _
                                        , GN_Person_ID_ _
                                        , TR_BankAccountPOS_ID_ _
                                        , Tot_ _
                                        , Babat_ _
                                        , FDate_ _
                                        , CardBankName_ _
                                        , CardNo_ _
                                        , CardOwnerName_ _
                                        , RowDesc_ _
                                        , UniqueIdentifierValue_ _
                                        , TR_RecPayH_ID_ _
                                        , BN_AccountTransaction_ID_ _
                                        , _CurrentUser _
                                        , FDateInsert_ _
                                        , FTimeInsert_}
            ' The builder returns the command that is actually run; the Finally block disposes
            ' whatever command SqlCmd holds at that point.
            SqlCmd = Build_Insert_Command(TableName_, Fields, Values)

            With SqlCmd
                ' The command runs on the instance's connection and transaction, so the insert
                ' commits or rolls back together with the caller's other work in that transaction.
                .Connection = Connection_
                .Transaction = Transaction_
                Dim RowAffected As Integer = SqlCmd.ExecuteNonQuery()
                If RowAffected > 0 Then
                    Ret_Is_OK = True
                End If
            End With

        Catch Sqx As SqlException
            ' A SQL error stores the server message and an "Err.Number/ErrorCode" pair, and any
            ' other exception falls to the next handler. Neither handler rethrows, so the method
            ' still returns False.
            With Err_
                .ErrDesc = Sqx.Message
                .ErrNumber = Err.Number & "/" & Sqx.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch Exp As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            SqlCmd.Dispose()
        End Try
        Return Ret_Is_OK
    End Function

    ''' <summary>
    ''' Rewrites the editable columns of the row with RowID_ and updates its audit columns. Company,
    ''' both link IDs and UniqueIdentifierValue are left as inserted. Call CanEdit first, because
    ''' this method does not refuse rows that are linked to an account transaction.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long _
                        , ByVal GN_Person_ID_ As Long _
                        , ByVal TR_BankAccountPOS_ID_ As Long _
                        , ByVal Tot_ As Decimal _
                        , ByVal Babat_ As String _
                        , ByVal FDate_ As String _
                        , ByVal CardBankName_ As String _
                        , ByVal CardNo_ As String _
                        , ByVal CardOwnerName_ As String _
                        , ByVal RowDesc_ As String _
                        ) As Boolean
        Dim Ret_Is_OK As Boolean = False
        Dim SqlCmd As New SqlCommand


        Try
            Dim _CurrentUser As Integer = CInt(CurrentUserInfo_.RowID)
            Dim FDateUpdate_ As String = strFarsiDate
            Dim FTimeUpdate_ As String = MyFormatTime()

            ' These two values are SQL expressions tagged with the <<Sql_Keyword>> prefix, not
            ' data. By position in the arrays, GETDATE() goes to UpdateServerDateTime (whatever
            ' the variable's name says) and RowUpdateVersion + 1 goes to RowUpdateVersion, so each
            ' successful update raises the version by one, e.g. from 3 to 4.
            Dim EqFTimeUpdate As String = "<<Sql_Keyword>> " & "GETDATE() "
            Dim EqRowUpdateVersion As String = "<<Sql_Keyword>> " & "(RowUpdateVersion + 1) "

            Dim Fields() As Object = {GN_Person_ID _
                                        , TR_BankAccountPOS_ID _
                                        , Tot _
                                        , Babat _
                                        , FDate _
                                        , CardBankName _
                                        , CardNo _
                                        , CardOwnerName _
                                        , RowDesc _
                                        , UpdatedBy _
                                        , FDateUpdate _
                                        , FTimeUpdate _
                                        , UpdateServerDateTime _
                                        , RowUpdateVersion}

            Dim Values() As Object = {GN_Person_ID_ _
                                        , TR_BankAccountPOS_ID_ _
                                        , Tot_ _
                                        , Babat_ _
                                        , FDate_ _
                                        , CardBankName_ _
                                        , CardNo_ _
                                        , CardOwnerName_ _
                                        , RowDesc_ _
                                        , _CurrentUser _
                                        , FDateUpdate_ _
                                        , FTimeUpdate_ _
                                        , EqFTimeUpdate _
                                        , EqRowUpdateVersion}
            ' The WHERE text names @RowID, whose value is attached to the returned command just
            ' below. Fields and Values keep the same positional pairing as in Insert_.
            SqlCmd = Build_Update_Command(TableName_, Fields, Values, "(" & RowID & " = @" & RowID & ")")

            With SqlCmd
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)

                ' Zero affected rows, e.g. for a RowID that was already deleted, gives False
                ' without this method writing to Err_.
                Dim RowAffected As Integer = SqlCmd.ExecuteNonQuery()
                If RowAffected > 0 Then
                    Ret_Is_OK = True
                End If
            End With

        Catch Sqx As SqlException
            With Err_
                .ErrDesc = Sqx.Message
                .ErrNumber = Err.Number & "/" & Sqx.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch Exp As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            SqlCmd.Dispose()
        End Try
        Return Ret_Is_OK
    End Function

    ''' <summary>
    ''' Deletes by RowID through the positional pair {RowID}/{RowID_}, on the instance's connection
    ''' and transaction, and returns True only when a row was removed. None of CanDelete's checks
    ''' are applied here.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Dim Ret_Is_OK As Boolean = False
        Dim SqlCmd As New SqlCommand

        Try
            Dim Fields() As Object = {RowID}
            Dim Values() As Object = {RowID_}
            SqlCmd = Build_Delete_Command(TableName_, Fields, Values)
            With SqlCmd
                .Connection = Connection_
                .Transaction = Transaction_
                Dim RowAffected As Integer = SqlCmd.ExecuteNonQuery()
                If RowAffected > 0 Then
                    Ret_Is_OK = True
                End If
            End With

        Catch Sqx As SqlException
            With Err_
                .ErrDesc = Sqx.Message
                .ErrNumber = Err.Number & "/" & Sqx.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch Exp As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            SqlCmd.Dispose()
        End Try
        Return Ret_Is_OK
    End Function

    ''' <summary>
    ''' Reads one row by primary key on a new connection from CnString, which the Finally block
    ''' closes. CanEdit, CanDelete and both Get_ helpers rely on this lookup.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim DtSet As New DataSet
        Dim SqlDa As New SqlDataAdapter
        Dim SqlCn As New SqlConnection(CnString)
        Dim SqlCmd As New SqlCommand

        Try
            SqlCn.Open()
            SqlCmd = Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)
            With SqlCmd
                .Connection = SqlCn
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            SqlDa.SelectCommand = SqlCmd
            SqlDa.Fill(DtSet)

        Catch Sqx As SqlException
            With Err_
                .ErrDesc = Sqx.Message
                .ErrNumber = Err.Number & "/" & Sqx.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Catch Exp As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Finally
            SqlCmd.Dispose()
            SqlDa.Dispose()
            If SqlCn.State = ConnectionState.Open Then
                SqlCn.Close()
            End If
        End Try
        ' For a missing row, Fill still creates a table with zero rows. Tables.Count is 0 only
        ' when an exception stopped the method before Fill, and in that case a fresh empty table
        ' is returned, so callers can test Rows.Count without checking for Nothing.
        If DtSet.Tables.Count = 0 Then Return New DataTable
        Return DtSet.Tables(0)
    End Function

    ''' <summary>
    ''' Lists the current company's rows whose FDate lies between FDate1_ and FDate2_, with display
    ''' names joined in. Passing -1 (or any negative value) for the POS or person argument drops
    ''' that filter, and Where_ is appended as extra SQL after the outer "WHERE (1=1)".
    ''' </summary>
    Public Function Select_All(ByVal TR_BankAccountPOS_ID_ As Long, ByVal GN_Person_ID_ As Long, ByVal FDate1_ As String, ByVal FDate2_ As String, ByVal Where_ As String) As DataTable
        Dim DtSet As New DataSet
        Dim SqlDa As New SqlDataAdapter
        Dim SqlCn As New SqlConnection(CnString)
        Dim SqlCmd As New SqlCommand

        Try

            Dim Str_Select As String = ""
            Str_Select &= "SELECT A.*" & vbCrLf
            Str_Select &= ",BAP.RowName AS TR_BankAccountPOS_ID_N" & vbCrLf
            Str_Select &= ",BA.RowCode AS TR_BankAccount_ID_C" & vbCrLf
            Str_Select &= ",BA.RowName AS TR_BankAccount_ID_N" & vbCrLf
            Str_Select &= ",P.RowCode AS GN_Person_ID_C" & vbCrLf
            Str_Select &= ",P.RowName AS GN_Person_ID_N" & vbCrLf
            ' Builds a document label from the type name, a space and DocNo. When the row has no
            ' receipt/payment header, both joins yield NULL and the label is NULL.
            Str_Select &= ",FRPT.RowName + N' ' + CAST(RPH.DocNo AS NVARCHAR(100)) AS TR_RecPayH_DocNo " & vbCrLf
            Str_Select &= vbCrLf
            Str_Select &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            Str_Select &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
            Str_Select &= "FROM TR_POSTransaction A " & vbCrLf
            Str_Select &= "LEFT JOIN TR_BankAccountPOS BAP ON A.TR_BankAccountPOS_ID = BAP.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN TR_BankAccount BA ON BAP.TR_BankAccount_ID = BA.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN GN_Person P ON A.GN_Person_ID = P.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN TR_RecPayH RPH ON A.TR_RecPayH_ID = RPH.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN TR_Fix_RecPayType FRPT ON RPH.TR_Fix_RecPayType_ID = FRPT.RowID" & vbCrLf

            ' BETWEEN is inclusive at both ends and compares strings here, so both bounds must use
            ' the same fixed, zero-padded format as the stored FDate values for the range to come
            ' out right.
            Str_Select &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Select &= "AND (A.FDate BETWEEN @FDate1 AND @FDate2)" & vbCrLf
            ' The optional filters follow the same -1 convention as Insert_; e.g.
            ' TR_BankAccountPOS_ID_ = 4 adds the POS condition, while -1 leaves it out.
            If TR_BankAccountPOS_ID_ > -1 Then
                Str_Select &= "AND (A.TR_BankAccountPOS_ID = @TR_BankAccountPOS_ID)" & vbCrLf
            End If
            If GN_Person_ID_ > -1 Then
                Str_Select &= "AND (A.GN_Person_ID = @GN_Person_ID)" & vbCrLf
            End If
            Str_Select &= vbCrLf

            Dim SqlStr As String = ""
            ' The isolation level is set on this method's own connection, so the query can return
            ' rows that other sessions have written but not yet committed.
            SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SqlStr &= "SELECT * FROM " & vbCrLf
            ' Wrapping the joined query as the derived table Q lets Where_ filter on computed
            ' alias columns such as GN_Person_ID_N or TR_RecPayH_DocNo. Where_ must therefore
            ' begin with a connective such as AND and use Q's column names.
            SqlStr &= "(" & Str_Select & ")Q" & vbCrLf
            SqlStr &= "WHERE (1=1) " & vbCrLf
            SqlStr &= Where_ & vbCrLf
            SqlStr &= vbCrLf

            SqlCn.Open()

            With SqlCmd
                .Connection = SqlCn
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                ' All five parameters are added even when their filter was not emitted; the server
                ' ignores parameters that the text does not reference.
                .Parameters.AddWithValue("@TR_BankAccountPOS_ID", TR_BankAccountPOS_ID_)
                .Parameters.AddWithValue("@GN_Person_ID", GN_Person_ID_)
                .Parameters.AddWithValue("@FDate1", FDate1_)
                .Parameters.AddWithValue("@FDate2", FDate2_)
            End With

            SqlDa.SelectCommand = SqlCmd
            SqlDa.Fill(DtSet)

        Catch Sqx As SqlException
            With Err_
                .ErrDesc = Sqx.Message
                .ErrNumber = Err.Number & "/" & Sqx.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Catch Exp As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Finally
            SqlCmd.Dispose()
            SqlDa.Dispose()
            If SqlCn.State = ConnectionState.Open Then
                SqlCn.Close()
            End If
        End Try
        If DtSet.Tables.Count = 0 Then Return New DataTable
        Return DtSet.Tables(0)
    End Function


    Public Function Select_For_AutoDoc(ByVal Where_ As String) As DataTable
        Dim DtSet As New DataSet
        Return DtSet.Tables(0)
    End Function

    ''' <summary>
    ''' Returns the row's stored TR_RecPayH_ID, or -1 when the row is missing, the column is NULL or
    ''' the lookup failed. Here -1 carries the same "not linked" meaning that Insert_ turns into
    ''' NULL.
    ''' </summary>
    Public Function Get_TR_RecPayH(ByVal RowID_ As Long) As Long
        Dim Ret_ As Long = -1
        Dim Dt As DataTable = Select_By_RowID(RowID_)
        If Dt.Rows.Count > 0 Then
            Ret_ = CLng(GetNumericValue(Dt.Rows(0)(TR_RecPayH_ID), -1D))
        End If
        Return Ret_
    End Function

    ''' <summary>
    ''' Same lookup as Get_TR_RecPayH, for BN_AccountTransaction_ID. CanEdit and CanDelete treat any
    ''' result other than -1 as a row tied to an account transaction.
    ''' </summary>
    Public Function Get_BN_AccountTransaction_ID(ByVal RowID_ As Long) As Long
        Dim Ret_ As Long = -1
        Dim Dt As DataTable = Select_By_RowID(RowID_)
        If Dt.Rows.Count > 0 Then
            Ret_ = CLng(GetNumericValue(Dt.Rows(0)(BN_AccountTransaction_ID), -1D))
        End If
        Return Ret_
    End Function

    ''' <summary>
    ''' Reverse lookup within the current company: finds the row of this table that points at a
    ''' given account transaction, or returns -1 when none matches or the query fails.
    ''' </summary>
    Public Function Get_RowID_By_BN_AccountTransaction_ID(ByVal BN_AccountTransaction_ID_ As Long) As Long
        Dim Ret_ As Long = -1
        Dim SqlCn As New SqlConnection(CnString)
        Dim SqlCmd As New SqlCommand
        Try

            Dim SqlStr As String = ""
            SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' TOP 1 has no ORDER BY, so if several rows share the same BN_AccountTransaction_ID,
            ' which RowID comes back is not fixed.
            SqlStr &= "SELECT TOP 1 A.RowID" & vbCrLf
            SqlStr &= "FROM TR_POSTransaction A" & vbCrLf
            SqlStr &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SqlStr &= "AND (A.BN_AccountTransaction_ID = @BN_AccountTransaction_ID)" & vbCrLf
            SqlStr &= vbCrLf

            SqlCn.Open()

            With SqlCmd
                .Connection = SqlCn
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@BN_AccountTransaction_ID", BN_AccountTransaction_ID_)
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
            End With

            ' ExecuteScalar returns Nothing when no row matches, and the -1 fallback turns that
            ' into -1.
            Ret_ = CLng(GetNumericValue(SqlCmd.ExecuteScalar, -1D))

        Catch Sqx As SqlException
            With Err_
                .ErrDesc = Sqx.Message
                .ErrNumber = Err.Number & "/" & Sqx.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_RowID_By_BN_AccountTransaction_ID"
            End With
        Catch Exp As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_RowID_By_BN_AccountTransaction_ID"
            End With
        Finally
            SqlCmd = Nothing
            If SqlCn.State = ConnectionState.Open Then
                SqlCn.Close()
            End If
        End Try
        Return Ret_
    End Function

    ''' <summary>
    ''' Reports whether the row may be edited: it must exist, and it must not be linked to an
    ''' account transaction. The reason for a refusal is left in Err_.ErrDesc and shown through
    ''' Err_.MsgErr only when IsShowErrMsg_ is True.
    ''' </summary>
    Public Function CanEdit(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
        Dim Ret_CanEdit As Boolean = False
        Dim Dt As DataTable

        ' Clearing first stops an old error from an earlier call from being shown. If
        ' Select_By_RowID fails, its empty table leads to the not-found message, which replaces
        ' the description it recorded.
        Err_.ClearErr()
        Dt = Select_By_RowID(RowID_)
        ' Missing rows are refused first. Get_BN_AccountTransaction_ID then reads the same row a
        ' second time, so this check costs two queries.
        If Dt.Rows.Count <= 0 Then
            With Err_
                .ErrDesc = "برگه انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد"
            End With
        ElseIf Get_BN_AccountTransaction_ID(RowID_) <> -1 Then
            With Err_
                .ErrDesc = "برگه انتخاب شده بصورت اتوماتیک از طریق سیستم بانکداری تولید شده است، امکان ویرایش وجود ندارد"
            End With
        Else
            Ret_CanEdit = True
        End If

        If Not Ret_CanEdit And IsShowErrMsg_ Then
            Err_.MsgErr()
        End If

        Return Ret_CanEdit
    End Function

    ''' <summary>
    ''' Applies the same two rules and the same message handling as CanEdit, with delete wording.
    ''' Delete_ enforces neither rule, so callers run this check first.
    ''' </summary>
    Public Function CanDelete(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
        Dim Ret_Can_ As Boolean = False
        Dim Dt As DataTable

        Err_.ClearErr()
        Dt = Select_By_RowID(RowID_)
        ' E.g. a row whose BN_AccountTransaction_ID is 812 is refused with the second message,
        ' while a row with NULL there yields -1 and passes.
        If Dt.Rows.Count <= 0 Then
            With Err_
                .ErrDesc = "برگه انتخاب شده در پایگاه داده یافت نشد، امکان حذف وجود ندارد"
            End With
        ElseIf Get_BN_AccountTransaction_ID(RowID_) <> -1 Then
            With Err_
                .ErrDesc = "برگه انتخاب شده بصورت اتوماتیک از طریق سیستم بانکداری تولید شده است، امکان حذف وجود ندارد"
            End With
        Else
            Ret_Can_ = True
        End If

        If Not Ret_Can_ And IsShowErrMsg_ Then
            Err_.MsgErr()
        End If

        Return Ret_Can_
    End Function

End Class
End Namespace
