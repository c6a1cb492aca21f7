' Reads and writes rows of the TR_Draft table for the current company. Inserts, updates and
' deletes run on a connection and transaction supplied by the caller, while the select methods
' each open, use and close their own connection built from PublicVariables.CnString. The database
' methods catch their own exceptions, record the message, number and routine name in
' PublicVariables.Err_, and return False, -1 or an empty table instead of throwing. The list
' queries join the bank account, person, user and accounting document tables, so each draft
' carries display codes, display names and its posted document number. CanEdit and CanDelete
' combine Select_By_RowID with the accounting classes to refuse changes to drafts whose accounting
' document is locked or belongs to another financial year.
#Region " Imports  "

Imports WelmeviaLibrary
Imports WelmeviaLibrary.Common
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_DatabaseLayer.Accounting
Imports ERP_DatabaseLayer.General

#End Region

#Region " Table TR_Draft Class "

Namespace Treasury
    ''' <summary>
    ''' Holds no row data itself. An instance carries only the connection and transaction used by
    ''' the write methods, so one instance can serve any number of rows.
    ''' </summary>
    Public Class TR_Draft

#Region " Constructors "

        ''' <summary>
        ''' An Overloaded constructor
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            ' Both values are kept as given and attached to every command built by Insert_,
            ' Update_ and Delete_. The transaction must therefore belong to this connection and
            ' stay open while those methods are called.
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' Without Transaction
        ''' </summary>
        Public Sub New()
        End Sub

#End Region

#Region " Constant Field Names "

        ''' <summary>
        ''' Prefix for ErrRutine in Err_, so a recorded error reads like
        ''' ERP_DatabaseLayer.Treasury.TR_Draft.Insert_.
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_Draft."
        Public Const TableName_ As String = "TR_Draft"

        ''' <summary>
        ''' Column names of TR_Draft. They are handed to SQL_Builder and spliced into the SQL text
        ''' of the select methods, so each must match the database column exactly.
        ''' </summary>
        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const GN_Person_ID As String = "GN_Person_ID"
        Public Const TR_BankAccount_ID As String = "TR_BankAccount_ID"
        Public Const Tot As String = "Tot"
        Public Const Serial As String = "Serial"
        Public Const FDate1 As String = "FDate1"
        Public Const FDate2 As String = "FDate2"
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

#End Region

#Region " Properties  "

        ''' <summary>
        ''' Used only by Insert_, Update_ and Delete_. The select methods ignore it and read through
        ''' their own connection, so they never run inside this transaction.
        ''' </summary>
        Private Transaction_ As SqlTransaction

        Public Property Transaction() As SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal Value As SqlTransaction)
                Transaction_ = Value
            End Set
        End Property

        ''' <summary>
        ''' The parameterless constructor leaves this Nothing. A write method called before it is
        ''' set fails inside its Try, records the error in Err_ and returns False.
        ''' </summary>
        Private Connection_ As SqlConnection

        Public Property Connection() As SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal Value As SqlConnection)
                Connection_ = Value
            End Set
        End Property

#End Region

