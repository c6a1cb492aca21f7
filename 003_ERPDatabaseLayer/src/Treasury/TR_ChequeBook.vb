' Stores and reads cheque book rows for the current company: insert, update and delete by RowID, a
' single-row fetch, a filtered list joined with bank account and user names, and a name-uniqueness
' check within one bank account. The three write methods run on the Connection and Transaction
' given to the constructor or the properties, so the caller must open that connection and commit
' or roll back. The read methods open their own connection from PublicVariables.CnString and close
' it in Finally. A SqlException is shown through Msg.ErrSql and swallowed, so callers see False or
' an empty table; other exceptions propagate.
Imports WelmeviaLibrary
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaSQL
Imports ERP_Common
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.Common

Namespace Treasury
    Public Class TR_ChequeBook

#Region " Variables "

        ''' <summary>
        ''' Table name passed to every SQL_Builder call and written directly into the uniqueness
        ''' query.
        ''' </summary>
        Public Const TableName_ As String = "TR_ChequeBook"

        ''' <summary>
        ''' Column-name constants serve both as field names for the builders and as parameter names
        ''' ("@" + name), so renaming one changes the column and its parameter together.
        ''' </summary>
        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const TR_BankAccount_ID As String = "TR_BankAccount_ID"
        Public Const RowName As String = "RowName"
        Public Const FirstSerial As String = "FirstSerial"
        Public Const SerialFixPart As String = "SerialFixPart"
        Public Const SerialCount As String = "SerialCount"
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
        ''' Shared by Insert_, Update_ and Delete_; if the connection has an open transaction,
        ''' ADO.NET requires each command to carry it, which is why every write command is given
        ''' this value.
        ''' </summary>
        Dim Transaction_ As SqlTransaction
        Property Transaction() As SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal Value As SqlTransaction)
                Transaction_ = Value
            End Set
        End Property

        ''' <summary>
        ''' Used only by the write methods, which never open it themselves, so it must already be
        ''' open when they are called.
        ''' </summary>
        Dim Connection_ As SqlConnection
        Property Connection() As SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal Value As SqlConnection)
                Connection_ = Value
            End Set
        End Property

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Use this constructor when the writes must join a caller's transaction on an open
        ''' connection.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' Leaves Connection and Transaction as Nothing; only the read methods work until both
        ''' properties are set.
        ''' </summary>
        Public Sub New()
        End Sub

#End Region

#Region " Standard Methods "

        ''' <summary>
        ''' Insert a new row in TR_ChequeBook table.
        ''' </summary>
        Public Function Insert_(ByVal TR_BankAccount_ID_ As Int64, ByVal RowName_ As String, ByVal FirstSerial_ As Double, ByVal SerialFixPart_ As String, ByVal SerialCount_ As Integer, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
            ' Stays False unless the insert affects a row; it also stays False when a SqlException
            ' is caught.
            Dim Result_ As Boolean = False
            Dim Command_ As New SqlCommand

            Try
                ' Company and user come from the session globals, not from parameters, so every
                ' inserted row belongs to the logged-in company and user.
                Dim CurrentCompanyInfo__ As Integer = CInt(ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                Dim CurrentUserInfo__ As Integer = CInt(ERP_Common.PublicVariables.CurrentUserInfo_.RowID)
                ' Insert date and time are stored as client-side strings from FarsiDate and
                ' MyFormatTime; this list sets no server timestamp.
                Dim CurrentDate__ As String = FarsiDate.strFarsiDate
                Dim CurrentTime__ As String = WelmeviaLibrary.Common.Common.MyFormatTime

                ' The names and values arrays are matched by position, so a column added to one
                ' must go into the other at the same index, e.g. index 3 pairs FirstSerial with
                ' FirstSerial_.
                Dim CommandFieldsNames__() As Object = {GN_Company_ID, TR_BankAccount_ID, RowName, FirstSerial, _
                        SerialFixPart, SerialCount, RowDesc, _
                        InsertedBy, FDateInsert, FTimeInsert, UniqueIdentifierValue}

                Dim CommandFieldsValues__() As Object = {CurrentCompanyInfo__, TR_BankAccount_ID_, RowName_, FirstSerial_, _
                        SerialFixPart_, SerialCount_, RowDesc_, _
                        CurrentUserInfo__, CurrentDate__, CurrentTime__, UniqueIdentifierValue_}

                Command_ = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, CommandFieldsNames__, CommandFieldsValues__)
                With Command_
                    .Connection = Connection_
                    .Transaction = Transaction_
                End With

                ' One matching row gives 1, so the result is True; 0 would leave it False.
                Dim Affected_Rows_ As Integer = Command_.ExecuteNonQuery
                If (Affected_Rows_ > 0) Then Result_ = True

            Catch ex As SqlException
                ' The error is reported to the user here and not rethrown, so the caller only sees
                ' the False result.
                WelmeviaLibrary.Msg.ErrSql(Msg.GetFarsiException(ex))
            Finally
                ' Runs on success and failure alike, releasing the command that was last assigned.
                Command_.Dispose()
            End Try

            Return Result_
        End Function ' Insert_

        ''' <summary>
        ''' Update a row in TR_ChequeBook table.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Int64, ByVal RowName_ As String, ByVal FirstSerial_ As Double, ByVal SerialFixPart_ As String, ByVal SerialCount_ As Integer, ByVal RowDesc_ As String) As Boolean
            Dim Result_ As Boolean = False
            Dim Command_ As New SqlCommand

            Try
                Dim CurrentUserInfo__ As Integer = CInt(ERP_Common.PublicVariables.CurrentUserInfo_.RowID)
                Dim CurrentDate__ As String = FarsiDate.strFarsiDate
                Dim CurrentTime__ As String = WelmeviaLibrary.Common.Common.MyFormatTime
                ' These two values hold SQL expressions after the <<Sql_Keyword>> prefix given to
                ' SQL_Builder instead of client values, so the server clock and the stored version
                ' feed the update.
                Dim UpdateServerDateTime__ As String = "<<Sql_Keyword>> GETDATE() "
                ' Each successful update adds one to the stored version, e.g. 3 becomes 4. The
                ' WHERE clause matches RowID only, so the old version is not compared.
                Dim RowUpdateVersion__ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                ' Company, bank account and insert audit columns are absent, so an update never
                ' changes them.
                Dim CommandFieldsNames__() As Object = {RowName, FirstSerial, SerialFixPart, SerialCount, _
                        RowDesc, _
                        UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}

                Dim CommandFieldsValues__() As Object = {RowName_, FirstSerial_, SerialFixPart_, SerialCount_, _
                        RowDesc_, _
                        CurrentUserInfo__, CurrentDate__, CurrentTime__, UpdateServerDateTime__, RowUpdateVersion__}

                ' The condition names @RowID, which is added below, so the parameter name must
                ' keep matching the RowID constant.
                Command_ = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, CommandFieldsNames__, CommandFieldsValues__, _
                    "(" & RowID & " = @RowID" & ")")

                With Command_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With

                Dim Affected_Rows_ As Integer = Command_.ExecuteNonQuery
                ' A RowID with no row affects 0 rows and returns False, without raising an error.
                If (Affected_Rows_ > 0) Then Result_ = True

            Catch ex As SqlException
                WelmeviaLibrary.Msg.ErrSql(Msg.GetFarsiException(ex))
            Finally
                Command_.Dispose()
            End Try

            Return Result_
        End Function ' Update_

        ''' <summary>
        ''' Delete a row from TR_ChequeBook table.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Int64) As Boolean
            Dim Result_ As Boolean = False
            Dim Command_ As New SqlCommand

            Try

                ' The delete matches on RowID alone and has no company condition.
                Dim ConditionFieldsNames__() As Object = {RowID}
                Dim ConditionFieldsValues__() As Object = {RowID_}

                Command_ = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, ConditionFieldsNames__, ConditionFieldsValues__)
                With Command_
                    .Connection = Connection_
                    .Transaction = Transaction_
                End With

                Dim Affected_Rows_ As Integer = Command_.ExecuteNonQuery
                ' False when no row had that RowID or when a SqlException was caught.
                If (Affected_Rows_ > 0) Then Result_ = True

            Catch ex As SqlException
                WelmeviaLibrary.Msg.ErrSql(Msg.GetFarsiException(ex))
            Finally
                Command_.Dispose()
            End Try

            Return Result_
        End Function ' Delete_

        ''' <summary>
        ''' Select a row from TR_ChequeBook table by primary key(s).
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
            ' Runs on its own connection, outside any transaction held in Transaction_.
            Dim DataSet As New DataSet
            Dim DataAdapter As New SqlDataAdapter
            Dim Connection As New SqlConnection(PublicVariables.CnString)
            Dim Command As New SqlCommand

            Try
                Connection.Open()

                ' Filters by RowID only; unlike Select_All it adds no company condition.
                Command = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)
                With Command
                    .Connection = Connection
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With

                DataAdapter.SelectCommand = Command
                DataAdapter.Fill(DataSet)
            Catch ex As SqlException
                WelmeviaLibrary.Msg.ErrSql(Msg.GetFarsiException(ex))
            Finally
                Command.Dispose()
                DataAdapter.Dispose()
                If (Connection.State = ConnectionState.Open) Then
                    Connection.Close()
                End If
            End Try

            ' When Fill never ran, e.g. after a SqlException, an empty DataTable is returned
            ' instead of Nothing.
            If DataSet.Tables.Count = 0 Then Return New DataTable
            Return DataSet.Tables(0)
        End Function ' Select_By_RowID

        ''' <summary>
        ''' Select all rows from TR_ChequeBook table.
        ''' </summary>
        Public Function Select_All(ByVal TR_BankAccount_ID_ As Int64, ByVal Where_ As String) As DataTable
            Dim DataSet As New DataSet
            Dim DataAdapter As New SqlDataAdapter
            Dim Connection As New SqlConnection(PublicVariables.CnString)
            Dim Command As New SqlCommand

            Try

                ' The inner query adds display columns, the bank account code and name (_C, _N)
                ' and the inserting and updating user names (_N), to every cheque book column.
                Dim SqlStr__ As String = ""
                SqlStr__ += "SELECT A.*" + ControlChars.NewLine
                SqlStr__ += ",BA.RowCode AS TR_BankAccount_ID_C" + ControlChars.NewLine
                SqlStr__ += ",BA.RowName AS TR_BankAccount_ID_N" + ControlChars.NewLine
                SqlStr__ += ",U1.RowName AS InsertedBy_N" + ControlChars.NewLine
                SqlStr__ += ",U2.RowName AS UpdatedBy_N" + ControlChars.NewLine
                SqlStr__ += "FROM TR_ChequeBook A " + ControlChars.NewLine
                ' LEFT JOINs keep a cheque book even if its user or bank account row is missing;
                ' the matching name columns are then null.
                SqlStr__ += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" + ControlChars.NewLine
                SqlStr__ += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" + ControlChars.NewLine
                SqlStr__ += "LEFT JOIN TR_BankAccount BA ON A.TR_BankAccount_ID = BA.RowID" + ControlChars.NewLine
                SqlStr__ += "WHERE (1=1)" + ControlChars.NewLine
                SqlStr__ += "AND (A." & GN_Company_ID & " = @" & GN_Company_ID & ")" + ControlChars.NewLine
                ' Any value below 0, e.g. -1, drops the bank account filter and lists every
                ' account of the company; 5 keeps only account 5. The parameter is still added
                ' below even when unused.
                If (TR_BankAccount_ID_ > -1) Then
                    SqlStr__ += "AND (A." & TR_BankAccount_ID & " = @" & TR_BankAccount_ID & ")" + ControlChars.NewLine
                End If
                SqlStr__ += ControlChars.NewLine

                Dim SqlStr_ As String = ""
                ' The inner query is wrapped as Q so that Where_ can filter on the alias columns
                ' such as TR_BankAccount_ID_N. READ UNCOMMITTED lets this read see rows other
                ' transactions have not yet committed.
                SqlStr_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " + ControlChars.NewLine
                SqlStr_ += "SELECT * FROM " + ControlChars.NewLine
                SqlStr_ += "(" + SqlStr__ + ")Q" + ControlChars.NewLine
                SqlStr_ += "WHERE (1=1) " + ControlChars.NewLine
                ' Where_ is appended as raw text after WHERE (1=1), so it must be empty or begin
                ' with AND/OR and refer to Q's columns.
                SqlStr_ += Where_ + ControlChars.NewLine
                SqlStr_ += ControlChars.NewLine

                Connection.Open()

                With Command
                    .Connection = Connection
                    .CommandType = CommandType.Text
                    .CommandText = SqlStr_
                    ' The company filter always uses the session company, whatever bank account is
                    ' passed.
                    .Parameters.AddWithValue("@" & GN_Company_ID, ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@" & TR_BankAccount_ID, TR_BankAccount_ID_)
                End With

                DataAdapter.SelectCommand = Command
                DataAdapter.Fill(DataSet)
            Catch ex As SqlException
                WelmeviaLibrary.Msg.ErrSql(Msg.GetFarsiException(ex))
            Finally
                Command.Dispose()
                DataAdapter.Dispose()
                If (Connection.State = ConnectionState.Open) Then
                    Connection.Close()
                End If
            End Try


            ' An empty DataTable replaces a missing result so callers can read Rows without a null
            ' check.
            If DataSet.Tables.Count = 0 Then Return New DataTable
            Return DataSet.Tables(0)
        End Function ' Select_All


#End Region

#Region " Custom Methods "

        ''' <summary>
        ''' Checks the uniqueness of the RowName field.
        ''' </summary>
        Public Function IsUnique_RowName(ByVal RowName_ As String, ByVal TR_BankAccount_ID_ As Int64, ByVal RowID_ As Int64) As Boolean
            ' Stays False on a SqlException, so a failed check reads as "not unique".
            Dim Result_ As Boolean = False
            Dim Connection As New SqlConnection(PublicVariables.CnString)
            Dim Command As New SqlCommand

            Try

                Dim SqlStr_ As String = ""
                ' Counts other rows of the same company and bank account whose name equals the
                ' given one in any of three spellings.
                SqlStr_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " + ControlChars.NewLine
                SqlStr_ += "SELECT COUNT(*) " + ControlChars.NewLine
                SqlStr_ += "FROM " & TableName_ & " A" + ControlChars.NewLine
                SqlStr_ += "WHERE (A." & GN_Company_ID & " = @" & GN_Company_ID & ")" + ControlChars.NewLine
                ' The name is compared as given, as rewritten by Validating.GetFarsi and as
                ' rewritten by Validating.GetArabic, so names differing only by those character
                ' forms count as duplicates.
                SqlStr_ += "AND ((A." & RowName & " = N'' + @" & RowName & " + '')" + ControlChars.NewLine
                SqlStr_ += "OR (A." & RowName & " = N'' + @" & RowName & "_Farsi + '')" + ControlChars.NewLine
                SqlStr_ += "OR (A." & RowName & " = N'' + @" & RowName & "_Arabic + ''))" + ControlChars.NewLine
                SqlStr_ += "AND (A." & TR_BankAccount_ID & " = @" & TR_BankAccount_ID & ")" + ControlChars.NewLine
                ' Excludes the row being edited so that its own name does not count; when checking
                ' a new row, pass a RowID that no row has.
                SqlStr_ += "AND (A." & RowID & " <> @" & RowID & ")" + ControlChars.NewLine
                SqlStr_ += ControlChars.NewLine

                Connection.Open()

                With Command
                    .Connection = Connection
                    .CommandType = CommandType.Text
                    .CommandText = SqlStr_
                    .Parameters.AddWithValue("@" & GN_Company_ID, ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@" & RowName, RowName_)
                    .Parameters.AddWithValue("@" & RowName & "_Farsi", Validating.GetFarsi(RowName_))
                    .Parameters.AddWithValue("@" & RowName & "_Arabic", Validating.GetArabic(RowName_))
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                    .Parameters.AddWithValue("@" & TR_BankAccount_ID, TR_BankAccount_ID_)
                End With

                Dim Count As Long = 0
                ' A null scalar falls back to 0 through GetNumericValue.
                Count = Validating.GetNumericValue(Command.ExecuteScalar, 0)
                ' Zero matching rows means the name is free: True; any match, e.g. a count of 1,
                ' gives False.
                If Count = 0 Then
                    Result_ = True
                Else
                    Result_ = False
                End If
            Catch ex As SqlException
                WelmeviaLibrary.Msg.ErrSql(Msg.GetFarsiException(ex))
            Finally
                ' The command is released but not disposed; the connection is closed only if it
                ' was opened.
                Command = Nothing
                If (Connection.State = ConnectionState.Open) Then
                    Connection.Close()
                End If
            End Try
            Return Result_
        End Function 'IsUnique_RowName

#End Region

    End Class ' TR_ChequeBook
End Namespace
