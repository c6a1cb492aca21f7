' Reads and writes rows of the TR_Cash table, which holds cash entries for the current company.
' Each entry links to a coffer and a person, and may also link to a receipt/payment header and a
' bank account transaction. Insert_, Update_, Delete_ and Delete_By_BN_AccountTransaction_ID run
' on the caller's Connection and Transaction, so they join whatever unit of work the caller has
' open. Every query method opens and closes its own connection from
' ERP_Common.PublicVariables.CnString. No method throws on a caught failure. Instead it writes the
' details into the shared ERP_Common.PublicVariables.Err_ and returns its default result, so
' callers must check the return value and then read Err_. CanEdit and CanDelete build on
' Select_By_RowID and the accounting layer to block changes to entries whose posted accounting
' document is locked or belongs to another financial year.
Namespace Treasury

Public Class TR_Cash
    ''' <summary>
    ''' Prefix for Err_.ErrRutine, so a recorded error names the failing routine, for example
    ''' "ERP_DatabaseLayer.Treasury.TR_Cash.Insert_".
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_Cash."

    ''' <summary>
    ''' Table name passed to the SQL_Builder calls; the hand-written queries below spell TR_Cash out
    ''' themselves.
    ''' </summary>
    Public Const TableName_ As String = "TR_Cash"

    ''' <summary>
    ''' Column-name constants serve both as column names in built commands and as keys when reading
    ''' DataRow values, as in Get_TR_RecPayH and CanEdit.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const TR_Coffer_ID As String = "TR_Coffer_ID"
    Public Const TR_Fix_CashType_ID As String = "TR_Fix_CashType_ID"
    Public Const GN_Person_ID As String = "GN_Person_ID"
    Public Const TR_RecPayH_ID As String = "TR_RecPayH_ID"
    Public Const BN_AccountTransaction_ID As String = "BN_AccountTransaction_ID"
    Public Const DocNo As String = "DocNo"
    Public Const Tot As String = "Tot"
    Public Const FDate As String = "FDate"
    Public Const Babat As String = "Babat"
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

#Region " ***** Transaction & Connection ***** "

    ''' <summary>
    ''' Caller-supplied transaction, attached to every insert, update and delete command; the query
    ''' methods ignore it.
    ''' </summary>
    Private Transaction_ As SqlClient.SqlTransaction
    Public Property Transaction() As SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal Value As SqlClient.SqlTransaction)
            Transaction_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Caller-supplied open connection for the write methods. With the parameterless constructor it
    ''' stays Nothing until the property is set, and any write reached before that fails into Err_
    ''' and returns False.
    ''' </summary>
    Private Connection_ As SqlClient.SqlConnection
    Public Property Connection() As SqlClient.SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal Value As SqlClient.SqlConnection)
            Connection_ = Value
        End Set
    End Property

#End Region

#Region " ***** New ***** "
    ''' <summary>
    ''' Takes the transaction and connection that Insert_, Update_ and the delete methods will run
    ''' on. They must belong together, as SqlCommand requires.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    ''' <summary>
    ''' Leaves Transaction and Connection unset; enough for callers that only use the query and
    ''' check methods, which open their own connections.
    ''' </summary>
    Public Sub New()

    End Sub
#End Region

