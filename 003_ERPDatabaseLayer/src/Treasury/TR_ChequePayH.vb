' Persists and queries rows of the TR_ChequePayH table. Insert_, the Update_ variants and Delete_
' build their commands through WelmeviaSQL.SQL_Builder and run them on the caller's Connection and
' Transaction. The Select methods and IsUnique_TR_ChequeBookPage_ID open their own connection from
' PublicVariables.CnString instead. Company, user and current financial year come from
' PublicVariables, and failures are written to PublicVariables.Err_ rather than thrown, so callers
' must check the returned Boolean, the empty DataTable or the -1. CanEdit and CanDelete combine
' Select_By_RowID with TR_ChequePayD, AC_DocD, AC_DocH and Functions.IsLocked to decide whether a
' row may still be changed.
Option Explicit On
Imports ERP_Common
Imports WelmeviaLibrary
Imports ERP_DatabaseLayer.General

Namespace Treasury
    Public Class TR_ChequePayH
        ''' <summary>
        ''' Joined with a method name to fill Err_.ErrRutine, so an error shows which routine raised
        ''' it, for example "ERP_DatabaseLayer.Treasury.TR_ChequePayH.Insert_".
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_ChequePayH."
#Region " Table_TR_ChequePayH "
        ''' <summary>
        ''' Table and column names handed to the SQL builder as field lists. The hand-written SELECT
        ''' texts further down spell the same names as literals, so renaming a column means changing
        ''' both the constant and those strings.
        ''' </summary>
        Public Const TableName_ As String = "TR_ChequePayH"
        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const TR_ChequeBookPage_ID As String = "TR_ChequeBookPage_ID"
        Public Const TR_Fix_ChequePayAction_ID As String = "TR_Fix_ChequePayAction_ID"
        Public Const TR_Coffer_ID As String = "TR_Coffer_ID"
        Public Const GN_Person_ID As String = "GN_Person_ID"
        Public Const TR_Fix_ChequeType_ID As String = "TR_Fix_ChequeType_ID"
        Public Const TR_GuarantyType_ID As String = "TR_GuarantyType_ID"
        Public Const TR_GuarantyTypeObverse_ID As String = "TR_GuarantyTypeObverse_ID"
        Public Const Tot As String = "Tot"
        Public Const FDate1 As String = "FDate1"
        Public Const FDate2 As String = "FDate2"
        Public Const Babat As String = "Babat"
        Public Const IsTodayCheque As String = "IsTodayCheque"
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
#End Region
        ''' <summary>
        ''' Read by Insert_, all Update_ variants and Delete_ when they run their command. The
        ''' Select methods, IsUnique_TR_ChequeBookPage_ID, CanEdit and CanDelete never use it. Under
        ''' ADO.NET rules, a command on a connection with a pending local transaction must carry
        ''' that transaction, so this must match the Connection's open transaction.
        ''' </summary>
        Public Property Transaction() As SqlClient.SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal Value As SqlClient.SqlTransaction)
                Transaction_ = Value
            End Set
        End Property
        Private Transaction_ As SqlClient.SqlTransaction

        ''' <summary>
        ''' The write methods assign this connection to their command but never open or close it.
        ''' The caller must open it beforehand and owns its lifetime.
        ''' </summary>
        Public Property Connection() As SqlClient.SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal Value As SqlClient.SqlConnection)
                Connection_ = Value
            End Set
        End Property
        Private Connection_ As SqlClient.SqlConnection

        ''' <summary>
        ''' Wires the write methods to an existing connection and transaction, so several inserts
        ''' and updates can commit or roll back together.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' Leaves Connection and Transaction as Nothing. That is enough for the read and check
        ''' methods, which open their own connection. A write made through such an instance fails in
        ''' ExecuteNonQuery, and the general Catch turns this into a False return with the error
        ''' text in Err_.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Convenience overload for rows that have no bank account transaction. It forwards
        ''' everything to the full overload and passes -1 as BN_AccountTransaction_ID_, so that
        ''' column is stored as NULL.
        ''' </summary>
        Public Function Insert_(ByVal TR_Fix_ChequeType_ID_ As Integer, _
                                ByVal TR_GuarantyType_ID_ As Object, _
                                ByVal TR_GuarantyTypeObverse_ID_ As Object, _
                                ByVal TR_ChequeBookPage_ID_ As Long, _
                                ByVal TR_Fix_ChequePayAction_ID_ As ERP_Common.Enums.TR_Fix_ChequePayAction, _
                                ByVal TR_Coffer_ID_ As Long, _
                                ByVal GN_Person_ID_ As Long, _
                                ByVal RowDesc_ As String, _
                                ByVal Tot_ As Decimal, _
                                ByVal FDate1_ As String, _
                                ByVal FDate2_ As String, _
                                ByVal Babat_ As String, _
                                ByVal IsTodayCheque_ As Boolean, _
                                ByVal UniqueIdentifierValue_ As String _
                                ) As Boolean
            Return Insert_(TR_Fix_ChequeType_ID_, TR_GuarantyType_ID_, TR_GuarantyTypeObverse_ID_, TR_ChequeBookPage_ID_, TR_Fix_ChequePayAction_ID_, TR_Coffer_ID_, GN_Person_ID_, RowDesc_, Tot_, FDate1_, FDate2_, Babat_, IsTodayCheque_, -1, UniqueIdentifierValue_)
        End Function

        ''' <summary>
        ''' Inserts one row stamped with the current company, user, date and time. It returns True
        ''' only when the command reports at least one affected row. Any exception is caught and
        ''' recorded in PublicVariables.Err_, and the method then returns False.
        ''' </summary>
        Public Function Insert_(ByVal TR_Fix_ChequeType_ID_ As Integer, ByVal TR_GuarantyType_ID_ As Object, ByVal TR_GuarantyTypeObverse_ID_ As Object, ByVal TR_ChequeBookPage_ID_ As Long, ByVal TR_Fix_ChequePayAction_ID_ As ERP_Common.Enums.TR_Fix_ChequePayAction, ByVal TR_Coffer_ID_ As Long, ByVal GN_Person_ID_ As Long, ByVal RowDesc_ As String, ByVal Tot_ As Decimal, ByVal FDate1_ As String, ByVal FDate2_ As String, ByVal Babat_ As String, ByVal IsTodayCheque_ As Boolean, ByVal BN_AccountTransaction_ID_ As Object, ByVal UniqueIdentifierValue_ As String) As Boolean
            Dim Ret_ As Boolean = False
            Dim Insert_Cmd_ As New SqlClient.SqlCommand
            Try
                ' -1 is the sentinel for "none" on the three Object-typed ids. It is swapped for
                ' DBNull.Value so the column is written as SQL NULL rather than as -1. The
                ' comparison is late-bound because the parameters are Object.
                If BN_AccountTransaction_ID_ = -1 Then BN_AccountTransaction_ID_ = System.DBNull.Value
                If TR_GuarantyType_ID_ = -1 Then
                    TR_GuarantyType_ID_ = System.DBNull.Value
                End If
                If TR_GuarantyTypeObverse_ID_ = -1 Then
                    TR_GuarantyTypeObverse_ID_ = System.DBNull.Value
                End If

                ' Company and inserting user are read from global state at call time, not passed
                ' in. Both must therefore be set before any insert runs.
                Dim GN_Company_ID_ As Integer = CInt(PublicVariables.CurrentCompanyInfo_.RowID)
                Dim InsertedBy_ As Integer = CInt(PublicVariables.CurrentUserInfo_.RowID)
                ' Insert date and time are taken from the client machine as strings. The
                ' server-side timestamps are not set here.
                Dim FDateInsert_ As String = FarsiDate.strFarsiDate
                Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
                ' Fields_Name_ and Values_ are parallel arrays, and the builder pairs them by
                ' index. A column added or removed in one array must be added or removed at the
                ' same position in the other, or values land in the wrong columns.
                Dim Fields_Name_ As Object() = {GN_Company_ID, _
                                                TR_ChequeBookPage_ID, _
                                                TR_Coffer_ID, _
                                                Tot, _
                                                IsTodayCheque, _
                                                TR_Fix_ChequeType_ID, _
                                                TR_GuarantyType_ID, _
                                                TR_GuarantyTypeObverse_ID, _
                                                FDate1, _
                                                FDate2, _
                                                Babat, _
                                                GN_Person_ID, _
                                                TR_Fix_ChequePayAction_ID, _
                                                RowDesc, _
                                                BN_AccountTransaction_ID, _
                                                UniqueIdentifierValue, _
                                                InsertedBy, _
                                                FDateInsert, _
                                                FTimeInsert}

                ' Same order as Fields_Name_. The enum TR_Fix_ChequePayAction_ID_ is stored as its
                ' underlying numeric value.
                Dim Values_() As Object = {GN_Company_ID_, _
                                           TR_ChequeBookPage_ID_, _
                                           TR_Coffer_ID_, _
                                           Tot_, _
                                           IsTodayCheque_, _
                                           TR_Fix_ChequeType_ID_, _
                                           TR_GuarantyType_ID_, _
                                           TR_GuarantyTypeObverse_ID_, _
                                           FDate1_, _
                                           FDate2_, _
                                           Babat_, _
                                           GN_Person_ID_, _
                                           TR_Fix_ChequePayAction_ID_, _
                                           RowDesc_, _
                                           BN_AccountTransaction_ID_, _
                                           UniqueIdentifierValue_, _
                                           InsertedBy_, _
                                           FDateInsert_, _
                                           FTimeInsert_}

                ' The builder's command replaces the empty one created above. If the builder
                ' throws, Finally disposes that original empty command instead.
                Insert_Cmd_ = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Fields_Name_, Values_)
                With Insert_Cmd_
                    ' Runs on the caller's connection and transaction, so the insert commits or
                    ' rolls back with the rest of the caller's work.
                    .Connection = Connection_
                    .Transaction = Transaction_
                    Dim I As Integer = Insert_Cmd_.ExecuteNonQuery()
                    ' A statement that affects no rows leaves Ret_ False without writing anything
                    ' to Err_. Callers cannot tell that case apart from a failure by Err_ alone.
                    If I > 0 Then Ret_ = True
                End With
            Catch SqlExp As SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Catch Exp As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Finally
                ' Runs on every path, success or failure, so the command is always released. The
                ' connection is left open because it belongs to the caller.
                Insert_Cmd_.Dispose()
            End Try
            Return Ret_
        End Function

        ''' <summary>
        ''' Rewrites every editable column of the row with the given RowID. GN_Company_ID,
        ''' UniqueIdentifierValue, BN_AccountTransaction_ID and the insert audit columns stay
        ''' untouched. It returns True only if a row matched.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Long, _
                                ByVal TR_Fix_ChequeType_ID_ As Integer, _
                                ByVal TR_GuarantyType_ID_ As Object, _
                                ByVal TR_GuarantyTypeObverse_ID_ As Object, _
                                ByVal TR_ChequeBookPage_ID_ As Long, _
                                ByVal TR_Fix_ChequePayAction_ID_ As ERP_Common.Enums.TR_Fix_ChequePayAction, _
                                ByVal TR_Coffer_ID_ As Long, _
                                ByVal GN_Person_ID_ As Long, _
                                ByVal RowDesc_ As String, _
                                ByVal Tot_ As Decimal, _
                                ByVal FDate1_ As String, _
                                ByVal FDate2_ As String, _
                                ByVal Babat_ As String, _
                                ByVal IsTodayCheque_ As Boolean) As Boolean
            Dim Ret_ As Boolean = False
            Dim Update_Cmd_ As New SqlClient.SqlCommand
            Try
                ' Same -1 to NULL mapping as Insert_, so a guaranty type can be cleared by passing
                ' -1.
                If TR_GuarantyType_ID_ = -1 Then
                    TR_GuarantyType_ID_ = System.DBNull.Value
                End If
                If TR_GuarantyTypeObverse_ID_ = -1 Then
                    TR_GuarantyTypeObverse_ID_ = System.DBNull.Value
                End If

                Dim UpdatedBy_ As Integer = CInt(PublicVariables.CurrentUserInfo_.RowID)
                Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
                Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
                ' The server time and version are passed as strings carrying a marker prefix plus
                ' SQL text, rather than as client-computed values.
                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                ' Each successful update raises RowUpdateVersion by one on the server, for example
                ' from 3 to 4. The value is computed from the stored column, not from anything the
                ' client read.
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
                ' Parallel to Values_ below, index for index, like the insert arrays. UpdatedBy,
                ' the dates, the server time and the version are refreshed on every update.
                Dim Fields_Name_ As Object() = {TR_ChequeBookPage_ID, _
                                                TR_Coffer_ID, _
                                                TR_Fix_ChequePayAction_ID, _
                                                TR_Fix_ChequeType_ID, _
                                                TR_GuarantyType_ID, _
                                                TR_GuarantyTypeObverse_ID, _
                                                Tot, _
                                                IsTodayCheque, _
                                                FDate1, _
                                                FDate2, _
                                                Babat, _
                                                GN_Person_ID, _
                                                RowDesc, _
                                                UpdatedBy, _
                                                FDateUpdate, _
                                                FTimeUpdate, _
                                                UpdateServerDateTime, _
                                                RowUpdateVersion}

                Dim Values_() As Object = {TR_ChequeBookPage_ID_, _
                                           TR_Coffer_ID_, _
                                           TR_Fix_ChequePayAction_ID_, _
                                           TR_Fix_ChequeType_ID_, _
                                           TR_GuarantyType_ID_, _
                                           TR_GuarantyTypeObverse_ID_, _
                                           Tot_, _
                                           IsTodayCheque_, _
                                           FDate1_, _
                                           FDate2_, _
                                           Babat_, _
                                           GN_Person_ID_, _
                                           RowDesc_, _
                                           UpdatedBy_, _
                                           FDateUpdate_, _
                                           FTimeUpdate_, _
                                           UpdateServerDateTime_, _
                                           RowUpdateVersion_}

                ' The WHERE text refers to @RowID, which the builder does not supply. The
                ' parameter is added on the next lines, before execution.
                Update_Cmd_ = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Fields_Name_, Values_, "(RowID = @RowID)")
                With Update_Cmd_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' RowID is bound as a parameter. A RowID that matches no row gives 0 affected
                    ' rows, so the method returns False.
                    .Parameters.AddWithValue("@RowID", RowID_)
                    Dim I As Integer = Update_Cmd_.ExecuteNonQuery()
                    If I > 0 Then Ret_ = True
                End With
            Catch SqlExp As SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Catch Exp As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Finally
                Update_Cmd_.Dispose()
            End Try
            Return Ret_
        End Function

        ''' <summary>
        ''' Changes only the pay action of one row, plus the update audit columns and version. It is
        ''' used where the cheque's state changes and nothing else about it does.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Long, _
                                ByVal TR_Fix_ChequePayAction_ID_ As ERP_Common.Enums.TR_Fix_ChequePayAction) As Boolean
            Dim Ret_ As Boolean = False
            Dim Update_Cmd_ As New SqlClient.SqlCommand
            Try
                Dim UpdatedBy_ As Integer = CInt(PublicVariables.CurrentUserInfo_.RowID)
                Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
                Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
                ' Six fields paired with six values. Keep both arrays the same length and order.
                Dim Fields_Name_ As Object() = {TR_Fix_ChequePayAction_ID, _
                                                UpdatedBy, _
                                                FDateUpdate, _
                                                FTimeUpdate, _
                                                UpdateServerDateTime, _
                                                RowUpdateVersion}

                Dim Values_() As Object = {TR_Fix_ChequePayAction_ID_, _
                                           UpdatedBy_, _
                                           FDateUpdate_, _
                                           FTimeUpdate_, _
                                           UpdateServerDateTime_, _
                                           RowUpdateVersion_}

                ' Same RowID-filtered update pattern as the full Update_. It returns False when
                ' the RowID is not found.
                Update_Cmd_ = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Fields_Name_, Values_, "(RowID = @RowID)")
                With Update_Cmd_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .Parameters.AddWithValue("@RowID", RowID_)
                    Dim I As Integer = Update_Cmd_.ExecuteNonQuery()
                    If I > 0 Then Ret_ = True
                End With
            Catch SqlExp As SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Catch Exp As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Finally
                Update_Cmd_.Dispose()
            End Try
            Return Ret_
        End Function

        ''' <summary>
        ''' Updates the cheque type together with the guaranty ids, FDate2, Tot and GN_Person_ID,
        ''' and bumps the audit columns and version. Other columns such as the cheque book page,
        ''' coffer and pay action keep their stored values.
        ''' </summary>
        Public Function Update_TR_Fix_ChequeType_ID(ByVal RowID_ As Long, _
                                                     ByVal TR_Fix_ChequeType_ID_ As ERP_Common.Enums.TR_Fix_ChequeType, _
                                                     ByVal TR_GuarantyType_ID_ As Object, _
                                                     ByVal TR_GuarantyTypeObverse_ID_ As Object, _
                                                     ByVal FDate2_ As String, _
                                                     ByVal Tot_ As Decimal, _
                                                     ByVal GN_Person_ID_ As Long) As Boolean
            Dim Ret_ As Boolean = False
            Dim Update_Cmd_ As New SqlClient.SqlCommand
            Try
                ' -1 in either guaranty id clears that column to NULL, as in Insert_.
                If TR_GuarantyType_ID_ = -1 Then
                    TR_GuarantyType_ID_ = System.DBNull.Value
                End If
                If TR_GuarantyTypeObverse_ID_ = -1 Then
                    TR_GuarantyTypeObverse_ID_ = System.DBNull.Value
                End If

                Dim UpdatedBy_ As Integer = CInt(PublicVariables.CurrentUserInfo_.RowID)
                Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
                Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
                Dim Fields_Name_ As Object() = {TR_Fix_ChequeType_ID, _
                                                TR_GuarantyType_ID, _
                                                TR_GuarantyTypeObverse_ID, _
                                                FDate2, _
                                                Tot, _
                                                GN_Person_ID, _
                                                UpdatedBy, _
                                                FDateUpdate, _
                                                FTimeUpdate, _
                                                UpdateServerDateTime, _
                                                RowUpdateVersion}

                Dim Values_() As Object = {TR_Fix_ChequeType_ID_, _
                                           TR_GuarantyType_ID_, _
                                           TR_GuarantyTypeObverse_ID_, _
                                           FDate2_, _
                                           Tot_, _
                                           GN_Person_ID_, _
                                           UpdatedBy_, _
                                           FDateUpdate_, _
                                           FTimeUpdate_, _
                                           UpdateServerDateTime_, _
                                           RowUpdateVersion_}

                ' Errors from this method are recorded under the routine name "Update_", the same
                ' name the other update overloads use.
                Update_Cmd_ = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Fields_Name_, Values_, "(RowID = @RowID)")
                With Update_Cmd_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .Parameters.AddWithValue("@RowID", RowID_)
                    Dim I As Integer = Update_Cmd_.ExecuteNonQuery()
                    If I > 0 Then Ret_ = True
                End With
            Catch SqlExp As SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Catch Exp As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Finally
                Update_Cmd_.Dispose()
            End Try
            Return Ret_
        End Function

        ''' <summary>
        ''' Removes the row with the given RowID through the caller's connection and transaction. It
        ''' runs none of the checks in CanDelete itself, so those must be called separately first.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Long) As Boolean
            Dim Ret_ As Boolean = False
            Dim Delete_Cmd_ As New SqlClient.SqlCommand
            Try
                ' The builder receives RowID as the single match field. The delete is therefore
                ' limited to rows with exactly this RowID.
                Dim Fields_Name_ As Object() = {RowID}
                Dim Values_() As Object = {RowID_}
                Delete_Cmd_ = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, Fields_Name_, Values_)
                With Delete_Cmd_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    Dim I As Integer = Delete_Cmd_.ExecuteNonQuery()
                    ' Returns True when at least one row was deleted. A missing RowID returns
                    ' False with no error recorded.
                    If I > 0 Then Ret_ = True
                End With
            Catch SqlExp As SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
            Catch Exp As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
            Finally
                Delete_Cmd_.Dispose()
            End Try
            Return Ret_
        End Function

        ''' <summary>
        ''' Returns the table's columns for one RowID. The result has zero rows if none match. It
        ''' uses a fresh connection, so it does not see uncommitted writes made through this
        ''' object's Transaction.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
            Dim Ds_ As New DataSet
            Dim Da_ As New SqlClient.SqlDataAdapter
            ' A connection private to this call, opened here and closed in Finally whatever the
            ' outcome.
            Dim Cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim Cmd_ As New SqlClient.SqlCommand
            Try
                Cn_.Open()
                Cmd_ = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "(RowID = @RowID)")
                Cmd_.Connection = Cn_
                Cmd_.Parameters.AddWithValue("@RowID", RowID_)
                Da_.SelectCommand = Cmd_
                ' Fill populates Ds_ only on success. After an exception, Ds_ has no tables.
                Da_.Fill(Ds_)
            Catch SQL_Exp As SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = SQL_Exp.Message
                    .ErrNumber = Err.Number & "/" & SQL_Exp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
            Catch EXP As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
            Finally
                Cmd_.Dispose()
                Da_.Dispose()
                If Cn_.State = ConnectionState.Open Then
                    Cn_.Close()
                End If
            End Try
            ' Guarantees a non-Nothing DataTable. After an error, callers get an empty table with
            ' no columns, so checking Rows.Count is safe but reading a column by name would fail.
            If Ds_.Tables.Count = 0 Then Ds_.Tables.Add()
            Return Ds_.Tables(0)
        End Function

        ''' <summary>
        ''' Lists the company's rows of one cheque type within a date range. Filters are optional:
        ''' pay action ids, bank account, and an extra Where_ clause. Each row is joined with its
        ''' person, coffer, cheque page serial, bank account, status and type names, and user names.
        ''' </summary>
        Public Function Select_All(ByVal TR_Fix_ChequeType_ID_ As ERP_Common.Enums.TR_Fix_ChequeType, _
                                   ByVal TR_BankAccount_ID_ As Long, _
                                   ByVal TR_Fix_ChequePayAction_IDs_ As String, _
                                   ByVal FDate_FieldName_ As String, _
                                   ByVal FDate1_ As String, _
                                   ByVal FDate2_ As String, _
                                   ByVal Where_ As String) As DataTable
            Dim Ds_ As New DataSet
            Dim Da_ As New SqlClient.SqlDataAdapter
            Dim Cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim Cmd_ As New SqlClient.SqlCommand
            Try
                Dim Str_SQL_ As String = ""
                ' Columns ending in _C carry a related row's RowCode and those ending in _N its
                ' RowName. Every join is LEFT, so a missing lookup gives NULL in these columns
                ' rather than dropping the row.
                Str_SQL_ &= "SELECT A.*" & vbCrLf
                Str_SQL_ &= ",P.RowCode AS GN_Person_ID_C" & vbCrLf
                Str_SQL_ &= ",P.RowName AS GN_Person_ID_N" & vbCrLf
                Str_SQL_ &= ",C.RowName AS TR_Coffer_ID_N" & vbCrLf
                Str_SQL_ &= ",CBP.Serial" & vbCrLf
                Str_SQL_ &= ",BA.RowCode AS TR_BankAccount_ID_C" & vbCrLf
                Str_SQL_ &= ",BA.RowName AS TR_BankAccount_ID_N" & vbCrLf
                Str_SQL_ &= ",FCPA.StatusName " & vbCrLf
                Str_SQL_ &= ",FCT.RowName AS TR_Fix_ChequeType_ID_N " & vbCrLf
                Str_SQL_ &= ",FGT.RowName AS TR_GuarantyType_ID_N " & vbCrLf
                Str_SQL_ &= ",FGTO.RowName AS TR_GuarantyTypeObverse_ID_N " & vbCrLf
                Str_SQL_ &= vbCrLf
                Str_SQL_ &= ",U1.RowName AS InsertedBy_N" & vbCrLf
                Str_SQL_ &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
                Str_SQL_ &= "FROM TR_ChequePayH A " & vbCrLf
                Str_SQL_ &= "LEFT JOIN GN_Person P ON A.GN_Person_ID = P.RowID" & vbCrLf
                Str_SQL_ &= "LEFT JOIN TR_Coffer C ON A.TR_Coffer_ID = C.RowID" & vbCrLf
                ' The bank account is reached in two steps: the cheque book page leads to the
                ' cheque book, and the book leads to the account. The account columns are NULL
                ' when the page has no book.
                Str_SQL_ &= "LEFT JOIN TR_ChequeBookPage CBP ON A.TR_ChequeBookPage_ID = CBP.RowID" & vbCrLf
                Str_SQL_ &= "LEFT JOIN TR_ChequeBook CB ON CBP.TR_ChequeBook_ID = CB.RowID" & vbCrLf
                Str_SQL_ &= "LEFT JOIN TR_BankAccount BA ON CB.TR_BankAccount_ID = BA.RowID" & vbCrLf
                Str_SQL_ &= "LEFT JOIN TR_Fix_ChequePayAction FCPA ON A.TR_Fix_ChequePayAction_ID = FCPA.RowID" & vbCrLf
                Str_SQL_ &= "LEFT JOIN TR_Fix_ChequeType FCT ON A.TR_Fix_ChequeType_ID = FCT.RowID" & vbCrLf
                Str_SQL_ &= "LEFT JOIN TR_GuarantyType FGT ON A.TR_GuarantyType_ID = FGT.RowID" & vbCrLf
                Str_SQL_ &= "LEFT JOIN TR_GuarantyTypeObverse FGTO ON A.TR_GuarantyTypeObverse_ID = FGTO.RowID" & vbCrLf
                Str_SQL_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                Str_SQL_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
                Str_SQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_SQL_ &= "AND (A.TR_Fix_ChequeType_ID = @TR_Fix_ChequeType_ID)" & vbCrLf
                ' FDate_FieldName_ is inserted as a column name, not bound as a parameter. It must
                ' name a column of TR_ChequePayH, for example FDate1 or FDate2. The range is
                ' inclusive at both ends and compares the stored date strings.
                Str_SQL_ &= "AND (A." & FDate_FieldName_ & " BETWEEN @FDate1 AND @FDate2)" & vbCrLf
                ' TR_Fix_ChequePayAction_IDs_ is a comma-separated id list placed as-is, so "1,3"
                ' becomes IN(1,3). An empty or blank string skips the filter. A Nothing string
                ' throws in Trim, which the general Catch turns into an empty table.
                If TR_Fix_ChequePayAction_IDs_.Trim.Length > 0 Then
                    Str_SQL_ &= "AND (A.TR_Fix_ChequePayAction_ID IN(" & TR_Fix_ChequePayAction_IDs_ & ") )" & vbCrLf
                End If
                ' -1, or any negative value, means any bank account. Non-negative values keep only
                ' cheques whose book belongs to that account, which also drops cheques without a
                ' book.
                If TR_BankAccount_ID_ > -1 Then
                    Str_SQL_ &= "AND (CB.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
                End If
                Str_SQL_ &= vbCrLf
                Dim Str_SQLWhere_ As String = ""
                ' READ UNCOMMITTED lets the query read without waiting on writers' locks. It may
                ' return rows from transactions that are not yet committed.
                Str_SQLWhere_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Str_SQLWhere_ &= "SELECT * FROM " & vbCrLf
                ' The query is wrapped as derived table Q so Where_ can filter on computed aliases
                ' such as GN_Person_ID_N or Serial. Where_ is appended after WHERE (1=1), so it
                ' must be empty or begin with AND, for example "AND (Tot > 1000)".
                Str_SQLWhere_ &= "(" & Str_SQL_ & ")Q" & vbCrLf
                Str_SQLWhere_ &= "WHERE (1=1) " & vbCrLf
                Str_SQLWhere_ &= Where_ & vbCrLf
                Str_SQLWhere_ &= vbCrLf
                Cn_.Open()
                With Cmd_
                    .Connection = Cn_
                    .CommandType = CommandType.Text
                    .CommandText = Str_SQLWhere_
                    ' @TR_BankAccount_ID is added even when the bank filter was not emitted. The
                    ' company id always comes from the current company, so rows of other companies
                    ' are never returned.
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@TR_BankAccount_ID", TR_BankAccount_ID_)
                    .Parameters.AddWithValue("@FDate1", FDate1_)
                    .Parameters.AddWithValue("@FDate2", FDate2_)
                    .Parameters.AddWithValue("@TR_Fix_ChequeType_ID", TR_Fix_ChequeType_ID_)
                End With
                Da_.SelectCommand = Cmd_
                Da_.Fill(Ds_)
            Catch SQL_Exp As SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = SQL_Exp.Message
                    .ErrNumber = Err.Number & "/" & SQL_Exp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
            Catch EXP As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
            Finally
                Cmd_.Dispose()
                Da_.Dispose()
                If Cn_.State = ConnectionState.Open Then
                    Cn_.Close()
                End If
            End Try
            If Ds_.Tables.Count = 0 Then Ds_.Tables.Add()
            Return Ds_.Tables(0)
        End Function

        ''' <summary>
        ''' Returns True when no other row of the current company already uses the given cheque book
        ''' page. The row with RowID_ is ignored, so an edited row does not clash with itself. For a
        ''' new row, pass a RowID that matches no row.
        ''' </summary>
        Public Function IsUnique_TR_ChequeBookPage_ID(ByVal TR_ChequeBookPage_ID_ As Long, _
                                                      ByVal RowID_ As Long) As Boolean
            Dim Ret_ As Boolean = False
            Dim Cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim Cmd_ As New SqlClient.SqlCommand
            Try
                Dim Str_SQL_ As String = ""
                Str_SQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Str_SQL_ &= "SELECT COUNT(*) " & vbCrLf
                Str_SQL_ &= "FROM TR_ChequePayH A" & vbCrLf
                Str_SQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_SQL_ &= "AND (A.TR_ChequeBookPage_ID = @TR_ChequeBookPage_ID )" & vbCrLf
                ' Excludes the record being edited. Example: if page 57 is stored only on row 12,
                ' checking page 57 with RowID 12 counts 0 and returns True, while RowID 13 counts
                ' 1 and returns False.
                Str_SQL_ &= "AND (A.RowID <> @RowID)" & vbCrLf
                Str_SQL_ &= vbCrLf
                Cn_.Open()
                With Cmd_
                    .Connection = Cn_
                    .CommandType = CommandType.Text
                    .CommandText = Str_SQL_
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@TR_ChequeBookPage_ID", TR_ChequeBookPage_ID_)
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Dim N As Long = 0
                ' ExecuteScalar returns the single COUNT(*) value, and 0 is given as the fallback
                ' argument. Any count above 0 means the page is taken.
                N = CLng(WelmeviaValidation.Validating.GetNumericValue(Cmd_.ExecuteScalar(), 0))
                If N = 0 Then
                    Ret_ = True
                Else
                    Ret_ = False
                End If
            Catch SQL_Exp As SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = SQL_Exp.Message
                    .ErrNumber = Err.Number & "/" & SQL_Exp.ErrorCode
                    .ErrRutine = ClassFullName_ & "IsUnique_TR_ChequeBookPage_ID"
                End With
            Catch EXP As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "IsUnique_TR_ChequeBookPage_ID"
                End With
            Finally
                Cmd_ = Nothing
                If Cn_.State = ConnectionState.Open Then
                    Cn_.Close()
                End If
            End Try
            Return Ret_
        End Function

        ''' <summary>
        ''' Lists the company's rows of one cheque type, optionally limited to a list of pay action
        ''' ids. Each row is joined with its page serial, bank account, status name and user names.
        ''' There is no date range, and the extra Where_ applies to the wrapped result Q as in
        ''' Select_All.
        ''' </summary>
        Public Function Select_For_Operation(ByVal TR_Fix_ChequeType_ID_ As ERP_Common.Enums.TR_Fix_ChequeType, _
                                             ByVal TR_Fix_ChequePayAction_IDs_ As String, _
                                             ByVal Where_ As String) As DataTable
            Dim Ds_ As New DataSet
            Dim Da_ As New SqlClient.SqlDataAdapter
            Dim Cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim Cmd_ As New SqlClient.SqlCommand
            Try
                Dim Str_SQL_ As String = ""
                Str_SQL_ &= "SELECT A.*" & vbCrLf
                Str_SQL_ &= ",CBP.Serial" & vbCrLf
                Str_SQL_ &= ",BA.RowCode AS TR_BankAccount_ID_C" & vbCrLf
                Str_SQL_ &= ",BA.RowName AS TR_BankAccount_ID_N" & vbCrLf
                Str_SQL_ &= ",FCPA.StatusName " & vbCrLf
                Str_SQL_ &= ",U1.RowName AS InsertedBy_N" & vbCrLf
                Str_SQL_ &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
                Str_SQL_ &= "FROM TR_ChequePayH A " & vbCrLf
                Str_SQL_ &= "LEFT JOIN TR_ChequeBookPage CBP ON A.TR_ChequeBookPage_ID = CBP.RowID" & vbCrLf
                Str_SQL_ &= "LEFT JOIN TR_ChequeBook CB ON CBP.TR_ChequeBook_ID = CB.RowID" & vbCrLf
                Str_SQL_ &= "LEFT JOIN TR_BankAccount BA ON CB.TR_BankAccount_ID = BA.RowID" & vbCrLf
                Str_SQL_ &= "LEFT JOIN TR_Fix_ChequePayAction FCPA ON A.TR_Fix_ChequePayAction_ID = FCPA.RowID" & vbCrLf
                Str_SQL_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                Str_SQL_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
                Str_SQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_SQL_ &= "AND (A.TR_Fix_ChequeType_ID = @TR_Fix_ChequeType_ID)" & vbCrLf
                ' Same comma-separated IN list rule as Select_All. An empty string returns rows in
                ' every pay action.
                If TR_Fix_ChequePayAction_IDs_.Trim.Length > 0 Then
                    Str_SQL_ &= "AND (A.TR_Fix_ChequePayAction_ID IN(" & TR_Fix_ChequePayAction_IDs_ & ") )" & vbCrLf
                End If
                Str_SQL_ &= vbCrLf
                Dim Str_SQLWhere_ As String = ""
                Str_SQLWhere_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Str_SQLWhere_ &= "SELECT * FROM " & vbCrLf
                Str_SQLWhere_ &= "(" & Str_SQL_ & ")Q" & vbCrLf
                Str_SQLWhere_ &= "WHERE (1=1) " & vbCrLf
                Str_SQLWhere_ &= Where_ & vbCrLf
                Str_SQLWhere_ &= vbCrLf
                Cn_.Open()
                With Cmd_
                    .Connection = Cn_
                    .CommandType = CommandType.Text
                    .CommandText = Str_SQLWhere_
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@TR_Fix_ChequeType_ID", TR_Fix_ChequeType_ID_)
                End With
                Da_.SelectCommand = Cmd_
                Da_.Fill(Ds_)
            Catch SQL_Exp As SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = SQL_Exp.Message
                    .ErrNumber = Err.Number & "/" & SQL_Exp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_NotPassed"
                End With
            Catch EXP As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_NotPassed"
                End With
            Finally
                Cmd_.Dispose()
                Da_.Dispose()
                If Cn_.State = ConnectionState.Open Then
                    Cn_.Close()
                End If
            End Try
            If Ds_.Tables.Count = 0 Then Ds_.Tables.Add()
            Return Ds_.Tables(0)
        End Function

        ''' <summary>
        ''' Returns the company's rows that have no matching line in AC_DocD under the join
        ''' conditions below. The result can be narrowed further with Where_ against the wrapped
        ''' result Q.
        ''' </summary>
        Public Function Select_For_AutoDoc(ByVal Where_ As String) As DataTable
            Dim Ds_ As New DataSet
            Dim Da_ As New SqlClient.SqlDataAdapter
            Dim Cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim Cmd_ As New SqlClient.SqlCommand
            Try
                Dim Str_SQL_ As String = ""
                Str_SQL_ &= "SELECT A.*" & vbCrLf
                Str_SQL_ &= ",P.RowCode AS GN_Person_ID_C" & vbCrLf
                Str_SQL_ &= ",P.RowName AS GN_Person_ID_N" & vbCrLf
                Str_SQL_ &= ",C.RowName AS TR_Coffer_ID_N" & vbCrLf
                Str_SQL_ &= ",CBP.Serial" & vbCrLf
                Str_SQL_ &= ",BA.RowCode AS TR_BankAccount_ID_C" & vbCrLf
                Str_SQL_ &= ",BA.RowName AS TR_BankAccount_ID_N" & vbCrLf
                Str_SQL_ &= ",FCPA.StatusName " & vbCrLf
                Str_SQL_ &= ",DD.AC_DocH_ID " & vbCrLf
                Str_SQL_ &= ",DH.DocNo" & vbCrLf
                Str_SQL_ &= ",FY.RowName AS AC_FinancialYear_ID_N" & vbCrLf
                Str_SQL_ &= ",DH.AC_FinancialYear_ID" & vbCrLf
                Str_SQL_ &= ",U1.RowName AS InsertedBy_N" & vbCrLf
                Str_SQL_ &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
                Str_SQL_ &= "FROM TR_ChequePayH A " & vbCrLf
                Str_SQL_ &= "LEFT JOIN GN_Person P ON A.GN_Person_ID = P.RowID" & vbCrLf
                Str_SQL_ &= "LEFT JOIN TR_Coffer C ON A.TR_Coffer_ID = C.RowID" & vbCrLf
                Str_SQL_ &= "LEFT JOIN TR_ChequeBookPage CBP ON A.TR_ChequeBookPage_ID = CBP.RowID" & vbCrLf
                Str_SQL_ &= "LEFT JOIN TR_ChequeBook CB ON CBP.TR_ChequeBook_ID = CB.RowID" & vbCrLf
                Str_SQL_ &= "LEFT JOIN TR_BankAccount BA ON CB.TR_BankAccount_ID = BA.RowID" & vbCrLf
                Str_SQL_ &= "LEFT JOIN TR_Fix_ChequePayAction FCPA ON A.TR_Fix_ChequePayAction_ID = FCPA.RowID" & vbCrLf
                Str_SQL_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                Str_SQL_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
                ' Document lines match on AutoDocID equal to this row's RowID, together with fixed
                ' values for AC_Fix_AutoDoc_ID and AutoDoc_Recognition. Only lines meeting all
                ' three conditions count as a match.
                Str_SQL_ &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 1 AND DD.AutoDoc_Recognition = 1" & vbCrLf
                Str_SQL_ &= "LEFT JOIN AC_DocH DH ON DD.AC_DocH_ID = DH.RowID" & vbCrLf
                Str_SQL_ &= "LEFT JOIN AC_FinancialYear FY ON DH.AC_FinancialYear_ID = FY.RowID" & vbCrLf
                ' Keeps only rows where the LEFT JOIN found no document line. As a result,
                ' AC_DocH_ID, DocNo and the financial year columns selected above are always NULL
                ' in this result.
                Str_SQL_ &= "WHERE (DD.RowID IS NULL)" & vbCrLf
                Str_SQL_ &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_SQL_ &= vbCrLf
                Dim Str_SQLWhere_ As String = ""
                Str_SQLWhere_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Str_SQLWhere_ &= "SELECT * FROM " & vbCrLf
                Str_SQLWhere_ &= "(" & Str_SQL_ & ")Q" & vbCrLf
                Str_SQLWhere_ &= "WHERE (1=1) " & vbCrLf
                Str_SQLWhere_ &= Where_ & vbCrLf
                Str_SQLWhere_ &= vbCrLf
                Cn_.Open()
                With Cmd_
                    .Connection = Cn_
                    .CommandType = CommandType.Text
                    .CommandText = Str_SQLWhere_
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                End With
                Da_.SelectCommand = Cmd_
                Da_.Fill(Ds_)
            Catch SQL_Exp As SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = SQL_Exp.Message
                    .ErrNumber = Err.Number & "/" & SQL_Exp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
                End With
            Catch EXP As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
                End With
            Finally
                Cmd_.Dispose()
                Da_.Dispose()
                If Cn_.State = ConnectionState.Open Then
                    Cn_.Close()
                End If
            End Try
            If Ds_.Tables.Count = 0 Then Ds_.Tables.Add()
            Return Ds_.Tables(0)
        End Function

        ''' <summary>
        ''' Returns the TR_RecPayH_ID of the TR_ChequePayD row chosen by Get_Min_RowID for this
        ''' header. It returns -1 when that row cannot be loaded. Errors from the detail calls are
        ''' left in Err_ and are not reported here.
        ''' </summary>
        Public Function Get_TR_RecPayH(ByVal RowID_ As Long) As Long
            Dim Ret_ As Long = -1
            Dim Obj_TR_ChequePayD_ As New TR_ChequePayD
            Dim Dt_ As DataTable
            Dt_ = Obj_TR_ChequePayD_.Select_By_RowID(Obj_TR_ChequePayD_.Get_Min_RowID(RowID_))
            If Dt_.Rows.Count > 0 Then
                ' A NULL or non-numeric TR_RecPayH_ID falls back to -1, the same value as "no
                ' row".
                Ret_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt_.Rows(0)("TR_RecPayH_ID"), -1))
            End If
            Return Ret_
        End Function

        ''' <summary>
        ''' Decides whether the row may still be edited. The row must exist and have at most one
        ''' TR_ChequePayD row. If an accounting document is linked, that document must not be locked
        ''' and must belong to the current financial year. On refusal, Err_.ErrDesc holds the
        ''' reason, and the message is shown when IsShowErrMsg_ is True.
        ''' </summary>
        Public Function CanEdit(ByVal RowID_ As Long, _
                                ByVal IsShowErrMsg_ As Boolean) As Boolean
            Dim Ret_ As Boolean = False
            ' Clears Err_ first so a stale error from an earlier call is not shown as this check's
            ' reason.
            PublicVariables.Err_.ClearErr()
            Dim Obj_TR_ChequePayH_ As New TR_ChequePayH
            Dim Dt_TR_ChequePayH_ As DataTable
            Dt_TR_ChequePayH_ = Obj_TR_ChequePayH_.Select_By_RowID(RowID_)
            ' Also reached when Select_By_RowID itself failed. In that case the not-found text
            ' overwrites the database error it recorded.
            If Dt_TR_ChequePayH_.Rows.Count <= 0 Then
                PublicVariables.Err_.ErrDesc = "چک انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد"
            Else
                Dim Obj_TR_ChequePayD_ As New TR_ChequePayD
                ' A count above 1 is refused. The code allows exactly one detail row before edits
                ' are blocked, so 0 or 1 detail rows pass this check.
                If Obj_TR_ChequePayD_.Get_Count_RowID(RowID_) > 1 Then
                    PublicVariables.Err_.ErrDesc = "بر روی این چک عملیات صورت پذیرفته است، امکان ویرایش وجود ندارد"
                Else
                    Dim AC_DocH_ID_ As Long = -1
                    Dim Obj_AC_DocD_ As New Accounting.AC_DocD
                    Dim Obj_AC_DocH_ As New ERP_DatabaseLayer.Accounting.AC_DocH
                    Dim Dt_AC_DocH_ As DataTable
                    Dim AC_FinancialYear_ID_ As Long
                    ' The linked accounting document is looked up through the detail row from
                    ' Get_Min_RowID, under the Treasury auto-document kind, not through this
                    ' header's RowID. -1 means no document is linked, and the lock and year checks
                    ' are skipped.
                    AC_DocH_ID_ = Obj_AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.Treasury, Obj_TR_ChequePayD_.Get_Min_RowID(RowID_))
                    If AC_DocH_ID_ <> -1 Then
                        Dt_AC_DocH_ = Obj_AC_DocH_.Select_By_RowID(AC_DocH_ID_)
                        ' -1 remains when the document header cannot be loaded, and the year
                        ' comparison below then refuses the edit.
                        AC_FinancialYear_ID_ = -1
                        If Dt_AC_DocH_.Rows.Count > 0 Then
                            AC_FinancialYear_ID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt_AC_DocH_.Rows(0)("AC_FinancialYear_ID"), -1))
                        End If
                        ' The lock check runs before the year check, so a locked document reports
                        ' the lock message even if its year also differs.
                        If Functions.IsLocked(ERP_Common.Enums.GN_Fix_LockedRecordsType.Accounting_Document, AC_DocH_ID_, False) Then
                            PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                            GoTo EndOfFunction
                        End If
                        ' The document must be in the financial year currently selected in
                        ' PublicVariables. A document from an earlier year blocks the edit even
                        ' when it is unlocked.
                        If AC_FinancialYear_ID_ <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                            PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان ویرایش وجود ندارد"
                            GoTo EndOfFunction
                        End If
                    End If
                    Ret_ = True
                End If
            End If
' Both GoTo jumps land here with Ret_ still False, skipping the Ret_ = True assignment.
EndOfFunction:
            ' The message is shown only on refusal and only when asked for. Err_ keeps the reason
            ' either way, so callers can read it later.
            If Not Ret_ And IsShowErrMsg_ Then PublicVariables.Err_.MsgErr()
            Return Ret_
        End Function

        ''' <summary>
        ''' Applies the same checks as CanEdit in the same order: existence, at most one detail row,
        ''' document lock, then financial year. It records its own texts for the not-found,
        ''' detail-count and year refusals, and shares the lock text with CanEdit.
        ''' </summary>
        Public Function CanDelete(ByVal RowID_ As Long, _
                                  ByVal IsShowErrMsg_ As Boolean) As Boolean
            Dim Ret_ As Boolean = False
            PublicVariables.Err_.ClearErr()
            Dim Obj_TR_ChequePayH_ As New TR_ChequePayH
            Dim Dt_TR_ChequePayH_ As DataTable
            Dt_TR_ChequePayH_ = Obj_TR_ChequePayH_.Select_By_RowID(RowID_)
            If Dt_TR_ChequePayH_.Rows.Count <= 0 Then
                PublicVariables.Err_.ErrDesc = "چک انتخاب شده در پایگاه داده یافت نشد، امکان حذف وجود ندارد"
            Else
                Dim Obj_TR_ChequePayD_ As New TR_ChequePayD
                ' Deletion is refused once a second detail row exists, using the same threshold as
                ' CanEdit.
                If Obj_TR_ChequePayD_.Get_Count_RowID(RowID_) > 1 Then
                    PublicVariables.Err_.ErrDesc = "بر روی این چک عملیات صورت پذیرفته است، امکان حذف وجود ندارد"
                Else
                    Dim AC_DocH_ID_ As Long = -1
                    Dim Obj_AC_DocD_ As New Accounting.AC_DocD
                    Dim Obj_AC_DocH_ As New ERP_DatabaseLayer.Accounting.AC_DocH
                    Dim Dt_AC_DocH_ As DataTable
                    Dim AC_FinancialYear_ID_ As Long
                    ' The document is found through the detail row from Get_Min_RowID, as in
                    ' CanEdit. When none is linked, only the existence and detail-count checks
                    ' apply.
                    AC_DocH_ID_ = Obj_AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.Treasury, Obj_TR_ChequePayD_.Get_Min_RowID(RowID_))
                    If AC_DocH_ID_ <> -1 Then
                        Dt_AC_DocH_ = Obj_AC_DocH_.Select_By_RowID(AC_DocH_ID_)
                        AC_FinancialYear_ID_ = -1
                        If Dt_AC_DocH_.Rows.Count > 0 Then
                            AC_FinancialYear_ID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Dt_AC_DocH_.Rows(0)("AC_FinancialYear_ID"), -1))
                        End If
                        If Functions.IsLocked(ERP_Common.Enums.GN_Fix_LockedRecordsType.Accounting_Document, AC_DocH_ID_, False) Then
                            PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                            GoTo EndOfFunction
                        End If
                        ' A document header that could not be loaded leaves the year at -1, which
                        ' refuses the delete here.
                        If AC_FinancialYear_ID_ <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                            PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                            GoTo EndOfFunction
                        End If
                    End If
                    Ret_ = True
                End If
            End If
EndOfFunction:
            ' Returns False with the reason in Err_ for every refusal, and shows the message only
            ' when IsShowErrMsg_ is True.
            If Not Ret_ And IsShowErrMsg_ Then PublicVariables.Err_.MsgErr()
            Return Ret_
        End Function

    End Class
End Namespace