#Region " Database Access Methods "

        ''' <summary>
        ''' Overload for a draft with no bank account transaction. It passes -1, which the full
        ''' overload turns into NULL in BN_AccountTransaction_ID.
        ''' </summary>
        Public Function Insert_(ByVal TR_BankAccount_ID_ As Int64, ByVal GN_Person_ID_ As Int64, ByVal Tot_ As Decimal, ByVal Babat_ As String, ByVal FDate1_ As String, ByVal FDate2_ As String, ByVal Serial_ As String, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
            Return Insert_(TR_BankAccount_ID_, GN_Person_ID_, Tot_, Babat_, FDate1_, FDate2_, Serial_, RowDesc_, -1, UniqueIdentifierValue_)
        End Function

        ''' <summary>
        ''' Adds one draft for the current company and user, and returns True only when the INSERT
        ''' affected a row. BN_AccountTransaction_ID_ is typed Object so it can carry either an ID
        ''' or the -1 marker.
        ''' </summary>
        Public Function Insert_(ByVal TR_BankAccount_ID_ As Int64, ByVal GN_Person_ID_ As Int64, ByVal Tot_ As Decimal, ByVal Babat_ As String, ByVal FDate1_ As String, ByVal FDate2_ As String, ByVal Serial_ As String, ByVal RowDesc_ As String, ByVal BN_AccountTransaction_ID_ As Object, ByVal UniqueIdentifierValue_ As String) As Boolean
            Dim Insert_Cmd As New SqlCommand
            Dim Succeeded As Boolean = False
            Try
                ' The comparison with -1 is late-bound because the parameter is Object. A value of
                ' -1, for example from the shorter overload, is stored as NULL rather than as -1.
                If BN_AccountTransaction_ID_ = -1 Then BN_AccountTransaction_ID_ = DBNull.Value
                ' Company and author come from the logged-in session, not from the caller, so the
                ' draft is filed under the current company. If either RowID is outside the Integer
                ' range, CInt throws and the Catch turns that into a False result.
                Dim GN_Company_ID_ As Integer = CInt(PublicVariables.CurrentCompanyInfo_.RowID)
                Dim InsertedBy_ As Integer = CInt(PublicVariables.CurrentUserInfo_.RowID)
                ' The insert date and time are text produced in this process by
                ' FarsiDate.strFarsiDate and MyFormatTime, so they follow this machine's clock.
                Dim StrFDateInsert As String = FarsiDate.strFarsiDate
                Dim StrFTimeInsert As String = MyFormatTime()

                ' The two arrays are parallel: each column name sits at the same index as its
                ' value. Keep both the same length (14 each here) and in the same order when
                ' adding a column.
                Dim FieldsArray As Object() = {GN_Company_ID, TR_BankAccount_ID, GN_Person_ID, Tot, Babat, FDate1, FDate2, Serial, RowDesc, BN_AccountTransaction_ID, UniqueIdentifierValue, InsertedBy, FDateInsert, FTimeInsert}
                Dim ValuesArray As Object() = {GN_Company_ID_, TR_BankAccount_ID_, GN_Person_ID_, Tot_, Babat_, FDate1_, FDate2_, Serial_, RowDesc_, BN_AccountTransaction_ID_, UniqueIdentifierValue_, InsertedBy_, StrFDateInsert, StrFTimeInsert}
                ' This replaces the empty command created at the top. The Finally disposes
                ' whichever command the variable holds last, including the empty one if the
                ' builder throws.
                Insert_Cmd = SQL_Builder.Build_Insert_Command(TableName_, FieldsArray, ValuesArray)

                With Insert_Cmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' Connection and Transaction must be assigned before ExecuteNonQuery. While a
                    ' transaction is open on the connection, ADO.NET rejects a command whose
                    ' Transaction is not that transaction.
                    Dim Affected_Rows As Integer = Insert_Cmd.ExecuteNonQuery()
                    ' Zero affected rows is not an exception, so Succeeded stays False and nothing
                    ' is written to Err_.
                    If Affected_Rows > 0 Then
                        Succeeded = True
                    End If
                End With

            Catch SqlExp As SqlException
                ' A SQL Server error is recorded as the VB error number and the provider
                ' ErrorCode, joined by "/". The exception is not rethrown, so callers must check
                ' both the return value and Err_.
                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExp.ErrorCode)
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Catch ex As Exception
                ' Any other failure, such as a missing connection, a bad cast or a builder error,
                ' is recorded from the VB Err object and is also swallowed.
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Finally
                Insert_Cmd.Dispose()
            End Try
            Return Succeeded
        End Function

        ''' <summary>
        ''' Rewrites the editable columns of one draft by RowID and stamps the current user, date,
        ''' time, server time and an incremented version. Company, bank transaction link, unique
        ''' identifier and insert fields keep their stored values.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Int64, ByVal TR_BankAccount_ID_ As Int64, ByVal GN_Person_ID_ As Int64, ByVal Tot_ As Decimal, ByVal Babat_ As String, ByVal FDate1_ As String, ByVal FDate2_ As String, ByVal Serial_ As String, ByVal RowDesc_ As String) As Boolean
            Dim Update_Cmd As New SqlCommand
            Dim Succeeded As Boolean = False
            Try
                Dim UpdatedBy_ As Integer = CInt(PublicVariables.CurrentUserInfo_.RowID)
                Dim StrFDateUpdate As String = FarsiDate.strFarsiDate
                Dim StrFTimeUpdate As String = MyFormatTime()
                ' These two values are SQL expressions rather than data: the server's current time
                ' and the stored version plus one, so a version of 4 becomes 5. They carry the
                ' marker prefix exactly as passed to Build_Update_Command.
                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
                ' These 13 columns pair by index with ValuesArray, so keep both arrays in the same
                ' order.
                Dim FieldsArray As Object() = {TR_BankAccount_ID, GN_Person_ID, Tot, Babat, FDate1, FDate2, Serial, RowDesc, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
                Dim ValuesArray As Object() = {TR_BankAccount_ID_, GN_Person_ID_, Tot_, Babat_, FDate1_, FDate2_, Serial_, RowDesc_, UpdatedBy_, StrFDateUpdate, StrFTimeUpdate, UpdateServerDateTime_, RowUpdateVersion_}
                ' The WHERE text names @RowID. Its value is added to the command below rather than
                ' through the builder.
                Update_Cmd = SQL_Builder.Build_Update_Command(TableName_, FieldsArray, ValuesArray, "(RowID = @RowID)")

                With Update_Cmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .Parameters.AddWithValue("@RowID", RowID_)
                    ' An unknown RowID updates nothing, so the method returns False and leaves
                    ' Err_ untouched.
                    Dim Affected_Rows As Integer = Update_Cmd.ExecuteNonQuery()
                    If Affected_Rows > 0 Then
                        Succeeded = True
                    End If
                End With

            Catch SqlExp As SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExp.ErrorCode)
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Finally
                Update_Cmd.Dispose()
            End Try
            Return Succeeded
        End Function

        ''' <summary>
        ''' Removes the draft with the given RowID through the caller's connection and transaction,
        ''' and returns True only if a row was deleted. The linked accounting document is not
        ''' checked here; CanDelete performs those checks separately.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Int64) As Boolean
            Dim Delete_Cmd As New SqlCommand
            Dim Succeeded As Boolean = False
            Try
                ' RowID and its value are the only criteria handed to Build_Delete_Command.
                Dim FieldsArray As Object() = {RowID}
                Dim ValuesArray As Object() = {RowID_}
                Delete_Cmd = SQL_Builder.Build_Delete_Command(TableName_, FieldsArray, ValuesArray)

                With Delete_Cmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    Dim Affected_Rows As Integer = Delete_Cmd.ExecuteNonQuery()
                    If Affected_Rows > 0 Then
                        Succeeded = True
                    End If
                End With

            Catch SqlExp As SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExp.ErrorCode)
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
            Finally
                Delete_Cmd.Dispose()
            End Try
            Return Succeeded
        End Function

        ''' <summary>
        ''' Returns the TR_Draft row with this RowID, read on a fresh connection outside any
        ''' transaction held by this instance. A missing row gives a table with no rows, because
        ''' Fill still creates the table from the result schema.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
            Dim Ds_ As New DataSet
            Dim DA_ As New SqlDataAdapter
            ' A new connection is opened and closed on each call, and the Finally closes it even
            ' when Fill fails.
            Dim Cn_ As New SqlConnection(PublicVariables.CnString)
            Dim Cmd_ As New SqlCommand

            Try
                Cn_.Open()

                Cmd_ = SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @RowID")

                With Cmd_
                    .Connection = Cn_
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                DA_.SelectCommand = Cmd_
                ' Cn_ was opened beforehand, so Fill leaves it open and the Finally block closes
                ' it.
                DA_.Fill(Ds_)

            Catch SqlExp As SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExp.ErrorCode)
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
            Finally
                Cmd_.Dispose()
                DA_.Dispose()
                If Cn_.State = ConnectionState.Open Then
                    Cn_.Close()
                End If
            End Try

            ' Tables is empty only when Fill never ran, for example after an exception. Returning
            ' an empty named table lets callers read Rows.Count without a Nothing check, as
            ' CanEdit and CanDelete do.
            If Ds_.Tables.Count = 0 Then Return New DataTable(TableName_)
            Return Ds_.Tables(0)
        End Function

        ''' <summary>
        ''' Lists the current company's drafts whose chosen date column lies between FDate1_ and
        ''' FDate2_, optionally narrowed to one bank account or person, with display columns from
        ''' the joined tables. Pass -1 for TR_BankAccount_ID_ or GN_Person_ID_ to skip that filter.
        ''' Where_ is appended after WHERE (1=1) on the wrapped query.
        ''' </summary>
        Public Function Select_All( _
            ByVal TR_BankAccount_ID_ As Int64, _
            ByVal GN_Person_ID_ As Int64, _
            ByVal FDate_FieldName_ As String, _
            ByVal FDate1_ As String, _
            ByVal FDate2_ As String, _
            ByVal Where_ As String _
            ) As DataTable

            Dim Ds_ As New DataSet
            Dim DA_ As New SqlDataAdapter
            Dim Cn_ As New SqlConnection(PublicVariables.CnString)
            Dim Cmd_ As New SqlCommand
            Try
                Dim Sql_Select_ As String = ""
                ' The inner query selects A.* plus the code and name of the bank account and the
                ' person, the inserting and updating user names, and the posted accounting
                ' document's header ID, document number and financial year.
                Sql_Select_ &= "SELECT A.*" & vbCrLf
                Sql_Select_ &= ",BA." & TR_BankAccount.RowCode & " AS TR_BankAccount_ID_C" & vbCrLf
                Sql_Select_ &= ",BA." & TR_BankAccount.RowName & " AS TR_BankAccount_ID_N" & vbCrLf
                Sql_Select_ &= ",P." & GN_Person.RowCode & " AS GN_Person_ID_C" & vbCrLf
                Sql_Select_ &= ",P." & GN_Person.RowName & " AS GN_Person_ID_N" & vbCrLf
                Sql_Select_ &= vbCrLf
                Sql_Select_ &= ",DD." & AC_DocD.AC_DocH_ID & " " & vbCrLf
                Sql_Select_ &= ",DH." & AC_DocH.DocNo & " AS DocH_DocNo" & vbCrLf
                Sql_Select_ &= ",FY." & AC_FinancialYear.RowName & " AS AC_FinancialYear_ID_N" & vbCrLf
                Sql_Select_ &= ",DH." & AC_DocH.AC_FinancialYear_ID & vbCrLf
                Sql_Select_ &= ",U1.RowName AS InsertedBy_N" & vbCrLf
                Sql_Select_ &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
                Sql_Select_ &= "FROM " & TR_Draft.TableName_ & " A " & vbCrLf
                Sql_Select_ &= "LEFT JOIN " & TR_BankAccount.TableName_ & " BA ON A." & TR_Draft.TR_BankAccount_ID & " = BA." & TR_BankAccount.RowID & vbCrLf
                Sql_Select_ &= "LEFT JOIN " & GN_Person.TableName_ & " P ON A." & TR_Draft.GN_Person_ID & " = P." & GN_Person.RowID & vbCrLf
                Sql_Select_ &= "LEFT JOIN SC_UserInfo U1 ON A." & TR_Draft.InsertedBy & " = U1.RowID" & vbCrLf
                Sql_Select_ &= "LEFT JOIN SC_UserInfo U2 ON A." & TR_Draft.UpdatedBy & " = U2.RowID" & vbCrLf
                ' Links a draft to accounting detail rows whose AutoDocID is this draft's RowID,
                ' whose auto-document type is the TR_Draft enum value and whose recognition flag
                ' is Yes. A draft with several matching detail rows appears once per row. A draft
                ' with none keeps NULLs in the DD, DH and FY columns.
                Sql_Select_ &= "LEFT JOIN " & AC_DocD.TableName_ & " DD ON A." & RowID & " = DD." & AC_DocD.AutoDocID & _
                                " AND DD." & AC_DocD.AC_Fix_AutoDoc_ID & " = " & CInt(ERP_Common.Enums.AC_Fix_AutoDoc.TR_Draft) & " AND DD." & AC_DocD.AutoDoc_Recognition & " = " & CInt(GN_YesNo.Yes) & vbCrLf
                Sql_Select_ &= "LEFT JOIN " & AC_DocH.TableName_ & " DH ON DD." & AC_DocD.AC_DocH_ID & " = DH." & AC_DocH.RowID & vbCrLf
                Sql_Select_ &= "LEFT JOIN " & AC_FinancialYear.TableName_ & " FY ON DH." & AC_DocH.AC_FinancialYear_ID & " = FY." & AC_FinancialYear.RowID & vbCrLf
                ' The company filter is always applied, so other companies' rows never reach
                ' Where_.
                Sql_Select_ &= "WHERE (A." & TR_Draft.GN_Company_ID & " = @GN_Company_ID)" & vbCrLf
                ' The caller names the date column and QuoteColumnName brackets it, so FDate1
                ' becomes [FDate1]. BETWEEN includes both bounds, and both bounds are passed as
                ' string parameters.
                Sql_Select_ &= "AND (A." & QuoteColumnName(FDate_FieldName_) & " BETWEEN @FDate1 AND @FDate2)" & vbCrLf
                ' Any value of -1 or below leaves this condition out. The matching parameters are
                ' still added below even when the SQL does not use them, which SQL Server accepts.
                If TR_BankAccount_ID_ > -1 Then Sql_Select_ &= "AND (A." & TR_Draft.TR_BankAccount_ID & " = @TR_BankAccount_ID)" & vbCrLf
                If GN_Person_ID_ > -1 Then Sql_Select_ &= "AND (A." & TR_Draft.GN_Person_ID & " = @GN_Person_ID)" & vbCrLf
                Sql_Select_ &= vbCrLf

                Dim Sql_ As String = ""
                ' Sets the session to READ UNCOMMITTED before the SELECT in the same batch. The
                ' read then does not wait on rows locked by other transactions and can return
                ' their uncommitted changes.
                Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sql_ &= "SELECT * FROM " & vbCrLf
                ' Wrapping the inner query as Q lets Where_ filter on output aliases such as
                ' TR_BankAccount_ID_N or DocH_DocNo. Where_ must therefore be empty or begin with
                ' AND, and it must refer to Q's columns.
                Sql_ &= "(" & Sql_Select_ & ")Q" & vbCrLf
                Sql_ &= "WHERE (1=1) " & vbCrLf
                Sql_ &= Where_ & vbCrLf
                Sql_ &= vbCrLf

                Cn_.Open()

                With Cmd_
                    .Connection = Cn_
                    .CommandType = CommandType.Text
                    .CommandText = Sql_
                    ' Parameter names are built from the column constants, e.g. @GN_Company_ID,
                    ' and must match the placeholders written into the SQL above.
                    .Parameters.AddWithValue("@" & TR_Draft.GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@" & TR_Draft.TR_BankAccount_ID, TR_BankAccount_ID_)
                    .Parameters.AddWithValue("@" & TR_Draft.GN_Person_ID, GN_Person_ID_)
                    .Parameters.AddWithValue("@" & TR_Draft.FDate1, FDate1_)
                    .Parameters.AddWithValue("@" & TR_Draft.FDate2, FDate2_)
                End With

                DA_.SelectCommand = Cmd_
                DA_.Fill(Ds_)

            Catch SqlExp As SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExp.ErrorCode)
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
            Finally
                Cmd_.Dispose()
                DA_.Dispose()
                If Cn_.State = ConnectionState.Open Then
                    Cn_.Close()
                End If
            End Try

            ' This is the same empty-table fallback as in Select_By_RowID.
            If Ds_.Tables.Count = 0 Then Return New DataTable(TableName_)
            Return Ds_.Tables(0)
        End Function

        ''' <summary>
        ''' Uses the same joined columns as Select_All, but keeps only the current company's drafts
        ''' that have no matching accounting detail row, i.e. drafts not yet turned into an
        ''' accounting document. There is no date, account or person filter beyond what Where_ adds.
        ''' </summary>
        Public Function Select_For_AutoDoc( _
        ByVal Where_ As String _
        ) As DataTable

            Dim Ds_ As New DataSet
            Dim DA_ As New SqlDataAdapter
            Dim Cn_ As New SqlConnection(PublicVariables.CnString)
            Dim Cmd_ As New SqlCommand
            Try
                Dim Sql_Select_ As String = ""
                Sql_Select_ &= "SELECT A.*" & vbCrLf
                Sql_Select_ &= ",BA." & TR_BankAccount.RowCode & " AS TR_BankAccount_ID_C" & vbCrLf
                Sql_Select_ &= ",BA." & TR_BankAccount.RowName & " AS TR_BankAccount_ID_N" & vbCrLf
                Sql_Select_ &= ",P." & GN_Person.RowCode & " AS GN_Person_ID_C" & vbCrLf
                Sql_Select_ &= ",P." & GN_Person.RowName & " AS GN_Person_ID_N" & vbCrLf
                Sql_Select_ &= vbCrLf
                Sql_Select_ &= ",DD." & AC_DocD.AC_DocH_ID & " " & vbCrLf
                Sql_Select_ &= ",DH." & AC_DocH.DocNo & " AS DocH_DocNo" & vbCrLf
                Sql_Select_ &= ",FY." & AC_FinancialYear.RowName & " AS AC_FinancialYear_ID_N" & vbCrLf
                Sql_Select_ &= ",DH." & AC_DocH.AC_FinancialYear_ID & vbCrLf
                Sql_Select_ &= ",U1.RowName AS InsertedBy_N" & vbCrLf
                Sql_Select_ &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
                Sql_Select_ &= "FROM " & TR_Draft.TableName_ & " A " & vbCrLf
                Sql_Select_ &= "LEFT JOIN " & TR_BankAccount.TableName_ & " BA ON A." & TR_Draft.TR_BankAccount_ID & " = BA." & TR_BankAccount.RowID & vbCrLf
                Sql_Select_ &= "LEFT JOIN " & GN_Person.TableName_ & " P ON A." & TR_Draft.GN_Person_ID & " = P." & GN_Person.RowID & vbCrLf
                Sql_Select_ &= "LEFT JOIN SC_UserInfo U1 ON A." & TR_Draft.InsertedBy & " = U1.RowID" & vbCrLf
                Sql_Select_ &= "LEFT JOIN SC_UserInfo U2 ON A." & TR_Draft.UpdatedBy & " = U2.RowID" & vbCrLf
                Sql_Select_ &= "LEFT JOIN " & AC_DocD.TableName_ & " DD ON A." & RowID & " = DD." & AC_DocD.AutoDocID & _
                                " AND DD." & AC_DocD.AC_Fix_AutoDoc_ID & " = " & CInt(ERP_Common.Enums.AC_Fix_AutoDoc.TR_Draft) & " AND DD." & AC_DocD.AutoDoc_Recognition & " = " & CInt(GN_YesNo.Yes) & vbCrLf
                Sql_Select_ &= "LEFT JOIN " & AC_DocH.TableName_ & " DH ON DD." & AC_DocD.AC_DocH_ID & " = DH." & AC_DocH.RowID & vbCrLf
                Sql_Select_ &= "LEFT JOIN " & AC_FinancialYear.TableName_ & " FY ON DH." & AC_DocH.AC_FinancialYear_ID & " = FY." & AC_FinancialYear.RowID & vbCrLf
                ' DD.RowID is NULL where the LEFT JOIN found no detail row for the draft, so
                ' posted drafts drop out. For the same reason, DocH_DocNo and the financial year
                ' columns come back NULL in this result.
                Sql_Select_ &= "WHERE (DD." & AC_DocD.RowID & " IS NULL)" & vbCrLf
                Sql_Select_ &= "AND (A." & TR_Draft.GN_Company_ID & " = @GN_Company_ID)" & vbCrLf
                Sql_Select_ &= vbCrLf

                Dim Sql_ As String = ""
                Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sql_ &= "SELECT * FROM " & vbCrLf
                Sql_ &= "(" & Sql_Select_ & ")Q" & vbCrLf
                Sql_ &= "WHERE (1=1) " & vbCrLf
                ' Where_ is spliced in as text after WHERE (1=1), so an empty string leaves the
                ' result unchanged.
                Sql_ &= Where_ & vbCrLf
                Sql_ &= vbCrLf

                Cn_.Open()

                With Cmd_
                    .Connection = Cn_
                    .CommandType = CommandType.Text
                    .CommandText = Sql_
                    ' Only @GN_Company_ID is needed, because the inner query has no other
                    ' placeholders.
                    .Parameters.AddWithValue("@" & TR_Draft.GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
                End With

                DA_.SelectCommand = Cmd_
                DA_.Fill(Ds_)

            Catch SqlExp As SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = CStr(Err.Number) & "/" & CStr(SqlExp.ErrorCode)
                    .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
                End With
            Finally
                Cmd_.Dispose()
                DA_.Dispose()
                If Cn_.State = ConnectionState.Open Then
                    Cn_.Close()
                End If
            End Try

            If Ds_.Tables.Count = 0 Then Return New DataTable(TableName_)
            Return Ds_.Tables(0)
        End Function

        ''' <summary>
        ''' Finds the current company's draft created for a bank account transaction and returns its
        ''' RowID, or -1 when none matches or the query fails. TOP 1 has no ORDER BY, so if several
        ''' drafts share the transaction ID, which one is returned is not defined.
        ''' </summary>
        Public Function Get_RowID_By_BN_AccountTransaction_ID(ByVal BN_AccountTransaction_ID_ As Int64) As Int64
            Dim Select_Cmd As New SqlCommand
            Dim Select_Cn As New SqlConnection(PublicVariables.CnString)
            Dim RowID_ As Int64 = -1
            Try
                Select_Cn.Open()
                With Select_Cmd
                    .Connection = Select_Cn
                    .CommandText = " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; SELECT TOP 1 A.RowID FROM TR_Draft A WHERE (A.GN_Company_ID = @GN_Company_ID) AND (A.BN_AccountTransaction_ID = @BN_AccountTransaction_ID)"
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@BN_AccountTransaction_ID", BN_AccountTransaction_ID_)
                End With
                ' ExecuteScalar yields Nothing when no row matches. GetNumericValue receives -1 as
                ' the fallback for that case, and CLng converts the result to Int64.
                RowID_ = CLng(Validating.GetNumericValue(Select_Cmd.ExecuteScalar(), -1))
            Catch ex As Exception
                ' SQL errors are not recorded separately here. Every exception is logged with its
                ' Message, and RowID_ stays -1.
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ & "Get_RowID_By_BN_AccountTransaction_ID"
                End With
            Finally
                Select_Cmd.Dispose()
                If Select_Cn.State = ConnectionState.Open Then Select_Cn.Close()
            End Try
            Return RowID_
        End Function

#End Region

#Region " Aid Methods "

        ''' <summary>
        ''' Turns a caller-supplied column name into one bracketed SQL Server identifier so it can
        ''' be spliced into Select_All's text. Spaces are trimmed and an already bracketed name is
        ''' unwrapped first, so brackets never double: 'FDate1' and '[FDate1]' both give '[FDate1]',
        ''' 'a]b' gives '[a]]b]', and Nothing gives '[]'.
        ''' </summary>
        Private Shared Function QuoteColumnName(ByVal ColumnName_ As String) As String
            Dim Name_ As String = If(ColumnName_, "").Trim()
            If Name_.Length >= 2 AndAlso Name_.StartsWith("[") AndAlso Name_.EndsWith("]") Then
                ' Undoing ']]' before re-escaping keeps a bracketed name stable: '[a]]b]' unwraps
                ' to 'a]b' and comes back as '[a]]b]'.
                Name_ = Name_.Substring(1, Name_.Length - 2).Replace("]]", "]")
            End If
            Return "[" & Name_.Replace("]", "]]") & "]"
        End Function

        ''' <summary>
        ''' Decides whether a draft may be edited. The draft must exist, and if it has been posted
        ''' to an accounting document, that document must not be locked and must belong to the
        ''' current financial year. On refusal the reason stays in Err_.ErrDesc and is shown only
        ''' when IsShowErrMsg_ is True.
        ''' </summary>
        Public Function CanEdit(ByVal RowID_ As Int64, ByVal IsShowErrMsg_ As Boolean) As Boolean
            Dim Succeed As Boolean = False
            ' Cleared first, so a True result leaves no earlier message and a False result carries
            ' only this check's reason.
            PublicVariables.Err_.ClearErr()

            ' A lookup failure also yields an empty table here, so it is reported as a missing
            ' draft.
            Dim dt As DataTable = Select_By_RowID(RowID_)
            If dt.Rows.Count <= 0 Then
                PublicVariables.Err_.ErrDesc = "برگه انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد"
                GoTo ExitProc
            End If

            Dim AC_DocDC As New Accounting.AC_DocD
            Dim AC_DocHC As New Accounting.AC_DocH
            Dim AC_DocH_ID As Int64 = -1
            ' Asks the accounting detail layer for the document header linked to this draft as a
            ' TR_Draft auto-document. The code treats -1 as no linked document and skips the
            ' remaining checks.
            AC_DocH_ID = AC_DocDC.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.TR_Draft, RowID_)
            If AC_DocH_ID <> -1 Then

                Dim dt2 As DataTable = AC_DocHC.Select_By_RowID(AC_DocH_ID)
                Dim AC_FinancialYear_ID As Int64 = -1
                ' If the header row cannot be read, the year stays -1. That value then fails the
                ' year comparison below unless the current year's RowID is also -1.
                If dt2.Rows.Count > 0 Then AC_FinancialYear_ID = CLng(GetNumericValue(dt2.Rows(0)(Accounting.AC_DocH.AC_FinancialYear_ID), -1))

                ' The lock check runs before the year check, so a locked document reports the lock
                ' even when its year is also wrong.
                If General.Functions.IsLocked(GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID, False) Then
                    PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                    GoTo ExitProc
                End If

                If AC_FinancialYear_ID <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                    PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان ویرایش وجود ندارد"
                    GoTo ExitProc
                End If

            End If

            ' Reached only when every check passed. Each failure jumps past this line to ExitProc
            ' with Succeed still False.
            Succeed = True

ExitProc:
            ' MsgErr shows whatever the failing check put in ErrDesc, so the displayed text is
            ' that check's message.
            If Succeed = False And IsShowErrMsg_ = True Then
                PublicVariables.Err_.MsgErr()
            End If
            Return Succeed
        End Function

        ''' <summary>
        ''' Runs the same checks in the same order as CanEdit, with delete wording in the messages.
        ''' Keep the two methods in step when changing a rule.
        ''' </summary>
        Public Function CanDelete(ByVal RowID_ As Int64, ByVal IsShowErrMsg_ As Boolean) As Boolean
            Dim Succeed As Boolean = False
            PublicVariables.Err_.ClearErr()

            Dim dt As DataTable = Select_By_RowID(RowID_)
            If dt.Rows.Count <= 0 Then
                PublicVariables.Err_.ErrDesc = "برگه انتخاب شده در پایگاه داده یافت نشد، امکان حذف وجود ندارد"
                GoTo ExitProc
            End If

            Dim AC_DocDC As New Accounting.AC_DocD
            Dim AC_DocHC As New Accounting.AC_DocH
            Dim AC_DocH_ID As Int64 = -1
            AC_DocH_ID = AC_DocDC.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.TR_Draft, RowID_)
            If AC_DocH_ID <> -1 Then

                Dim dt2 As DataTable = AC_DocHC.Select_By_RowID(AC_DocH_ID)
                Dim AC_FinancialYear_ID As Int64 = -1
                ' As in CanEdit, an unreadable header leaves the year at -1, which normally fails
                ' the year comparison.
                If dt2.Rows.Count > 0 Then AC_FinancialYear_ID = CLng(GetNumericValue(dt2.Rows(0)(Accounting.AC_DocH.AC_FinancialYear_ID), -1))

                If General.Functions.IsLocked(GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID, False) Then
                    PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                    GoTo ExitProc
                End If

                ' A posted document from another financial year blocks deletion even when it is
                ' not locked.
                If AC_FinancialYear_ID <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                    PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                    GoTo ExitProc
                End If

            End If

            Succeed = True

ExitProc:
            If Succeed = False And IsShowErrMsg_ = True Then
                PublicVariables.Err_.MsgErr()
            End If

            Return Succeed
        End Function

#End Region

    End Class


End Namespace

#End Region