#Region " ***** Public Methods ***** "


    ''' <summary>
    ''' Overload for entries not tied to a bank account transaction; forwards -1 in that slot, which
    ''' the full overload turns into NULL.
    ''' </summary>
    Public Function Insert_( _
              ByVal TR_Fix_CashType_ID_ As ERP_Common.Enums.TR_Fix_CashType, ByVal GN_Person_ID_ As Long, _
               ByVal TR_Coffer_ID_ As Long, _
               ByVal Tot_ As Decimal, _
               ByVal Babat_ As String, _
               ByVal FDate_ As String, _
               ByVal DocNo_ As Long, _
               ByVal RowDesc_ As String, _
               ByVal TR_RecPayH_ID_ As Object, _
               ByVal UniqueIdentifierValue_ As String _
              ) As Boolean
        ' Example: a call with TR_RecPayH_ID_ = -1 stores NULL in both TR_RecPayH_ID and
        ' BN_AccountTransaction_ID.
        Return Insert_(TR_Fix_CashType_ID_, GN_Person_ID_, TR_Coffer_ID_, Tot_, Babat_, FDate_, DocNo_, RowDesc_, TR_RecPayH_ID_, -1, UniqueIdentifierValue_)
    End Function

    ''' <summary>
    ''' Inserts one cash row stamped with the current company, user and Farsi insert date/time. It
    ''' returns True only when the command reports at least one affected row, and False on any
    ''' caught error.
    ''' </summary>
    Public Function Insert_(ByVal TR_Fix_CashType_ID_ As ERP_Common.Enums.TR_Fix_CashType, ByVal GN_Person_ID_ As Long, ByVal TR_Coffer_ID_ As Long, ByVal Tot_ As Decimal, ByVal Babat_ As String, ByVal FDate_ As String, ByVal DocNo_ As Long, ByVal RowDesc_ As String, ByVal TR_RecPayH_ID_ As Object, ByVal BN_AccountTransaction_ID_ As Object, ByVal UniqueIdentifierValue_ As String) As Boolean
        Dim InsertCommand_ As New SqlClient.SqlCommand
        Dim InsertReturn_ As Boolean = False

        Try
            ' The two link columns take -1 as the "no link" sentinel and are written as DBNull, so
            ' a missing link is stored as NULL rather than -1. Select_For_AutoDoc relies on that
            ' for TR_RecPayH_ID when it tests for IS NULL.
            If TR_RecPayH_ID_ = -1 Then TR_RecPayH_ID_ = DBNull.Value
            If BN_AccountTransaction_ID_ = -1 Then BN_AccountTransaction_ID_ = DBNull.Value

            ' Company and user come from shared session state rather than parameters, so an insert
            ' always belongs to whoever is currently logged in.
            Dim GN_Company_ID_ As Integer = ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID
            Dim InsertedBy_ As Integer = ERP_Common.PublicVariables.CurrentUserInfo_.RowID
            Dim FDateInsert_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime
            ' ColumnNames_ and ColumnValues_ are matched by position; adding a column means adding
            ' its name and value at the same index in both arrays.
            Dim ColumnNames_() As Object = {GN_Company_ID, GN_Person_ID, TR_Coffer_ID, TR_Fix_CashType_ID, Tot, Babat, FDate, DocNo, RowDesc, UniqueIdentifierValue, TR_RecPayH_ID, BN_AccountTransaction_ID, InsertedBy, FDateInsert, FTimeInsert}
            Dim ColumnValues_() As Object = {GN_Company_ID_, GN_Person_ID_, TR_Coffer_ID_, TR_Fix_CashType_ID_, Tot_, Babat_, FDate_, DocNo_, RowDesc_, UniqueIdentifierValue_, TR_RecPayH_ID_, BN_AccountTransaction_ID_, InsertedBy_, FDateInsert_, FTimeInsert_}
            ' Replaces the command created above with the one built from the table, names and
            ' values; the Finally block disposes this built command.
            InsertCommand_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, ColumnNames_, ColumnValues_)

            With InsertCommand_
                .Connection = Connection_
                .Transaction = Transaction_

                ' Runs inside Transaction_, so the row is only permanent once the caller commits.
                Dim InsertAffectedRows_ As Integer = InsertCommand_.ExecuteNonQuery()
                If InsertAffectedRows_ > 0 Then
                    InsertReturn_ = True
                End If
            End With

        Catch Ex_ As SqlClient.SqlException
            ' For SQL errors the number is stored as "Err.Number/ErrorCode" text, for example
            ' "5/-2146232060", while other errors keep Err.Number alone.
            Dim ErrObj_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            ErrObj_.ErrDesc = Ex_.Message
            ErrObj_.ErrNumber = Err.Number & "/" & Ex_.ErrorCode
            ErrObj_.ErrRutine = ClassFullName_ & "Insert_"
        Catch Ex_ As Exception
            ' Generic failures, such as an unset Connection_, take their description from the VB
            ' Err object rather than from Ex_.
            Dim ErrObj_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            ErrObj_.ErrDesc = Err.Description
            ErrObj_.ErrNumber = Err.Number
            ErrObj_.ErrRutine = ClassFullName_ & "Insert_"
        Finally
            ' Runs on both success and failure; the connection and transaction stay open because
            ' the caller owns them.
            InsertCommand_.Dispose()
        End Try

        ' False means either no row was written or an error was recorded in Err_.
        Return InsertReturn_

    End Function

    ''' <summary>
    ''' Rewrites the editable fields of the row RowID_. Company, cash type, receipt/payment header
    ''' and bank transaction link are left as they were, so a row cannot change type through this
    ''' method.
    ''' </summary>
    Public Function Update_( _
                         ByVal RowID_ As Long, _
                         ByVal GN_Person_ID_ As Long, _
                          ByVal TR_Coffer_ID_ As Long, _
                          ByVal Tot_ As Decimal, _
                          ByVal Babat_ As String, _
                          ByVal FDate_ As String, _
                          ByVal DocNo_ As Long, _
                          ByVal RowDesc_ As String _
                         ) As Boolean
        Dim UpdateCommand_ As New SqlClient.SqlCommand
        Dim UpdateReturn_ As Boolean = False

        Try
            ' Update stamps use the current session user and the client-side Farsi date and time.
            Dim UpdatedBy_ As Integer = ERP_Common.PublicVariables.CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime
            ' These two values hold SQL text behind a marker prefix rather than literal data, so
            ' the server time stamp and the version bump depend on Build_Update_Command
            ' recognising that prefix.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            ' Example: a row with RowUpdateVersion 3 is left with 4 after a successful update.
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
            ' Names and values are paired by position, as in Insert_.
            Dim ColumnNames_() As Object = {GN_Person_ID, TR_Coffer_ID, Tot, Babat, FDate, DocNo, RowDesc, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
            Dim ColumnValues_() As Object = {GN_Person_ID_, TR_Coffer_ID_, Tot_, Babat_, FDate_, DocNo_, RowDesc_, UpdatedBy_, FDateUpdate_, FTimeUpdate_, UpdateServerDateTime_, RowUpdateVersion_}
            ' The WHERE text refers to @RowID, which the builder is not given; the parameter is
            ' added on the returned command below.
            UpdateCommand_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, ColumnNames_, ColumnValues_, "(RowID = @RowID)")

            With UpdateCommand_
                .Connection = Connection_
                .Transaction = Transaction_
                ' Without this parameter the command fails on execution and the error lands in
                ' Err_.
                .Parameters.AddWithValue("@RowID", RowID_)
                Dim UpdateAffectedRows_ As Integer = UpdateCommand_.ExecuteNonQuery()
                ' Zero affected rows, for example for a RowID that no longer exists, returns False
                ' without recording an error.
                If UpdateAffectedRows_ > 0 Then
                    UpdateReturn_ = True
                End If
            End With

        Catch Ex_ As SqlClient.SqlException
            Dim ErrObj_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            ErrObj_.ErrDesc = Ex_.Message
            ErrObj_.ErrNumber = Err.Number & "/" & Ex_.ErrorCode
            ErrObj_.ErrRutine = ClassFullName_ & "Update_"
        Catch Ex_ As Exception
            Dim ErrObj_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            ErrObj_.ErrDesc = Err.Description
            ErrObj_.ErrNumber = Err.Number
            ErrObj_.ErrRutine = ClassFullName_ & "Update_"
        Finally
            UpdateCommand_.Dispose()
        End Try

        Return UpdateReturn_

    End Function

    ''' <summary>
    ''' Deletes the single row RowID_ inside the caller's transaction. It returns True only when a
    ''' row was removed, so an already-deleted RowID gives False with no error in Err_.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Dim DeleteCommand_ As New SqlClient.SqlCommand
        Dim DeleteReturn_ As Boolean = False

        Try
            ' The key column and its value are handed to the builder as one-element arrays matched
            ' by position.
            Dim ColumnNames_() As Object = {RowID}
            Dim ColumnValues_() As Object = {RowID_}
            DeleteCommand_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, ColumnNames_, ColumnValues_)

            With DeleteCommand_
                .Connection = Connection_
                .Transaction = Transaction_

                Dim DeleteAffectedRows_ As Integer = DeleteCommand_.ExecuteNonQuery()
                If DeleteAffectedRows_ > 0 Then
                    DeleteReturn_ = True
                End If
            End With

        Catch Ex_ As SqlClient.SqlException
            Dim ErrObj_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            ErrObj_.ErrDesc = Ex_.Message
            ErrObj_.ErrNumber = Err.Number & "/" & Ex_.ErrorCode
            ErrObj_.ErrRutine = ClassFullName_ & "Delete_"
        Catch Ex_ As Exception
            Dim ErrObj_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            ErrObj_.ErrDesc = Err.Description
            ErrObj_.ErrNumber = Err.Number
            ErrObj_.ErrRutine = ClassFullName_ & "Delete_"
        Finally
            DeleteCommand_.Dispose()
        End Try

        Return DeleteReturn_

    End Function

    ''' <summary>
    ''' Returns every TR_Cash column for one row, or an empty table when the row is missing or the
    ''' query fails. It runs on its own connection, outside Transaction_.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim SelectCommand_ As New SqlClient.SqlCommand
        Dim SelectDataAdapter_ As New SqlClient.SqlDataAdapter
        Dim SelectDataSet_ As New DataSet
        ' A fresh connection from the shared connection string; it is closed in Finally only if
        ' Open succeeded.
        Dim SelectConnection_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)

        Try
            SelectConnection_.Open()
            ' The filter text names @RowID, which is supplied two lines below rather than by the
            ' builder.
            SelectCommand_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With SelectCommand_
                .Connection = SelectConnection_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            SelectDataAdapter_.SelectCommand = SelectCommand_
            SelectDataAdapter_.Fill(SelectDataSet_)

        Catch Ex_ As SqlClient.SqlException
            Dim ErrObj_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            ErrObj_.ErrDesc = Ex_.Message
            ErrObj_.ErrNumber = Err.Number & "/" & Ex_.ErrorCode
            ErrObj_.ErrRutine = ClassFullName_ & "Select_By_RowID"
        Catch Ex_ As Exception
            Dim ErrObj_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            ErrObj_.ErrDesc = Err.Description
            ErrObj_.ErrNumber = Err.Number
            ErrObj_.ErrRutine = ClassFullName_ & "Select_By_RowID"
        Finally
            SelectCommand_.Dispose()
            SelectDataAdapter_.Dispose()
            If SelectConnection_.State = ConnectionState.Open Then
                SelectConnection_.Close()
            End If
        End Try

        ' Callers such as CanEdit test Rows.Count, so a failure and a missing row both come back
        ' as a table with no rows.
        If SelectDataSet_.Tables.Count = 0 Then Return New DataTable
        Return SelectDataSet_.Tables(0)
    End Function

    ''' <summary>
    ''' Lists cash rows of one type for the current company within a date range. It adds coffer,
    ''' person, user and receipt/payment header names, plus the accounting document the entry was
    ''' posted to.
    ''' </summary>
    Public Function Select_All(ByVal TR_Fix_CashType_ID_ As ERP_Common.Enums.TR_Fix_CashType, ByVal GN_Person_ID_ As Long, ByVal FDate1_ As String, ByVal FDate2_ As String, ByVal Where_ As String) As DataTable
        Dim SelectCommand_ As New SqlClient.SqlCommand
        Dim SelectDataAdapter_ As New SqlClient.SqlDataAdapter
        Dim SelectDataSet_ As New DataSet
        Dim SelectConnection_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)

        Try
            Dim SelectCommandText_ As String = ""
            ' Each joined name column is aliased (_N for names, _C for codes), and the outer
            ' Where_ filter can refer to these aliases.
            SelectCommandText_ += "SELECT A.*" & vbCrLf
            SelectCommandText_ += ",C.RowName AS TR_Coffer_ID_N" & vbCrLf
            SelectCommandText_ += ",P.RowCode AS GN_Person_ID_C" & vbCrLf
            SelectCommandText_ += ",P.RowName AS GN_Person_ID_N" & vbCrLf
            ' Gives text like "<recpay type name> 42". When the row has no receipt/payment header,
            ' the joined values are NULL and so is the result under SQL Server's default NULL
            ' concatenation rules.
            SelectCommandText_ += ",FRPT.RowName + N' ' + CAST(RPH.DocNo AS NVARCHAR(100)) AS TR_RecPayH_DocNo " & vbCrLf
            SelectCommandText_ += "" & vbCrLf
            SelectCommandText_ += ",DD.AC_DocH_ID " & vbCrLf
            SelectCommandText_ += ",DH.DocNo AS DocH_DocNo" & vbCrLf
            SelectCommandText_ += ",FY.RowName AS AC_FinancialYear_ID_N" & vbCrLf
            SelectCommandText_ += ",DH.AC_FinancialYear_ID" & vbCrLf
            SelectCommandText_ += ",U1.RowName AS InsertedBy_N" & vbCrLf
            SelectCommandText_ += ",U2.RowName AS UpdatedBy_N" & vbCrLf
            SelectCommandText_ += "FROM TR_Cash A " & vbCrLf
            SelectCommandText_ += "LEFT JOIN TR_Coffer C ON A.TR_Coffer_ID = C.RowID" & vbCrLf
            SelectCommandText_ += "LEFT JOIN GN_Person P ON A.GN_Person_ID = P.RowID" & vbCrLf
            SelectCommandText_ += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            SelectCommandText_ += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            SelectCommandText_ += "LEFT JOIN TR_RecPayH RPH ON A.TR_RecPayH_ID = RPH.RowID" & vbCrLf
            SelectCommandText_ += "LEFT JOIN TR_Fix_RecPayType FRPT ON RPH.TR_Fix_RecPayType_ID = FRPT.RowID" & vbCrLf

            ' The accounting detail row is matched on AutoDocID = cash RowID, with a different
            ' auto-doc kind literal for each of the two cash types. Only DeliveryReceipt and
            ' PaymentRefund add the DD join, which the DD and DH references in this query need.
            Select Case TR_Fix_CashType_ID_
                Case ERP_Common.Enums.TR_Fix_CashType.DeliveryReceipt
                    SelectCommandText_ += "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 19 AND DD.AutoDoc_Recognition = 1" & vbCrLf
                Case ERP_Common.Enums.TR_Fix_CashType.PaymentRefund
                    SelectCommandText_ += "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 20 AND DD.AutoDoc_Recognition = 1" & vbCrLf
            End Select

            ' DH and FY hang off DD, so an entry with no posted accounting detail still appears,
            ' with NULL document number and financial year.
            SelectCommandText_ += "LEFT JOIN AC_DocH DH ON DD.AC_DocH_ID = DH.RowID" & vbCrLf
            SelectCommandText_ += "LEFT JOIN AC_FinancialYear FY ON DH.AC_FinancialYear_ID = FY.RowID" & vbCrLf
            ' Both dates are bound as strings, and BETWEEN includes both ends. With FDate1 =
            ' FDate2 a single day is returned, provided FDate is stored in the same text format.
            SelectCommandText_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SelectCommandText_ += "AND (A.TR_Fix_CashType_ID = @TR_Fix_CashType_ID)" & vbCrLf
            SelectCommandText_ += "AND (A.FDate BETWEEN @FDate1 AND @FDate2)" & vbCrLf

            ' A GN_Person_ID_ of -1 or less means all persons. The @GN_Person_ID parameter is
            ' still added below even when the query does not use it.
            If GN_Person_ID_ > -1 Then
                SelectCommandText_ += "AND (A.GN_Person_ID = @GN_Person_ID)" & vbCrLf
            End If

            SelectCommandText_ += "" & vbCrLf

            Dim SearchCommandText_ As String = ""
            ' Reads without waiting on locks and can return rows from transactions that have not
            ' committed yet.
            SearchCommandText_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SearchCommandText_ += "SELECT * FROM " & vbCrLf
            ' The inner query is wrapped as derived table Q, so Where_ filters the aliased result
            ' columns (for example TR_Coffer_ID_N) rather than base-table columns.
            SearchCommandText_ += "(" & SelectCommandText_ & ")Q" & vbCrLf
            SearchCommandText_ += "WHERE (1=1) " & vbCrLf
            ' Where_ is appended as raw SQL after "WHERE (1=1)", so it must begin with AND, or be
            ' empty for no extra filter.
            SearchCommandText_ += Where_ & vbCrLf
            SearchCommandText_ += "" & vbCrLf

            SelectConnection_.Open()

            With SelectCommand_
                .Connection = SelectConnection_
                .CommandType = CommandType.Text
                .CommandText = SearchCommandText_
                ' Company comes from session state, not from a parameter, so the list never
                ' crosses companies.
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@TR_Fix_CashType_ID", TR_Fix_CashType_ID_)
                .Parameters.AddWithValue("@GN_Person_ID", GN_Person_ID_)
                .Parameters.AddWithValue("@FDate1", FDate1_)
                .Parameters.AddWithValue("@FDate2", FDate2_)

            End With

            SelectDataAdapter_.SelectCommand = SelectCommand_
            SelectDataAdapter_.Fill(SelectDataSet_)

        Catch Ex_ As SqlClient.SqlException
            Dim ErrObj_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            ErrObj_.ErrDesc = Ex_.Message
            ErrObj_.ErrNumber = Err.Number & "/" & Ex_.ErrorCode
            ErrObj_.ErrRutine = ClassFullName_ & "Select_All"
        Catch Ex_ As Exception
            Dim ErrObj_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            ErrObj_.ErrDesc = Err.Description
            ErrObj_.ErrNumber = Err.Number
            ErrObj_.ErrRutine = ClassFullName_ & "Select_All"
        Finally
            SelectCommand_.Dispose()
            SelectDataAdapter_.Dispose()
            If SelectConnection_.State = ConnectionState.Open Then
                SelectConnection_.Close()
            End If

        End Try

        If SelectDataSet_.Tables.Count = 0 Then Return New DataTable
        Return SelectDataSet_.Tables(0)
    End Function

    ''' <summary>
    ''' Finds entries of one cash type for the current company that have no posted accounting detail
    ''' and no receipt/payment header link. Unlike Select_All it has no date or person filter,
    ''' leaving any narrowing to Where_.
    ''' </summary>
    Public Function Select_For_AutoDoc(ByVal TR_Fix_CashType_ID_ As ERP_Common.Enums.TR_Fix_CashType, ByVal Where_ As String) As DataTable
        Dim SelectCommand_ As New SqlClient.SqlCommand
        Dim SelectDataAdapter_ As New SqlClient.SqlDataAdapter
        Dim SelectDataSet_ As New DataSet
        Dim SelectConnection_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)

        Try
            Dim SelectCommandText_ As String = ""
            SelectCommandText_ += "SELECT A.*" & vbCrLf
            SelectCommandText_ += ",C.RowName AS TR_Coffer_ID_N" & vbCrLf
            SelectCommandText_ += ",P.RowCode AS GN_Person_ID_C" & vbCrLf
            SelectCommandText_ += ",P.RowName AS GN_Person_ID_N" & vbCrLf
            SelectCommandText_ += "" & vbCrLf
            SelectCommandText_ += ",DD.AC_DocH_ID " & vbCrLf
            SelectCommandText_ += ",DH.DocNo AS DocH_DocNo" & vbCrLf
            SelectCommandText_ += ",FY.RowName AS AC_FinancialYear_ID_N" & vbCrLf
            SelectCommandText_ += ",DH.AC_FinancialYear_ID" & vbCrLf
            SelectCommandText_ += ",U1.RowName AS InsertedBy_N" & vbCrLf
            SelectCommandText_ += ",U2.RowName AS UpdatedBy_N" & vbCrLf
            SelectCommandText_ += "FROM TR_Cash A " & vbCrLf
            SelectCommandText_ += "LEFT JOIN TR_Coffer C ON A.TR_Coffer_ID = C.RowID" & vbCrLf
            SelectCommandText_ += "LEFT JOIN GN_Person P ON A.GN_Person_ID = P.RowID" & vbCrLf
            SelectCommandText_ += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            SelectCommandText_ += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf

            Select Case TR_Fix_CashType_ID_
                Case ERP_Common.Enums.TR_Fix_CashType.DeliveryReceipt
                    SelectCommandText_ += "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 19 AND DD.AutoDoc_Recognition = 1" & vbCrLf
                Case ERP_Common.Enums.TR_Fix_CashType.PaymentRefund
                    SelectCommandText_ += "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 20 AND DD.AutoDoc_Recognition = 1" & vbCrLf
            End Select

            SelectCommandText_ += "LEFT JOIN AC_DocH DH ON DD.AC_DocH_ID = DH.RowID" & vbCrLf
            SelectCommandText_ += "LEFT JOIN AC_FinancialYear FY ON DH.AC_FinancialYear_ID = FY.RowID" & vbCrLf
            ' DD.RowID is NULL only when the LEFT JOIN found no matching accounting detail, which
            ' picks entries not yet posted.
            SelectCommandText_ += "WHERE (DD.RowID IS NULL)" & vbCrLf
            SelectCommandText_ += "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SelectCommandText_ += "AND (A.TR_Fix_CashType_ID = @TR_Fix_CashType_ID)" & vbCrLf
            ' Entries tied to a receipt/payment header are left out of this list.
            SelectCommandText_ += "AND (A.TR_RecPayH_ID IS NULL)" & vbCrLf
            SelectCommandText_ += "" & vbCrLf

            Dim SearchCommandText_ As String = ""
            SearchCommandText_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SearchCommandText_ += "SELECT * FROM " & vbCrLf
            ' Same Q wrapping as Select_All: Where_ filters the aliased result and must start with
            ' AND.
            SearchCommandText_ += "(" & SelectCommandText_ & ")Q" & vbCrLf
            SearchCommandText_ += "WHERE (1=1) " & vbCrLf
            SearchCommandText_ += Where_ & vbCrLf
            SearchCommandText_ += "" & vbCrLf

            SelectConnection_.Open()

            With SelectCommand_
                .Connection = SelectConnection_
                .CommandType = CommandType.Text
                .CommandText = SearchCommandText_
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@TR_Fix_CashType_ID", TR_Fix_CashType_ID_)
            End With

            SelectDataAdapter_.SelectCommand = SelectCommand_
            SelectDataAdapter_.Fill(SelectDataSet_)

        Catch Ex_ As SqlClient.SqlException
            Dim ErrObj_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            ErrObj_.ErrDesc = Ex_.Message
            ErrObj_.ErrNumber = Err.Number & "/" & Ex_.ErrorCode
            ErrObj_.ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
        Catch Ex_ As Exception
            Dim ErrObj_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            ErrObj_.ErrDesc = Err.Description
            ErrObj_.ErrNumber = Err.Number
            ErrObj_.ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
        Finally
            SelectCommand_.Dispose()
            SelectDataAdapter_.Dispose()
            If SelectConnection_.State = ConnectionState.Open Then
                SelectConnection_.Close()
            End If

        End Try

        If SelectDataSet_.Tables.Count = 0 Then Return New DataTable
        Return SelectDataSet_.Tables(0)
    End Function

    ''' <summary>
    ''' Reads the stored cash type of one row. It returns 0 when the row is missing, the value is
    ''' NULL, or the query fails.
    ''' </summary>
    Public Function Get_TR_Fix_CashType_ID(ByVal RowID_ As Long) As Integer
        Dim SelectCommand_ As New SqlClient.SqlCommand
        Dim SelectConnection_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim TR_Fix_CashType_ID_ As Long = 0

        Try
            Dim SearchCommandText_ As String = ""
            SearchCommandText_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SearchCommandText_ += "SELECT A.TR_Fix_CashType_ID " & vbCrLf
            SearchCommandText_ += "FROM TR_Cash A" & vbCrLf
            SearchCommandText_ += "WHERE (A.RowID = @RowID)" & vbCrLf
            SearchCommandText_ += "" & vbCrLf

            SelectConnection_.Open()

            With SelectCommand_
                .Connection = SelectConnection_
                .CommandType = CommandType.Text
                .CommandText = SearchCommandText_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            ' GetNumericValue is given 0 as its fallback; that 0 is what a missing row yields,
            ' since ExecuteScalar then returns nothing.
            TR_Fix_CashType_ID_ = System.Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(SelectCommand_.ExecuteScalar(), 0))


        Catch Ex_ As SqlClient.SqlException
            Dim ErrObj_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            ErrObj_.ErrDesc = Ex_.Message
            ErrObj_.ErrNumber = Err.Number & "/" & Ex_.ErrorCode
            ErrObj_.ErrRutine = ClassFullName_ & "Get_TR_Fix_CashType_ID"
        Catch Ex_ As Exception
            Dim ErrObj_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            ErrObj_.ErrDesc = Err.Description
            ErrObj_.ErrNumber = Err.Number
            ErrObj_.ErrRutine = ClassFullName_ & "Get_TR_Fix_CashType_ID"
        Finally
            ' Releases only the reference, without calling Dispose; the connection is still closed
            ' on the next line.
            SelectCommand_ = Nothing
            If SelectConnection_.State = ConnectionState.Open Then SelectConnection_.Close()
        End Try

        Return TR_Fix_CashType_ID_
    End Function

    ''' <summary>
    ''' Proposes the next document number for a cash type within the current company: the highest
    ''' existing DocNo plus one.
    ''' </summary>
    Public Function Get_New_DocNo(ByVal TR_Fix_CashType_ID_ As ERP_Common.Enums.TR_Fix_CashType) As Long
        Dim SelectCommand_ As New SqlClient.SqlCommand
        Dim SelectConnection_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim DocNo_ As Long = 1

        Try
            Dim SearchCommandText_ As String = ""
            SearchCommandText_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' Example: existing numbers 1, 2 and 7 give 8; with no rows MAX is NULL, ISNULL turns
            ' it into 0 and the result is 1.
            SearchCommandText_ += "SELECT ISNULL(MAX(A.DocNo),0) + 1" & vbCrLf
            SearchCommandText_ += "FROM TR_Cash A" & vbCrLf
            SearchCommandText_ += "WHERE (A.TR_Fix_CashType_ID = @TR_Fix_CashType_ID)" & vbCrLf
            SearchCommandText_ += "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SearchCommandText_ += "" & vbCrLf

            SelectConnection_.Open()

            With SelectCommand_
                .Connection = SelectConnection_
                .CommandType = CommandType.Text
                .CommandText = SearchCommandText_
                .Parameters.AddWithValue("@TR_Fix_CashType_ID", TR_Fix_CashType_ID_)
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
            End With

            ' On failure DocNo_ keeps its starting value of 1. The number is computed on a
            ' separate connection, so two callers asking before either inserts can receive the
            ' same value; IsUnique_DocNo is the separate check.
            DocNo_ = System.Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(SelectCommand_.ExecuteScalar(), 1))


        Catch Ex_ As SqlClient.SqlException
            Dim ErrObj_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            ErrObj_.ErrDesc = Ex_.Message
            ErrObj_.ErrNumber = Err.Number & "/" & Ex_.ErrorCode
            ErrObj_.ErrRutine = ClassFullName_ & "Get_New_DocNo"
        Catch Ex_ As Exception
            Dim ErrObj_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            ErrObj_.ErrDesc = Err.Description
            ErrObj_.ErrNumber = Err.Number
            ErrObj_.ErrRutine = ClassFullName_ & "Get_New_DocNo"
        Finally
            SelectCommand_ = Nothing
            If SelectConnection_.State = ConnectionState.Open Then SelectConnection_.Close()
        End Try

        Return DocNo_
    End Function

    ''' <summary>
    ''' True when no other row of the same cash type and company already uses DocNo_. RowID_ is the
    ''' row being saved, and its own number does not count as a clash.
    ''' </summary>
    Public Function IsUnique_DocNo( _
                             ByVal TR_Fix_CashType_ID_ As ERP_Common.Enums.TR_Fix_CashType, _
                             ByVal DocNo_ As Long, _
                             ByVal RowID_ As Long _
                            ) As Boolean

        Dim SelectCommand_ As New SqlClient.SqlCommand
        Dim SelectConnection_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim IsUnique_ As Boolean = False

        Try
            Dim SearchCommandText_ As String = ""
            SearchCommandText_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SearchCommandText_ += "SELECT COUNT(*) " & vbCrLf
            SearchCommandText_ += "FROM TR_Cash A" & vbCrLf
            SearchCommandText_ += "WHERE (A.TR_Fix_CashType_ID = @TR_Fix_CashType_ID)" & vbCrLf
            SearchCommandText_ += "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SearchCommandText_ += "AND (A.DocNo = @DocNo)" & vbCrLf
            ' Example: row 12 holds DocNo 5. Checking 5 with RowID_ 12 counts 0 and is unique,
            ' while checking it for a new row whose RowID_ matches no existing row counts 1 and is
            ' not unique.
            SearchCommandText_ += "AND (A.RowID <> @RowID)" & vbCrLf
            SearchCommandText_ += "" & vbCrLf

            SelectConnection_.Open()

            With SelectCommand_
                .Connection = SelectConnection_
                .CommandType = CommandType.Text
                .CommandText = SearchCommandText_
                .Parameters.AddWithValue("@TR_Fix_CashType_ID", TR_Fix_CashType_ID_)
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@DocNo", DocNo_)
                .Parameters.AddWithValue("@RowID", RowID_)

            End With
            Dim Repetition_ As Long = 0
            ' A NULL or missing count is read as 0; an error leaves IsUnique_ False, so a failed
            ' check reports "not unique".
            Repetition_ = System.Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(SelectCommand_.ExecuteScalar(), 0))

            If Repetition_ = 0 Then
                IsUnique_ = True
            Else
                IsUnique_ = False
            End If

        Catch Ex_ As SqlClient.SqlException
            Dim ErrObj_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            ErrObj_.ErrDesc = Ex_.Message
            ErrObj_.ErrNumber = Err.Number & "/" & Ex_.ErrorCode
            ErrObj_.ErrRutine = ClassFullName_ & "IsUnique_DocNo"
        Catch Ex_ As Exception
            Dim ErrObj_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            ErrObj_.ErrDesc = Err.Description
            ErrObj_.ErrNumber = Err.Number
            ErrObj_.ErrRutine = ClassFullName_ & "IsUnique_DocNo"
        Finally
            SelectCommand_ = Nothing
            If SelectConnection_.State = ConnectionState.Open Then SelectConnection_.Close()
        End Try

        Return IsUnique_
    End Function

#End Region

    ''' <summary>
    ''' Finds the cash row created for a bank account transaction in the current company, returning
    ''' -1 when none exists or on error.
    ''' </summary>
    Public Function Get_RowID_By_BN_AccountTransaction_ID(ByVal BN_AccountTransaction_ID_ As Long) As Long
        Dim SelectCommand_ As New SqlClient.SqlCommand
        Dim SelectConnection_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim RowID_ As Long = -1

        Try
            SelectConnection_.Open()
            With SelectCommand_
                .Connection = SelectConnection_
                ' TOP 1 returns a single RowID even if several rows share the same bank
                ' transaction.
                .CommandText = " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; SELECT TOP 1 A.RowID FROM TR_Cash A WHERE (A.GN_Company_ID = @GN_Company_ID) AND (A.BN_AccountTransaction_ID = @BN_AccountTransaction_ID)"
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@BN_AccountTransaction_ID", BN_AccountTransaction_ID_)
            End With
            ' -1 is both the fallback passed to GetNumericValue and the initial value, so "not
            ' found" and "failed" look the same to callers.
            RowID_ = System.Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(SelectCommand_.ExecuteScalar(), -1))

        Catch Ex_ As Exception
            Dim ErrObj_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            ErrObj_.ErrDesc = Ex_.Message
            ErrObj_.ErrNumber = Err.Number
            ErrObj_.ErrRutine = ClassFullName_ & "Get_RowID_By_BN_AccountTransaction_ID"
        Finally
            SelectCommand_.Dispose()
            If SelectConnection_.State = ConnectionState.Open Then SelectConnection_.Close()
        End Try

        Return RowID_
    End Function

    ' Removes every cash row written for the bank account transaction; none is no fault.
    Public Function Delete_By_BN_AccountTransaction_ID(ByVal BN_AccountTransaction_ID_ As Long) As Boolean
        ' Deletes by the BN_AccountTransaction_ID column inside the caller's transaction, so this
        ' can remove several rows at once.
        Dim DeleteCommand_ As New SqlClient.SqlCommand
        Dim DeleteReturn_ As Boolean = False

        Try
            Dim ColumnNames_() As Object = {BN_AccountTransaction_ID}
            Dim ColumnValues_() As Object = {BN_AccountTransaction_ID_}
            ' The one-element arrays make BN_AccountTransaction_ID the delete key, in place of
            ' RowID as in Delete_.
            DeleteCommand_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, ColumnNames_, ColumnValues_)
            DeleteCommand_.Connection = Connection_
            DeleteCommand_.Transaction = Transaction_
            ' The affected-row count is not examined, so success depends only on the command not
            ' throwing.
            DeleteCommand_.ExecuteNonQuery()
            DeleteReturn_ = True

        Catch Ex_ As Exception
            Dim ErrObj_ As ERP_Common.AppErrors = ERP_Common.PublicVariables.Err_
            ErrObj_.ErrDesc = Ex_.Message
            ErrObj_.ErrNumber = Err.Number
            ErrObj_.ErrRutine = ClassFullName_ & "Delete_By_BN_AccountTransaction_ID"
        Finally
            DeleteCommand_.Dispose()
        End Try

        Return DeleteReturn_
    End Function

    ''' <summary>
    ''' Returns the receipt/payment header linked to a cash row, or -1 when the row is missing or
    ''' the link is NULL.
    ''' </summary>
    Public Function Get_TR_RecPayH(ByVal RowID_ As Long) As Long
        Dim DataTable_ As DataTable = Select_By_RowID(RowID_)
        Dim TR_RecPayH_ As Long = -1

        If DataTable_.Rows.Count > 0 Then
            ' Reads by the TR_RecPayH_ID column name from the full row returned by
            ' Select_By_RowID.
            TR_RecPayH_ = System.Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DataTable_.Rows(0)(TR_RecPayH_ID), -1))
        End If

        Return TR_RecPayH_

    End Function

    ''' <summary>
    ''' Decides whether a cash row may still be edited by checking the accounting document it was
    ''' posted to. The reason for a refusal is left in Err_.ErrDesc and is shown only when
    ''' IsShowErrMsg_ is True.
    ''' </summary>
    Public Function CanEdit(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
        Dim CanEdit_ As Boolean = False
        ' Clears Err_ first, so any description read after the call comes from this check alone.
        ERP_Common.PublicVariables.Err_.ClearErr()

        ' Select_By_RowID returns an empty table for both a missing row and a query failure;
        ' either case ends here as "cannot edit".
        Dim DataTable_ As DataTable = Select_By_RowID(RowID_)
        Dim TR_Fix_CashType_ As Integer = -1
        If DataTable_.Rows.Count > 0 Then
            TR_Fix_CashType_ = System.Convert.ToInt32(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DataTable_.Rows(0)(TR_Fix_CashType_ID), -1))
        Else
            ERP_Common.PublicVariables.Err_.ErrDesc = "برگه انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد"
            GoTo Lbl_CanEdit_Accounting_DocType_Inlay_
        End If

        Dim AC_DocD_ As New ERP_DatabaseLayer.Accounting.AC_DocD
        Dim AC_DocH_ As New ERP_DatabaseLayer.Accounting.AC_DocH
        Dim AC_DocH_ID_ As Long = -1

        ' Only the two cash types with an auto-doc kind are looked up. For any other type
        ' AC_DocH_ID_ stays -1 and the edit is allowed.
        Select Case TR_Fix_CashType_
            Case ERP_Common.Enums.TR_Fix_CashType.DeliveryReceipt
                AC_DocH_ID_ = AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.DeliveryReceipt, RowID_)
            Case ERP_Common.Enums.TR_Fix_CashType.PaymentRefund
                AC_DocH_ID_ = AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.PaymentRefund, RowID_)
        End Select

        ' An entry with no posted accounting document (-1) skips both checks and can be edited.
        If AC_DocH_ID_ <> -1 Then
            Dim DataTable2_ As DataTable = AC_DocH_.Select_By_RowID(AC_DocH_ID_)
            Dim AC_FinancialYear_ID_ As Long = -1
            If DataTable2_.Rows.Count > 0 Then
                AC_FinancialYear_ID_ = System.Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DataTable2_.Rows(0)("AC_FinancialYear_ID"), -1))
            End If

            ' A locked accounting document blocks the edit; the document header is checked, not
            ' the cash row itself.
            If ERP_DatabaseLayer.General.Functions.IsLocked(ERP_Common.Enums.GN_Fix_LockedRecordsType.AccountingDocH, AC_DocH_ID_, False) Then
                ERP_Common.PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                GoTo Lbl_CanEdit_Accounting_DocType_Inlay_
            End If

            ' Example: current financial year 5 and a document in year 4 refuses the edit. If the
            ' document header could not be read, the year stays -1, which also differs from the
            ' current year.
            If AC_FinancialYear_ID_ <> ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowID Then
                ERP_Common.PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان ویرایش وجود ندارد"
                GoTo Lbl_CanEdit_Accounting_DocType_Inlay_
            End If

        End If

        ' Reached only when every check passed; each refusal jumps past this line with CanEdit_
        ' still False.
        CanEdit_ = True

' Shared exit for success and every refusal, so the optional message is shown in one place.
Lbl_CanEdit_Accounting_DocType_Inlay_:

        If Not CanEdit_ And IsShowErrMsg_ Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If

        Return CanEdit_
    End Function

    ''' <summary>
    ''' Same checks as CanEdit, run before a delete, with refusal messages worded for deletion.
    ''' </summary>
    Public Function CanDelete(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
        Dim CanDelete_ As Boolean = False
        ERP_Common.PublicVariables.Err_.ClearErr()

        Dim DataTable_ As DataTable = Select_By_RowID(RowID_)
        Dim TR_Fix_CashType_ As Integer = -1
        If DataTable_.Rows.Count > 0 Then
            TR_Fix_CashType_ = System.Convert.ToInt32(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DataTable_.Rows(0)(TR_Fix_CashType_ID), -1))
        Else
            ERP_Common.PublicVariables.Err_.ErrDesc = "برگه انتخاب شده در پایگاه داده یافت نشد، امکان حذف وجود ندارد"
            GoTo Lbl_CanDelete_Accounting_DocType_Inlay_
        End If

        Dim AC_DocD_ As New ERP_DatabaseLayer.Accounting.AC_DocD
        Dim AC_DocH_ As New ERP_DatabaseLayer.Accounting.AC_DocH
        Dim AC_DocH_ID_ As Long = -1

        ' Cash types other than DeliveryReceipt and PaymentRefund leave AC_DocH_ID_ at -1 and can
        ' always be deleted once the row is found.
        Select Case TR_Fix_CashType_
            Case ERP_Common.Enums.TR_Fix_CashType.DeliveryReceipt
                AC_DocH_ID_ = AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.DeliveryReceipt, RowID_)
            Case ERP_Common.Enums.TR_Fix_CashType.PaymentRefund
                AC_DocH_ID_ = AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.PaymentRefund, RowID_)
        End Select


        ' The lock check comes before the financial-year check, so a locked document from another
        ' year reports the lock.
        If AC_DocH_ID_ <> -1 Then
            Dim DataTable2_ As DataTable = AC_DocH_.Select_By_RowID(AC_DocH_ID_)
            Dim AC_FinancialYear_ID_ As Long = -1
            If DataTable2_.Rows.Count > 0 Then
                AC_FinancialYear_ID_ = System.Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DataTable2_.Rows(0)("AC_FinancialYear_ID"), -1))
            End If

            If ERP_DatabaseLayer.General.Functions.IsLocked(ERP_Common.Enums.GN_Fix_LockedRecordsType.AccountingDocH, AC_DocH_ID_, False) Then
                ERP_Common.PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                GoTo Lbl_CanDelete_Accounting_DocType_Inlay_
            End If

            ' As in CanEdit, a document header that cannot be read leaves the year at -1 and
            ' refuses the delete.
            If AC_FinancialYear_ID_ <> ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowID Then
                ERP_Common.PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                GoTo Lbl_CanDelete_Accounting_DocType_Inlay_
            End If

        End If

        CanDelete_ = True

Lbl_CanDelete_Accounting_DocType_Inlay_:

        ' Err_.MsgErr shows whichever description the failing check stored; on success nothing is
        ' shown.
        If Not CanDelete_ And IsShowErrMsg_ Then
            ERP_Common.PublicVariables.Err_.MsgErr()
        End If

        Return CanDelete_
    End Function

End Class

End Namespace
