' Reads and writes rows of the AC_DocD table, each tied to a parent AC_DocH row and carrying
' BedTot and BesTot amounts plus optional float, expense-center and project links. The insert,
' update and delete methods run on the caller-supplied Connection and Transaction properties, so
' the caller must open the connection, begin the transaction and commit or roll back afterwards.
' Every read method opens its own connection from CnString, and most of them start with SET
' TRANSACTION ISOLATION LEVEL READ UNCOMMITTED, so they also see rows another connection has
' written but not yet committed. Company and financial year come from ERP_Common.PublicVariables
' at call time, never from parameters. A SqlException is caught and reported through ErrSql or the
' Err_ fields, and the method then returns its default result instead of throwing.
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.Msg
Imports ERP_Common.PublicVariables

Namespace Accounting
''' <summary>
''' Holds no row data of its own; the only instance state is the connection and transaction pair
''' used by the write methods. Column names are public constants, so callers can read result columns
''' and build Where_ fragments without literal strings.
''' </summary>
Public Class AC_DocD

#Region "Constructor"
    ''' <summary>
    ''' Used as the ErrRutine value by Select_AutoDoc_Articles and Select_AutoDoc_Articles_Grouped.
    ''' The other read methods hard-code their own routine names instead.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Accounting.AC_DocD."
#End Region

#Region "Constants"
    ''' <summary>
    ''' Table name handed to SQL_Builder and concatenated into the hand-written SQL. Renaming it
    ''' changes every statement in this class, except the literal "AC_DocD" in Delete_2's header
    ''' check and in the Select_All, Select_All_2, Get_New_SortInDocH and
    ''' Select_Mondeh_Fore_CloseFinancialYear queries.
    ''' </summary>
    Public Const TableName_ As String = "AC_DocD"

    ''' <summary>
    ''' Each constant is both a column name and, prefixed with "@", a parameter name. The builder
    ''' column lists and the AddWithValue calls must therefore use the same constant, or the
    ''' parameter will not match its placeholder.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const AC_FinancialYear_ID As String = "AC_FinancialYear_ID"
    Public Const AC_DocH_ID As String = "AC_DocH_ID"
    Public Const AC_AccountTree_ID As String = "AC_AccountTree_ID"
    Public Const AC_AccountFloat_ID As String = "AC_AccountFloat_ID"
    Public Const AC_ExpenseCenter_ID As String = "AC_ExpenseCenter_ID"
    Public Const AC_Project_ID As String = "AC_Project_ID"
    Public Const GN_Fix_Systems_ID As String = "GN_Fix_Systems_ID"
    ''' <summary>
    ''' Tot is never taken from callers. Insert_, Update_ and Update_2 derive it as the larger of
    ''' BedTot and BesTot.
    ''' </summary>
    Public Const Tot As String = "Tot"
    Public Const BedTot As String = "BedTot"
    Public Const BesTot As String = "BesTot"
    ''' <summary>
    ''' Position of a row inside its parent AC_DocH. Get_New_SortInDocH hands out the next value,
    ''' and the Select_All variants and Select_AutoDoc_Articles sort by it ascending.
    ''' </summary>
    Public Const SortInDocH As String = "SortInDocH"
    ''' <summary>
    ''' AC_Fix_AutoDoc_ID and AutoDocID together identify the automatic source of a row. Delete_2,
    ''' Delete_3, Get_AC_DocH_ID and the AutoDoc selects find rows by this pair. Get_RowID narrows
    ''' it further with AutoDoc_Recognition.
    ''' </summary>
    Public Const AC_Fix_AutoDoc_ID As String = "AC_Fix_AutoDoc_ID"
    Public Const AutoDoc_Recognition As String = "AutoDoc_Recognition"
    Public Const AutoDocID As String = "AutoDocID"
    Public Const RowDesc As String = "RowDesc"
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"
#End Region

#Region "Class Property"
    ''' <summary>
    ''' Transaction and connection shared by Insert_, Update_, Update_2, Update_3, Delete_, Delete_2
    ''' and Delete_3. These methods never open, commit or close them. The connection must already be
    ''' open, and the transaction must belong to that same connection, as SqlCommand requires.
    ''' </summary>
    Private Transaction_ As SqlClient.SqlTransaction
    Private Connection_ As SqlClient.SqlConnection

    ''' <summary>
    ''' Can be reassigned between calls so that one instance can serve several transactions in turn;
    ''' each write command picks up whatever value is current when it executes.
    ''' </summary>
    Public Property Transaction() As SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlClient.SqlTransaction)
            Transaction_ = value
        End Set
    End Property
    Public Property Connection() As SqlClient.SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlClient.SqlConnection)
            Connection_ = value
        End Set
    End Property
#End Region

#Region "Class Constructor"
    ''' <summary>
    ''' Use this constructor when the instance will write rows. Both arguments are stored as given,
    ''' with no check that the connection is open.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves Connection and Transaction as Nothing, which is enough for the read methods because
    ''' each opens its own connection. Both properties must be set before any write method is
    ''' called.
    ''' </summary>
    Public Sub New()
    End Sub
#End Region

#Region "Class Events"
#End Region

#Region "Class Methods"

#Region "Insert / Update / Delete"

    ''' <summary>
    ''' Adds one row under AC_DocH_ID_ and returns True only if the INSERT reports at least one
    ''' affected row. Optional link parameters take -1 to mean "none"; the nullable ones are typed
    ''' Object so they can be swapped for DBNull.Value. A rejected account or a SqlException leaves
    ''' the result False.
    ''' </summary>
    Public Function Insert_(ByVal AC_DocH_ID_ As Long, ByVal AC_AccountTree_ID_ As Long, ByVal AC_AccountFloat_ID_ As Object, ByVal AC_ExpenseCenter_ID_ As Object, ByVal AC_Project_ID_ As Object, ByVal GN_Fix_Systems_ID_ As ERP_Common.Enums.GN_Fix_Systems, ByVal BedTot_ As Decimal, ByVal BesTot_ As Decimal, ByVal SortInDocH_ As Long _
                       , ByVal AC_Fix_AutoDoc_ID_ As Object, ByVal AutoDocID_ As Long, ByVal AutoDoc_Recognition_ As Object, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
        ' Stays False on every early exit: the sub-account check, a SqlException, or an INSERT
        ' that affects no rows.
        Dim Flag_ As Boolean = False
        Dim Command_ As New SqlClient.SqlCommand

        Try
            Dim AC_AccountTree_ As New AC_AccountTree
            ' The account passed in must be a leaf of AC_AccountTree. Any sub-node count above
            ' zero stops the insert before any SQL runs against AC_DocD. The lookup goes through a
            ' new AC_AccountTree instance, so it runs outside this instance's transaction.
            If AC_AccountTree_.Get_Count_SubNodes(AC_AccountTree_ID_) > 0 Then
                Dim AC_AccountTree_FullRowCode As String = AC_AccountTree_.Get_FullRowCode(AC_AccountTree_ID_)
                Dim AC_AccountTree_FullRowName As String = AC_AccountTree_.Get_FullRowName(AC_AccountTree_ID_)
                ' The message is built from the account's full code and full name and stored in
                ' Err_.ErrDesc; it is the only report the caller gets for this rejection.
                Err_.ErrDesc = "حساب" & vbCrLf & vbCrLf & AC_AccountTree_FullRowCode & vbCrLf & AC_AccountTree_FullRowName & vbCrLf & vbCrLf & "دارای زیر حساب می باشد" & vbCrLf & "امکان ثبت آرتیکل فقط در آخرین سطح حسابها وجود دارد"
                ' Jumps to the Finally block, so the method returns False with no INSERT
                ' attempted.
                Exit Try
            End If

            ' -1 is the "not set" sentinel for these optional links. Swapping it for DBNull.Value
            ' makes the column NULL. The Without_Any_* and With_Any_* checks later rely on that
            ' NULL through IS NULL and IS NOT NULL.
            If AC_AccountFloat_ID_ = -1 Then AC_AccountFloat_ID_ = DBNull.Value
            If AC_ExpenseCenter_ID_ = -1 Then AC_ExpenseCenter_ID_ = DBNull.Value
            If AC_Project_ID_ = -1 Then AC_Project_ID_ = DBNull.Value
            If AC_Fix_AutoDoc_ID_ = -1 Then AC_Fix_AutoDoc_ID_ = DBNull.Value
            If AutoDoc_Recognition_ = -1 Then AutoDoc_Recognition_ = DBNull.Value

            ' Tot is the larger of the two amounts. For example, BedTot 0 and BesTot 250 give Tot
            ' 250; BedTot 100 and BesTot 0 give 100; when both are 40, Tot is 40 because the If
            ' only replaces it when BesTot is strictly larger.
            Dim Tot_ As Decimal = BedTot_
            If BesTot_ > BedTot_ Then Tot_ = BesTot_

            'Calculate  
            Dim GN_Company_ID_ As Integer = ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID
            ' Company and year are stamped from the current session globals rather than copied
            ' from the parent AC_DocH row. Update_ and Update_2 never change these two columns
            ' afterwards.
            Dim AC_FinancialYear_ID_ As Integer = ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowID

            'Set Paramiters

            Dim test1 As Object() = { _
                                    GN_Company_ID, _
                                    AC_FinancialYear_ID, _
                                    AC_DocH_ID, _
                                    AC_AccountTree_ID, _
                                    AC_AccountFloat_ID, _
                                    AC_ExpenseCenter_ID, _
                                    AC_Project_ID, _
                                    GN_Fix_Systems_ID, _
                                    BedTot, _
                                    BesTot, _
                                    Tot, _
                                    SortInDocH, _
                                    AC_Fix_AutoDoc_ID, _
                                    AutoDocID, _
                                    AutoDoc_Recognition, _
                                    RowDesc, _
                                    UniqueIdentifierValue}

            ' Values are matched to the column list above by position only, so both arrays must
            ' keep the same order and length. Adding a column means inserting it at the same index
            ' in both.
            Dim test As Object() = { _
                                    GN_Company_ID_, _
                                    AC_FinancialYear_ID_, _
                                    AC_DocH_ID_, _
                                    AC_AccountTree_ID_, _
                                    AC_AccountFloat_ID_, _
                                    AC_ExpenseCenter_ID_, _
                                    AC_Project_ID_, _
                                    GN_Fix_Systems_ID_, _
                                    BedTot_, _
                                    BesTot_, _
                                    Tot_, _
                                    SortInDocH_, _
                                    AC_Fix_AutoDoc_ID_, _
                                    AutoDocID_, _
                                    AutoDoc_Recognition_, _
                                    RowDesc_, _
                                    UniqueIdentifierValue_}

            ' SQL_Builder turns the two arrays into a parameterised INSERT into TableName_. The
            ' connection and transaction are attached only after the command is built.
            Command_ = SQL_Builder.Build_Insert_Command(TableName_, test1, test)
            ' Binds the command to the caller's open connection and transaction, so the row
            ' commits or rolls back with the caller's other work.
            Command_.Connection = Connection
            Command_.Transaction = Transaction

            'Execution
            Dim Result_ As Integer = Command_.ExecuteNonQuery()
            ' Any positive count counts as success. A count of zero leaves the method returning
            ' False without an error being recorded.
            If Result_ > 0 Then
                Flag_ = True
            End If

        Catch ex As SqlClient.SqlException
            ' Only SqlException is caught here. Any other exception thrown by the sub-account
            ' lookup or the builder propagates to the caller.
            ErrSql(GetFarsiException(ex))
        Finally
            ' The command is only released to the garbage collector here, not disposed. The
            ' connection stays open because it belongs to the caller.
            Command_ = Nothing
        End Try

        Return Flag_
    End Function
    ''' <summary>
    ''' Rewrites the account, the three optional links, both amounts, Tot and RowDesc of one row
    ''' found by RowID. Parent, sort position, company, year and the auto-document columns are
    ''' untouched. Returns True only when at least one row was updated.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long, ByVal AC_AccountTree_ID_ As Long, ByVal AC_AccountFloat_ID_ As Object, ByVal AC_ExpenseCenter_ID_ As Object, ByVal AC_Project_ID_ As Object, ByVal BedTot_ As Decimal, ByVal BesTot_ As Decimal, ByVal RowDesc_ As String) As Boolean
        Dim Flag_ As Boolean = False
        Dim Command_ As New SqlClient.SqlCommand

        Try
            ' Same -1 to NULL mapping as Insert_. Passing -1 clears a link that was set before.
            If AC_AccountFloat_ID_ = -1 Then AC_AccountFloat_ID_ = DBNull.Value
            If AC_ExpenseCenter_ID_ = -1 Then AC_ExpenseCenter_ID_ = DBNull.Value
            If AC_Project_ID_ = -1 Then AC_Project_ID_ = DBNull.Value

            ' Tot is recomputed from the new amounts. For example, BedTot 300 and BesTot 120 give
            ' Tot 300.
            Dim Tot_ As Decimal = BedTot_
            If BesTot_ > BedTot_ Then Tot_ = BesTot_

            'Set Paramiters
            Dim test1 As Object() = { _
                                     AC_AccountTree_ID, _
                                     AC_AccountFloat_ID, _
                                     AC_ExpenseCenter_ID, _
                                     AC_Project_ID, _
                                     BedTot, _
                                     BesTot, _
                                     Tot, _
                                     RowDesc}

            Dim test As Object() = { _
                                    AC_AccountTree_ID_, _
                                    AC_AccountFloat_ID_, _
                                    AC_ExpenseCenter_ID_, _
                                    AC_Project_ID_, _
                                    BedTot_, _
                                    BesTot_, _
                                    Tot_, _
                                    RowDesc_}

            ' The WHERE text "(RowID = @RowID)" is passed to the builder as a raw string. Its
            ' @RowID placeholder is filled by the parameter added just below, after the builder
            ' returns.
            Command_ = SQL_Builder.Build_Update_Command(TableName_, test1, test, "(" & RowID & " = @" & RowID & ")")
            Command_.Connection = Connection
            Command_.Transaction = Transaction

            ' Must be added after Build_Update_Command, because the builder creates the command
            ' that owns the parameter collection.
            Command_.Parameters.AddWithValue("@" & RowID, RowID_)

            'Execution
            Dim Result_ As Integer = Command_.ExecuteNonQuery()
            ' An unknown RowID updates nothing and returns False, without any entry in Err_.
            If Result_ > 0 Then
                Flag_ = True
            End If

        Catch ex As SqlClient.SqlException
            ErrSql(GetFarsiException(ex))
        Finally
            ' Disposes the command in the Finally block; the shared connection and transaction
            ' stay open for the caller.
            Command_.Dispose()
        End Try

        Return Flag_
    End Function
    ''' <summary>
    ''' Narrower form of Update_ that writes only the account, the float link, both amounts, Tot and
    ''' RowDesc. The expense-center and project columns keep whatever they already held.
    ''' </summary>
    Public Function Update_2(ByVal RowID_ As Long, ByVal AC_AccountTree_ID_ As Long, ByVal AC_AccountFloat_ID_ As Object, ByVal BedTot_ As Decimal, ByVal BesTot_ As Decimal, ByVal RowDesc_ As String) As Boolean
        Dim Flag_ As Boolean = False
        Dim Command_ As New SqlClient.SqlCommand

        Try
            ' Only the float link uses the -1 sentinel here; there are no expense-center or
            ' project parameters to map.
            If AC_AccountFloat_ID_ = -1 Then AC_AccountFloat_ID_ = DBNull.Value

            Dim Tot_ As Decimal = BedTot_
            If BesTot_ > BedTot_ Then Tot_ = BesTot_

            'Set Paramiters
            Dim test1 As Object() = { _
                                     AC_AccountTree_ID, _
                                     AC_AccountFloat_ID, _
                                     BedTot, _
                                     BesTot, _
                                     Tot, _
                                     RowDesc}

            Dim test As Object() = { _
                                    AC_AccountTree_ID_, _
                                    AC_AccountFloat_ID_, _
                                    BedTot_, _
                                    BesTot_, _
                                    Tot_, _
                                    RowDesc_}
            ' The RowID filter is built the same way as in Update_, and @RowID is again added
            ' after the builder call.
            Command_ = SQL_Builder.Build_Update_Command(TableName_, test1, test, "(" & RowID & " = @" & RowID & ")")
            Command_.Connection = Connection
            Command_.Transaction = Transaction

            Command_.Parameters.AddWithValue("@" & RowID, RowID_)

            'Execution
            Dim Result_ As Integer = Command_.ExecuteNonQuery()
            If Result_ > 0 Then
                Flag_ = True
            End If

        Catch ex As SqlClient.SqlException
            ErrSql(GetFarsiException(ex))
        Finally
            Command_.Dispose()
        End Try

        Return Flag_
    End Function
    ''' <summary>
    ''' Moves one row to another parent AC_DocH and gives it a new SortInDocH, leaving the amounts
    ''' and links as they are. Returns True when at least one row changed.
    ''' </summary>
    Public Function Update_3(ByVal RowID_ As Long, ByVal AC_DocH_ID_ As Long, ByVal SortInDocH_ As Integer) As Boolean
        Dim Flag_ As Boolean = False
        Dim Command_ As New SqlClient.SqlCommand
        Try
            'Set Paramiters
            Dim test1 As Object() = { _
                                     AC_DocH_ID, _
                                     SortInDocH}

            Dim test As Object() = { _
                                     AC_DocH_ID_, _
                                     SortInDocH_}
            ' Only AC_DocH_ID and SortInDocH are in the SET list. Uniqueness of the new sort
            ' position inside the target parent is left to the caller, for example through
            ' Get_New_SortInDocH.
            Command_ = SQL_Builder.Build_Update_Command(TableName_, test1, test, "(" & RowID & " = @" & RowID & ")")
            Command_.Connection = Connection
            Command_.Transaction = Transaction

            Command_.Parameters.AddWithValue("@" & RowID, RowID_)

            'Execution
            Dim Result_ As Integer = Command_.ExecuteNonQuery()
            If Result_ > 0 Then
                Flag_ = True
            End If

        Catch ex As SqlClient.SqlException
            ErrSql(GetFarsiException(ex))
        Finally
            Command_.Dispose()
        End Try
        Return Flag_
    End Function

    ''' <summary>
    ''' Deletes the row whose RowID equals RowID_ and returns True only if one or more rows were
    ''' removed. The parent AC_DocH row is left in place even if this was its last child.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Dim flag As Boolean = False
        Dim Command_ As New SqlClient.SqlCommand
        Try
            'Set Paramiters
            Dim test1 As Object() = { _
                                    RowID}

            Dim test As Object() = { _
                                    RowID_}
            ' The builder receives RowID as the single key column; which statement it produces is
            ' decided inside SQL_Builder.
            Command_ = SQL_Builder.Build_Delete_Command(TableName_, test1, test)
            Command_.Connection = Connection
            Command_.Transaction = Transaction
            'Execution
            Dim Result_ As Integer = Command_.ExecuteNonQuery()
            ' A missing RowID removes nothing and returns False.
            If Result_ > 0 Then
                flag = True
            End If
        Catch ex As SqlClient.SqlException
            ErrSql(GetFarsiException(ex))
        Finally
            Command_.Dispose()
        End Try
        Return flag
    End Function
    ''' <summary>
    ''' Removes every row produced by one automatic source, then also deletes the parent AC_DocH row
    ''' if that left it with no rows at all. The whole batch runs on the caller's transaction. It
    ''' returns True whenever no SqlException occurs, even if nothing matched.
    ''' </summary>
    Public Function Delete_2(ByVal AC_Fix_AutoDoc_ID_ As ERP_Common.Enums.AC_Fix_AutoDoc, ByVal AutoDocID_ As Long) As Boolean
        Dim Flag_ As Boolean = False
        Dim Command_ As New SqlClient.SqlCommand
        Try
            Dim Str_Cmd As String = ""
            ' Precedes the batch so that its SELECTs read under READ UNCOMMITTED within this
            ' session.
            Str_Cmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' Declared as INT inside the batch, so the header id lives only for the duration of
            ' this one command.
            Str_Cmd &= "DECLARE @" & AC_DocH_ID & " AS INT" & vbCrLf
            ' The parent id is captured before the DELETE, because once the rows are gone they can
            ' no longer say which header they belonged to. If the rows span several headers, only
            ' the one with the largest AC_DocH_ID is considered for cleanup below.
            Str_Cmd &= "SET @" & AC_DocH_ID & " =" & _
                        "(SELECT MAX(" & AC_DocH_ID & ") FROM " & TableName_ & _
                        " WHERE " & _
                        "(" & AC_Fix_AutoDoc_ID & " = @" & AC_Fix_AutoDoc_ID & ")" & _
                        " AND (" & AutoDocID & "=" & "@" & AutoDocID & "))" & vbCrLf
            Str_Cmd &= vbCrLf
            ' Deletes by the auto-document pair, not by RowID, so every matching row goes
            ' regardless of its parent.
            Str_Cmd &= "DELETE FROM dbo." & TableName_ & vbCrLf
            Str_Cmd &= "WHERE (" & AC_Fix_AutoDoc_ID & " = @" & AC_Fix_AutoDoc_ID & ")" & vbCrLf
            Str_Cmd &= "AND (" & AutoDocID & " = @" & AutoDocID & ")" & vbCrLf

            Str_Cmd &= vbCrLf
            ' Deletes the header only when no AC_DocD rows point to it any more. If nothing
            ' matched, @AC_DocH_ID is NULL; COUNT(*) with "= NULL" is then 0, but DELETE ... WHERE
            ' RowID = NULL matches no row, so nothing is removed.
            Str_Cmd &= "IF (SELECT COUNT(*) FROM AC_DocD DD WHERE (DD." & AC_DocH_ID & " = @" & AC_DocH_ID & ")) = 0" & vbCrLf
            Str_Cmd &= "BEGIN" & vbCrLf
            Str_Cmd &= vbTab & "DELETE AC_DocH WHERE (RowID = @" & AC_DocH_ID & ")" & vbCrLf
            Str_Cmd &= "END" & vbCrLf
            Str_Cmd &= vbCrLf
            With Command_
                .Connection = Connection
                .Transaction = Transaction

                .CommandType = CommandType.Text
                .CommandText = Str_Cmd

                ' The enum value is passed through AddWithValue, so ADO.NET infers the parameter
                ' type from the enum's underlying type.
                .Parameters.AddWithValue("@" & AC_Fix_AutoDoc_ID, AC_Fix_AutoDoc_ID_)
                .Parameters.AddWithValue("@" & AutoDocID, AutoDocID_)

            End With
            'Execution
            Command_.ExecuteNonQuery()
            ' Set without checking how many rows were affected, so True only means the batch ran
            ' without a SqlException.
            Flag_ = True

        Catch ex As SqlClient.SqlException
            ErrSql(GetFarsiException(ex))
        Finally
            Command_.Dispose()
        End Try
        Return Flag_
    End Function
    ''' <summary>
    ''' Same auto-document delete as Delete_2 but without the parent cleanup. A parent AC_DocH row
    ''' can be left with no rows, and the caller must deal with that.
    ''' </summary>
    Public Function Delete_3(ByVal AC_Fix_AutoDoc_ID_ As ERP_Common.Enums.AC_Fix_AutoDoc, ByVal AutoDocID_ As Long) As Boolean
        Dim Flag_ As Boolean = False
        Dim Command_ As New SqlClient.SqlCommand
        Try
            Dim Str_Cmd As String = ""
            ' The isolation setting has no effect on the DELETE's own locking; it only affects
            ' reads later in the same session.
            Str_Cmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_Cmd &= "DELETE FROM dbo." & TableName_ & vbCrLf
            Str_Cmd &= "WHERE (" & AC_Fix_AutoDoc_ID & " = @" & AC_Fix_AutoDoc_ID & ")" & vbCrLf
            Str_Cmd &= "AND (" & AutoDocID & " = @" & AutoDocID & ")" & vbCrLf
            Str_Cmd &= vbCrLf
            Str_Cmd &= vbCrLf
            With Command_
                .Connection = Connection
                .Transaction = Transaction

                .CommandType = CommandType.Text
                .CommandText = Str_Cmd

                .Parameters.AddWithValue("@" & AC_Fix_AutoDoc_ID, AC_Fix_AutoDoc_ID_)
                .Parameters.AddWithValue("@" & AutoDocID, AutoDocID_)

            End With
            'Execution
            Command_.ExecuteNonQuery()
            ' True means no SqlException occurred; a pair that matched nothing also returns True.
            Flag_ = True

        Catch ex As SqlClient.SqlException
            ErrSql(GetFarsiException(ex))
        Finally
            Command_.Dispose()
        End Try
        Return Flag_
    End Function

#End Region

#Region "Select"
    ''' <summary>
    ''' Returns the row with the given RowID as a DataTable, or an empty DataTable when the query
    ''' fails before anything is filled. It does not run under the caller's transaction.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim Ds_ As New DataSet
        Dim Da_ As New SqlClient.SqlDataAdapter
        ' A private connection is opened for each call and closed in the Finally block. This is
        ' independent of the Connection property, so the transaction's uncommitted writes are not
        ' read under this command's default isolation.
        Dim Cn_ As New SqlClient.SqlConnection(CnString)
        Dim Cmd_ As New SqlClient.SqlCommand

        Try
            Cn_.Open()

            ' SQL_Builder supplies the SELECT for all columns with the given WHERE text. Unlike
            ' the hand-written reads, no READ UNCOMMITTED prefix is added here.
            Cmd_ = SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)
            With Cmd_
                .Connection = Cn_
                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With

            Da_.SelectCommand = Cmd_
            Da_.Fill(Ds_)

        Catch ex As SqlClient.SqlException
            ErrSql(GetFarsiException(ex))
        Finally
            Cmd_.Dispose()
            Da_.Dispose()
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try

        ' A failed Fill leaves the DataSet with no tables, so an empty DataTable is returned
        ' instead of indexing Tables(0).
        If Ds_.Tables.Count = 0 Then Return New DataTable
        Return Ds_.Tables(0)
    End Function
    ''' <summary>
    ''' Returns the next free SortInDocH for a parent: one more than the current maximum, or 1 when
    ''' the parent has no rows. It reads on its own connection with dirty reads, so it also counts
    ''' rows the caller has inserted but not committed.
    ''' </summary>
    Public Function Get_New_SortInDocH(ByVal AC_DocH_ID_ As Long) As Long
        ' Stays 1 if the query throws a SqlException, which is the same value an empty parent
        ' would get.
        Dim Result_ As Long = 1
        Dim Cn_ As New SqlClient.SqlConnection(CnString)
        Dim Cmd_ As New SqlClient.SqlCommand

        Try
            'Set Paramiters

            'Set Result
            Dim Str_Cmd As String = ""
            ' READ UNCOMMITTED lets this separate connection see rows that the caller's open
            ' transaction has already inserted, and avoids waiting on that transaction's locks.
            Str_Cmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' ISNULL turns the NULL that MAX returns on an empty parent into 0. For example, no
            ' rows give 0 + 1 = 1, and rows with SortInDocH 1, 2 and 5 give 6. Gaps are not
            ' refilled.
            Str_Cmd &= "SELECT (ISNULL(MAX(A.SortInDocH),0) + 1) " & vbCrLf
            Str_Cmd &= "FROM AC_DocD A " & vbCrLf
            Str_Cmd &= "WHERE (A.AC_DocH_ID = @AC_DocH_ID) " & vbCrLf
            Str_Cmd &= vbCrLf

            Cn_.Open()

            With Cmd_
                .Connection = Cn_
                .CommandType = CommandType.Text
                .CommandText = Str_Cmd
                .Parameters.AddWithValue("@" & AC_DocH_ID, AC_DocH_ID_)
            End With

            ' 1 is passed as the fallback value for GetNumericValue, matching the starting value
            ' of Result_.
            Result_ = Validating.GetNumericValue(Cmd_.ExecuteScalar, 1)

        Catch ex As SqlClient.SqlException
            ErrSql(GetFarsiException(ex))
        Finally
            Cmd_ = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return Result_
    End Function
    ''' <summary>
    ''' Finds the parent AC_DocH_ID used by one automatic source and returns -1 when it has no rows.
    ''' When rows sit under several parents, the largest id wins, the same choice Delete_2 makes.
    ''' </summary>
    Public Function Get_AC_DocH_ID(ByVal AC_Fix_AutoDoc_ID_ As ERP_Common.Enums.AC_Fix_AutoDoc, ByVal AutoDocID_ As Long) As Long
        Dim Result_ As Long = -1
        Dim Cn_ As New SqlClient.SqlConnection(CnString)
        Dim Cmd_ As New SqlClient.SqlCommand

        Try
            'Set Paramiters

            'Set Result
            Dim Str_Cmd As String = ""
            Str_Cmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' MAX always yields exactly one row, and ISNULL maps the no-match case to -1, so the
            ' scalar read below always has a value.
            Str_Cmd &= "SELECT ISNULL(MAX(A." & AC_DocH_ID & "),-1) " & vbCrLf
            Str_Cmd &= "FROM " & TableName_ & " A" & vbCrLf
            Str_Cmd &= "WHERE (A." & AC_Fix_AutoDoc_ID & " = @" & AC_Fix_AutoDoc_ID & ")" & vbCrLf
            Str_Cmd &= "AND (A." & AutoDocID & " = @" & AutoDocID & ")" & vbCrLf
            Str_Cmd &= vbCrLf

            Cn_.Open()

            With Cmd_
                .Connection = Cn_
                .CommandType = CommandType.Text
                .CommandText = Str_Cmd
                .Parameters.AddWithValue("@" & AC_Fix_AutoDoc_ID, AC_Fix_AutoDoc_ID_)
                .Parameters.AddWithValue("@" & AutoDocID, AutoDocID_)
            End With

            ' -1 is also the fallback passed to GetNumericValue, so a SqlException and a missing
            ' source both return -1.
            Result_ = Validating.GetNumericValue(Cmd_.ExecuteScalar, -1)

        Catch ex As SqlClient.SqlException
            ErrSql(GetFarsiException(ex))
        Finally
            Cmd_ = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return Result_
    End Function
    ''' <summary>
    ''' Looks up the RowID of the single row matching the auto-document pair plus
    ''' AutoDoc_Recognition, returning -1 when none is found.
    ''' </summary>
    Public Function Get_RowID(ByVal AC_Fix_AutoDoc_ID_ As ERP_Common.Enums.AC_Fix_AutoDoc, ByVal AutoDocID_ As Long, ByVal AutoDoc_Recognition_ As Long) As Long
        Dim Result_ As Long = -1
        Dim Cn_ As New SqlClient.SqlConnection(CnString)
        Dim Cmd_ As New SqlClient.SqlCommand

        Try
            'Set Paramiters

            'Set Result
            Dim Str_Cmd As String = ""
            Str_Cmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' There is no aggregate here, so no matching row means no result row at all.
            ' ExecuteScalar then returns Nothing, and the ISNULL never applies. If several rows
            ' match, ExecuteScalar takes the first one, in an order the query leaves unspecified.
            Str_Cmd &= "SELECT ISNULL(A." & RowID & ",-1) " & vbCrLf
            Str_Cmd &= "FROM " & TableName_ & " A" & vbCrLf
            Str_Cmd &= "WHERE (A." & AC_Fix_AutoDoc_ID & " = @" & AC_Fix_AutoDoc_ID & ")" & vbCrLf
            Str_Cmd &= "AND (A." & AutoDocID & " = @" & AutoDocID & ")" & vbCrLf
            Str_Cmd &= "AND (A." & AutoDoc_Recognition & " = @" & AutoDoc_Recognition & ")" & vbCrLf
            Str_Cmd &= vbCrLf

            Cn_.Open()

            With Cmd_
                .Connection = Cn_
                .CommandType = CommandType.Text
                .CommandText = Str_Cmd
                .Parameters.AddWithValue("@" & AC_Fix_AutoDoc_ID, AC_Fix_AutoDoc_ID_)
                .Parameters.AddWithValue("@" & AutoDocID, AutoDocID_)
                .Parameters.AddWithValue("@" & AutoDoc_Recognition, AutoDoc_Recognition_)
            End With

            ' -1 is handed to GetNumericValue as the fallback for the empty-result case and for a
            ' failed query.
            Result_ = Validating.GetNumericValue(Cmd_.ExecuteScalar, -1)

        Catch ex As SqlClient.SqlException
            ErrSql(GetFarsiException(ex))
        Finally
            Cmd_ = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return Result_
    End Function

    ''' <summary>
    ''' Returns every row of one automatic source with display codes and names for its year,
    ''' account, float, expense center and project, ordered by SortInDocH. Where_ is appended
    ''' verbatim after "WHERE (1=1)", so it must be empty or start with a connective such as AND,
    ''' and it may refer to the joined alias columns.
    ''' </summary>
    Public Function Select_AutoDoc_Articles(ByVal AC_Fix_AutoDoc_ID_ As ERP_Common.Enums.AC_Fix_AutoDoc, ByVal AutoDocID_ As Long, ByVal Where_ As String) As DataTable
        Dim Ds_ As New DataSet
        Dim Da_ As New SqlClient.SqlDataAdapter
        Dim Cn_ As New SqlClient.SqlConnection(CnString)
        Dim Cmd_ As New SqlClient.SqlCommand

        Try
            'Set Paramiters

            'Set Result
            Dim Str_Select As String = ""
            Str_Select &= "SELECT A.*" & vbCrLf
            ' Joined display columns are named after the id column plus _C for code or _N for
            ' name, for example AC_AccountTree_ID_C and AC_AccountTree_ID_N. Callers read them by
            ' these names.
            Str_Select &= ",FY.RowName AS " & AC_FinancialYear_ID & "_N" & vbCrLf
            Str_Select &= ",AT.FullRowCode AS " & AC_AccountTree_ID & "_C" & vbCrLf
            Str_Select &= ",AT.FullRowName AS " & AC_AccountTree_ID & "_N" & vbCrLf
            Str_Select &= ",AF.RowCode AS " & AC_AccountFloat_ID & "_C" & vbCrLf
            Str_Select &= ",AF.RowName AS " & AC_AccountFloat_ID & "_N" & vbCrLf
            Str_Select &= ",EC.FullRowCode AS " & AC_ExpenseCenter_ID & "_C" & vbCrLf
            Str_Select &= ",EC.FullRowName AS " & AC_ExpenseCenter_ID & "_N" & vbCrLf
            Str_Select &= ",P.FullRowCode AS " & AC_Project_ID & "_C" & vbCrLf
            Str_Select &= ",P.FullRowName AS " & AC_Project_ID & "_N" & vbCrLf

            ' LEFT JOINs keep rows whose optional links are NULL; their _C and _N columns simply
            ' come back NULL.
            Str_Select &= "FROM AC_DocD A" & vbCrLf
            Str_Select &= "LEFT JOIN AC_FinancialYear FY ON A." & AC_FinancialYear_ID & " = FY.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN AC_AccountTree AT ON A." & AC_AccountTree_ID & " = AT.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN AC_AccountFloat AF ON A." & AC_AccountFloat_ID & " = AF.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN AC_ExpenseCenter EC ON A." & AC_ExpenseCenter_ID & " = EC.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN AC_Project P ON A." & AC_Project_ID & " = P.RowID" & vbCrLf


            ' No company or year filter is applied, so the auto-document pair alone decides which
            ' rows are returned.
            Str_Select &= "WHERE (A." & AC_Fix_AutoDoc_ID & " = @" & AC_Fix_AutoDoc_ID & ")" & vbCrLf
            Str_Select &= "AND (A." & AutoDocID & " = @" & AutoDocID & ")" & vbCrLf
            Str_Select &= vbCrLf
            Str_Select &= vbCrLf

            Dim Str_Cmd As String = ""
            Str_Cmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_Cmd &= "SELECT * FROM " & vbCrLf
            ' Wrapping the SELECT as the derived table Q lets Where_ filter on the _C and _N
            ' aliases, which a WHERE on the inner query could not reference.
            Str_Cmd &= "(" & Str_Select & ")Q" & vbCrLf
            Str_Cmd &= "WHERE (1=1) " & vbCrLf
            ' Concatenated as text, not parameterised, so any values inside Where_ must already be
            ' formatted as SQL literals by the caller.
            Str_Cmd &= Where_ & vbCrLf
            ' Sorts on Q's SortInDocH column, which comes through from A.*.
            Str_Cmd &= "ORDER BY " & SortInDocH & " ASC" & vbCrLf
            Str_Cmd &= vbCrLf

            Cn_.Open()

            With Cmd_
                .Connection = Cn_
                .CommandType = CommandType.Text
                .CommandText = Str_Cmd
                .Parameters.AddWithValue("@" & AC_Fix_AutoDoc_ID, AC_Fix_AutoDoc_ID_)
                .Parameters.AddWithValue("@" & AutoDocID, AutoDocID_)
            End With

            Da_.SelectCommand = Cmd_
            Da_.Fill(Ds_)

        Catch ex As SqlClient.SqlException
            ' Unlike the write methods, this reports into Err_ directly, with ErrNumber combining
            ' the VB error number and the SqlException ErrorCode, separated by a slash.
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err().Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err().Description
                .ErrNumber = Err().Number
                .ErrRutine = ClassFullName_
            End With
        Finally
            Cmd_.Dispose()
            Da_.Dispose()
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try

        ' Returns an empty DataTable when Fill never ran, for example after an error, so callers
        ' can test Rows.Count instead of Nothing.
        If Ds_.Tables.Count = 0 Then Return New DataTable
        Return Ds_.Tables(0)
    End Function
    ''' <summary>
    ''' Totals one automatic source's rows for the current company per combination of account,
    ''' float, expense center and project. Rows with BesTot = 0 and rows with BedTot = 0 are summed
    ''' in separate groups. Where_ follows "WHERE (1=1)" and can filter on the four id columns and
    ''' the Sum_ columns.
    ''' </summary>
    Public Function Select_AutoDoc_Articles_Grouped(ByVal AC_Fix_AutoDoc_ID_ As ERP_Common.Enums.AC_Fix_AutoDoc, ByVal AutoDocID_ As Long, ByVal Where_ As String) As DataTable
        Dim Ds_ As New DataSet
        Dim Da_ As New SqlClient.SqlDataAdapter
        Dim Cn_ As New SqlClient.SqlConnection(CnString)
        Dim Cmd_ As New SqlClient.SqlCommand

        Try
            'Set Paramiters

            'Set Result
            Dim Str_Select As String = ""
            ' All four link columns are in the GROUP BY, so two rows on the same account with
            ' different projects stay separate.
            Str_Select &= "SELECT A." & AC_AccountTree_ID & ", A." & AC_AccountFloat_ID & ", A." & AC_ExpenseCenter_ID & ", A." & AC_Project_ID & " " & vbCrLf
            Str_Select &= ",SUM(A." & BedTot & ") AS Sum_" & BedTot & vbCrLf
            Str_Select &= ",SUM(A." & BesTot & ") AS Sum_" & BesTot & vbCrLf
            Str_Select &= "FROM " & TableName_ & " A" & vbCrLf
            Str_Select &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Select &= "AND (A." & AC_Fix_AutoDoc_ID & " = @" & AC_Fix_AutoDoc_ID & ")" & vbCrLf
            Str_Select &= "AND (A." & AutoDocID & " = @" & AutoDocID & ")" & vbCrLf
            ' The first branch takes only rows whose BesTot is zero. For example, rows with BedTot
            ' 100 and 50 on the same combination collapse to one row with Sum_BedTot 150 and
            ' Sum_BesTot 0.
            Str_Select &= "AND (A." & BesTot & " = 0)" & vbCrLf
            Str_Select &= "GROUP BY A." & AC_AccountTree_ID & ", A." & AC_AccountFloat_ID & ", A." & AC_ExpenseCenter_ID & ", A." & AC_Project_ID & " " & vbCrLf
            ' UNION ALL keeps both branches' rows even when they share the same key, so one
            ' combination can come back twice: once with its Sum_BedTot and once with its
            ' Sum_BesTot.
            Str_Select &= "UNION ALL" & vbCrLf
            Str_Select &= "SELECT A." & AC_AccountTree_ID & ", A." & AC_AccountFloat_ID & ", A." & AC_ExpenseCenter_ID & ", A." & AC_Project_ID & " " & vbCrLf
            Str_Select &= ",SUM(A." & BedTot & ") AS Sum_" & BedTot & vbCrLf
            Str_Select &= ",SUM(A." & BesTot & ") AS Sum_" & BesTot & vbCrLf
            Str_Select &= "FROM " & TableName_ & " A" & vbCrLf
            Str_Select &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Select &= "AND (A." & AC_Fix_AutoDoc_ID & " = @" & AC_Fix_AutoDoc_ID & ")" & vbCrLf
            Str_Select &= "AND (A." & AutoDocID & " = @" & AutoDocID & ")" & vbCrLf
            ' The second branch takes rows whose BedTot is zero. A row with both amounts zero
            ' passes both filters and contributes to both branches. A row with both amounts
            ' non-zero is in neither.
            Str_Select &= "AND (A." & BedTot & " = 0)" & vbCrLf
            Str_Select &= "GROUP BY A." & AC_AccountTree_ID & ", A." & AC_AccountFloat_ID & ", A." & AC_ExpenseCenter_ID & ", A." & AC_Project_ID & " " & vbCrLf
            Str_Select &= vbCrLf

            Dim Str_Cmd As String = ""
            Str_Cmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_Cmd &= "SELECT * FROM " & vbCrLf
            Str_Cmd &= "(" & Str_Select & ")Q" & vbCrLf
            Str_Cmd &= "WHERE (1=1) " & vbCrLf
            Str_Cmd &= Where_ & vbCrLf
            Str_Cmd &= vbCrLf
            Str_Cmd &= vbCrLf

            Cn_.Open()

            With Cmd_
                .Connection = Cn_
                .CommandType = CommandType.Text
                .CommandText = Str_Cmd
                ' Company comes from the session global, so the same auto-document pair gives
                ' different results under a different current company.
                .Parameters.AddWithValue("@" & GN_Company_ID, ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@" & AC_Fix_AutoDoc_ID, AC_Fix_AutoDoc_ID_)
                .Parameters.AddWithValue("@" & AutoDocID, AutoDocID_)
            End With

            Da_.SelectCommand = Cmd_
            Da_.Fill(Ds_)

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err().Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err().Description
                .ErrNumber = Err().Number
                .ErrRutine = ClassFullName_
            End With
        Finally
            Cmd_.Dispose()
            Da_.Dispose()
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try

        ' Returns Tables(0) directly, with no empty-table check before the index.
        Return Ds_.Tables(0)
    End Function
    ''' <summary>
    ''' Returns all rows of one parent AC_DocH ordered by SortInDocH, with only the table's own
    ''' columns. Where_ is appended after "WHERE (1=1)" as in the other selects.
    ''' </summary>
    Public Function Select_All(ByVal AC_DocH_ID_ As Long, ByVal Where_ As String) As DataTable
        Dim Ds_ As New DataSet
        Dim Da_ As New SqlClient.SqlDataAdapter
        Dim Cn_ As New SqlClient.SqlConnection(CnString)
        Dim Cmd_ As New SqlClient.SqlCommand

        Try
            'Set Paramiters

            'Set Result
            Dim Str_Select As String = ""
            Str_Select &= "SELECT A.*" & vbCrLf
            Str_Select &= "FROM AC_DocD A" & vbCrLf
            Str_Select &= "WHERE (A." & AC_DocH_ID & " = @" & AC_DocH_ID & ")" & vbCrLf
            Str_Select &= vbCrLf
            Str_Select &= vbCrLf

            Dim Str_Cmd As String = ""
            Str_Cmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_Cmd &= "SELECT * FROM " & vbCrLf
            Str_Cmd &= "(" & Str_Select & ")Q" & vbCrLf
            Str_Cmd &= "WHERE (1=1) " & vbCrLf
            ' Where_ can only refer to AC_DocD columns here, because the inner query selects A.*
            ' alone.
            Str_Cmd &= Where_ & vbCrLf
            Str_Cmd &= "ORDER BY " & SortInDocH & " ASC" & vbCrLf
            Str_Cmd &= vbCrLf

            Cn_.Open()

            With Cmd_
                .Connection = Cn_
                .CommandType = CommandType.Text
                .CommandText = Str_Cmd
                .Parameters.AddWithValue("@" & AC_DocH_ID, AC_DocH_ID_)
            End With

            Da_.SelectCommand = Cmd_
            Da_.Fill(Ds_)

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err().Number & "/" & ex.ErrorCode
                ' The routine name is a literal string, so renaming the method does not update it.
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocD.Select_All"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err().Description
                .ErrNumber = Err().Number
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocD.Select_All"
            End With
        Finally
            Cmd_.Dispose()
            Da_.Dispose()
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try

        ' Same empty-table fallback as Select_By_RowID when Fill did not run.
        If Ds_.Tables.Count = 0 Then Return New DataTable
        Return Ds_.Tables(0)
    End Function
    ''' <summary>
    ''' Like Select_All, but adds the account's FullRowCode and FullRowName under those names,
    ''' without the _C or _N suffixes used elsewhere.
    ''' </summary>
    Public Function Select_All_2(ByVal AC_DocH_ID_ As Long, ByVal Where_ As String) As DataTable
        Dim Ds_ As New DataSet
        Dim Da_ As New SqlClient.SqlDataAdapter
        Dim Cn_ As New SqlClient.SqlConnection(CnString)
        Dim Cmd_ As New SqlClient.SqlCommand

        Try
            'Set Paramiters

            'Set Result
            Dim Str_Select As String = ""
            Str_Select &= "SELECT A.*" & vbCrLf
            Str_Select &= ",AT.FullRowCode" & vbCrLf
            Str_Select &= ",AT.FullRowName" & vbCrLf
            Str_Select &= "FROM AC_DocD A" & vbCrLf
            ' INNER JOIN drops any row whose AC_AccountTree_ID has no matching AC_AccountTree row,
            ' so this can return fewer rows than Select_All for the same parent.
            Str_Select &= "INNER JOIN AC_AccountTree AT ON A.AC_AccountTree_ID = AT.RowID" & vbCrLf
            Str_Select &= "WHERE (A." & AC_DocH_ID & " = @" & AC_DocH_ID & ")" & vbCrLf
            Str_Select &= vbCrLf

            Dim Str_Cmd As String = ""
            Str_Cmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_Cmd &= "SELECT * FROM " & vbCrLf
            Str_Cmd &= "(" & Str_Select & ")Q" & vbCrLf
            Str_Cmd &= "WHERE (1=1) " & vbCrLf
            Str_Cmd &= Where_ & vbCrLf
            Str_Cmd &= "ORDER BY " & SortInDocH & " ASC" & vbCrLf
            Str_Cmd &= vbCrLf

            Cn_.Open()

            With Cmd_
                .Connection = Cn_
                .CommandType = CommandType.Text
                .CommandText = Str_Cmd
                .Parameters.AddWithValue("@" & AC_DocH_ID, AC_DocH_ID_)
            End With

            Da_.SelectCommand = Cmd_
            Da_.Fill(Ds_)

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err().Number & "/" & ex.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocD.Select_All_2"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err().Description
                .ErrNumber = Err().Number
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocD.Select_All_2"
            End With
        Finally
            Cmd_.Dispose()
            Da_.Dispose()
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try

        ' Returns Tables(0) with no empty-table check first.
        Return Ds_.Tables(0)
    End Function

    ''' <summary>
    ''' True when any row of the current company, in any financial year, uses the given account. The
    ''' count is taken on a fresh connection with dirty reads, so uncommitted inserts also count.
    ''' </summary>
    Public Function IsExist_AC_AccountTree_ID(ByVal AC_AccountTree_ID_ As Long) As Boolean
        Dim Result_ As Boolean = False
        Dim Cn_ As New SqlClient.SqlConnection(CnString)
        Dim Cmd_ As New SqlClient.SqlCommand

        Try
            'Set Paramiters

            'Set Result
            Dim Str_Cmd As String = ""
            Str_Cmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_Cmd &= "SELECT COUNT(*) " & vbCrLf
            Str_Cmd &= "FROM " & TableName_ & " A" & vbCrLf
            ' Filters by company but not by year, unlike the With_Any and Without_Any checks
            ' further down.
            Str_Cmd &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Cmd &= "AND (A." & AC_AccountTree_ID & " = @" & AC_AccountTree_ID & ") " & vbCrLf
            Str_Cmd &= vbCrLf

            Cn_.Open()

            With Cmd_
                .Connection = Cn_
                ' CommandTimeout is in seconds, so this count may run for up to 2000 seconds
                ' before ADO.NET gives up.
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str_Cmd
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@" & AC_AccountTree_ID, AC_AccountTree_ID_)
            End With

            Dim Num As Long = 0
            Num = Validating.GetNumericValue(Cmd_.ExecuteScalar, 0)

            ' Only zero versus non-zero matters. For example, a count of 3 and a count of 1 both
            ' give True.
            If Num > 0 Then
                Result_ = True
            Else
                Result_ = False
            End If

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err().Number & "/" & ex.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocD.IsExist_AC_AccountTree_ID"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err().Description
                .ErrNumber = Err().Number
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocD.IsExist_AC_AccountTree_ID"
            End With
        Finally
            Cmd_ = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return Result_
    End Function
    ''' <summary>
    ''' Sums BedTot over all rows of one parent, returning 0 for a parent with no rows. It uses
    ''' dirty reads on a separate connection, so rows added in the caller's open transaction are
    ''' included.
    ''' </summary>
    Public Function Get_SUM_BedTot(ByVal AC_DocH_ID_ As Long) As Decimal
        Dim Result_ As Decimal = 0
        Dim Cn_ As New SqlClient.SqlConnection(CnString)
        Dim Cmd_ As New SqlClient.SqlCommand

        Try
            'Set Paramiters

            'Set Result
            Dim Str_Cmd As String = ""
            Str_Cmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' ISNULL maps the NULL that SUM returns over zero rows to 0. For example, rows of 100
            ' and 250 give 350, and no rows give 0.
            Str_Cmd &= "SELECT ISNULL(SUM(A." & BedTot & "),0) " & vbCrLf
            Str_Cmd &= "FROM " & TableName_ & " A" & vbCrLf
            Str_Cmd &= "WHERE (A." & AC_DocH_ID & " = @" & AC_DocH_ID & ")" & vbCrLf
            Str_Cmd &= vbCrLf

            Cn_.Open()

            With Cmd_
                .Connection = Cn_
                .CommandType = CommandType.Text
                .CommandText = Str_Cmd
                .Parameters.AddWithValue("@" & AC_DocH_ID, AC_DocH_ID_)
            End With

            Result_ = Validating.GetNumericValue(Cmd_.ExecuteScalar, 0)

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err().Number & "/" & ex.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocD.Get_SUM_BedTot"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err().Description
                .ErrNumber = Err().Number
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocD.Get_SUM_BedTot"
            End With
        Finally
            Cmd_ = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return Result_
    End Function
    ''' <summary>
    ''' Mirror of Get_SUM_BedTot for BesTot. Comparing the two results shows whether a parent's rows
    ''' balance; for example, 350 against 350 means they do.
    ''' </summary>
    Public Function Get_SUM_BesTot(ByVal AC_DocH_ID_ As Long) As Decimal
        Dim Result_ As Decimal = 0
        Dim Cn_ As New SqlClient.SqlConnection(CnString)
        Dim Cmd_ As New SqlClient.SqlCommand

        Try
            'Set Paramiters

            'Set Result
            Dim Str_Cmd As String = ""
            Str_Cmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_Cmd &= "SELECT ISNULL(SUM(A." & BesTot & "),0) " & vbCrLf
            Str_Cmd &= "FROM " & TableName_ & " A" & vbCrLf
            Str_Cmd &= "WHERE (A." & AC_DocH_ID & " = @" & AC_DocH_ID & ")" & vbCrLf
            Str_Cmd &= vbCrLf

            Cn_.Open()

            With Cmd_
                .Connection = Cn_
                .CommandType = CommandType.Text
                .CommandText = Str_Cmd
                .Parameters.AddWithValue("@" & AC_DocH_ID, AC_DocH_ID_)
            End With

            Result_ = Validating.GetNumericValue(Cmd_.ExecuteScalar, 0)

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err().Number & "/" & ex.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocD.Get_SUM_BesTot"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err().Description
                .ErrNumber = Err().Number
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocD.Get_SUM_BesTot"
            End With
        Finally
            Cmd_ = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return Result_
    End Function
    ''' <summary>
    ''' Counts the rows under one parent AC_DocH. Returns 0 for none and also 0 when the query
    ''' fails, because Result_ starts at 0.
    ''' </summary>
    Public Function Get_Count(ByVal AC_DocH_ID_ As Long) As Long
        Dim Result_ As Long = 0
        Dim Cn_ As New SqlClient.SqlConnection(CnString)
        Dim Cmd_ As New SqlClient.SqlCommand

        Try
            'Set Paramiters

            'Set Result
            Dim Str_Cmd As String = ""
            Str_Cmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_Cmd &= "SELECT COUNT(*) " & vbCrLf
            Str_Cmd &= "FROM " & TableName_ & " A" & vbCrLf
            Str_Cmd &= "WHERE (A." & AC_DocH_ID & " = @" & AC_DocH_ID & ")" & vbCrLf
            Str_Cmd &= vbCrLf

            Cn_.Open()

            With Cmd_
                .Connection = Cn_
                .CommandType = CommandType.Text
                .CommandText = Str_Cmd
                .Parameters.AddWithValue("@" & AC_DocH_ID, AC_DocH_ID_)
            End With

            Result_ = Validating.GetNumericValue(Cmd_.ExecuteScalar, 0)

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err().Number & "/" & ex.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocD.Get_Count"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err().Description
                .ErrNumber = Err().Number
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocD.Get_Count"
            End With
        Finally
            Cmd_ = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return Result_
    End Function

    ''' <summary>
    ''' True when the given account, in the current company and year, has at least one row with a
    ''' float link set. Together with the Without_ variant below, it tells whether an account's rows
    ''' use that link consistently.
    ''' </summary>
    Public Function IsExist_AC_AccountTree_ID_With_Any_AccountFloat(ByVal AC_AccountTree_ID_ As Long) As Boolean
        Dim Result_ As Boolean = False
        Dim Cn_ As New SqlClient.SqlConnection(CnString)
        Dim Cmd_ As New SqlClient.SqlCommand

        Try
            'Set Paramiters

            'Set Result
            Dim Str_Cmd As String = ""
            Str_Cmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_Cmd &= "SELECT COUNT(*) " & vbCrLf
            Str_Cmd &= "FROM " & TableName_ & " A" & vbCrLf
            Str_Cmd &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' Scoped to the current financial year, so rows from other years do not count here.
            Str_Cmd &= "AND (A." & AC_FinancialYear_ID & " = @" & AC_FinancialYear_ID & ") " & vbCrLf
            Str_Cmd &= "AND (A." & AC_AccountTree_ID & " = @" & AC_AccountTree_ID & ") " & vbCrLf
            ' Relies on Insert_ and Update_ storing NULL for the -1 sentinel; a row saved with -1
            ' itself would count as linked.
            Str_Cmd &= "AND (A." & AC_AccountFloat_ID & " IS NOT NULL)" & vbCrLf
            Str_Cmd &= vbCrLf

            Cn_.Open()

            With Cmd_
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str_Cmd
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@" & AC_FinancialYear_ID, ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@" & AC_AccountTree_ID, AC_AccountTree_ID_)
            End With

            Dim Num As Long = 0
            Num = Validating.GetNumericValue(Cmd_.ExecuteScalar, 0)

            If Num > 0 Then
                Result_ = True
            Else
                Result_ = False
            End If

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err().Number & "/" & ex.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocD.IsExist_AC_AccountTree_ID_With_Any_AccountFloat"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err().Description
                .ErrNumber = Err().Number
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocD.IsExist_AC_AccountTree_ID_With_Any_AccountFloat"
            End With
        Finally
            Cmd_ = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return Result_
    End Function
    ''' <summary>
    ''' Same check as the float version, but on AC_Project_ID IS NOT NULL.
    ''' </summary>
    Public Function IsExist_AC_AccountTree_ID_With_Any_Project(ByVal AC_AccountTree_ID_ As Long) As Boolean
        Dim Result_ As Boolean = False
        Dim Cn_ As New SqlClient.SqlConnection(CnString)
        Dim Cmd_ As New SqlClient.SqlCommand

        Try
            'Set Paramiters

            'Set Result
            Dim Str_Cmd As String = ""
            Str_Cmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_Cmd &= "SELECT COUNT(*) " & vbCrLf
            Str_Cmd &= "FROM " & TableName_ & " A" & vbCrLf
            Str_Cmd &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Cmd &= "AND (A." & AC_FinancialYear_ID & " = @" & AC_FinancialYear_ID & ") " & vbCrLf
            Str_Cmd &= "AND (A." & AC_AccountTree_ID & " = @" & AC_AccountTree_ID & ") " & vbCrLf
            Str_Cmd &= "AND (A." & AC_Project_ID & " IS NOT NULL)" & vbCrLf
            Str_Cmd &= vbCrLf

            Cn_.Open()

            With Cmd_
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str_Cmd
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@" & AC_FinancialYear_ID, ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@" & AC_AccountTree_ID, AC_AccountTree_ID_)
            End With

            Dim Num As Long = 0
            Num = Validating.GetNumericValue(Cmd_.ExecuteScalar, 0)

            If Num > 0 Then
                Result_ = True
            Else
                Result_ = False
            End If

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err().Number & "/" & ex.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocD.IsExist_AC_AccountTree_ID_With_Any_Project"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err().Description
                .ErrNumber = Err().Number
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocD.IsExist_AC_AccountTree_ID_With_Any_Project"
            End With
        Finally
            Cmd_ = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return Result_
    End Function
    ''' <summary>
    ''' Same check as the float version, but on AC_ExpenseCenter_ID IS NOT NULL.
    ''' </summary>
    Public Function IsExist_AC_AccountTree_ID_With_Any_ExpenseCenter(ByVal AC_AccountTree_ID_ As Long) As Boolean
        Dim Result_ As Boolean = False
        Dim Cn_ As New SqlClient.SqlConnection(CnString)
        Dim Cmd_ As New SqlClient.SqlCommand

        Try
            'Set Paramiters

            'Set Result
            Dim Str_Cmd As String = ""
            Str_Cmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_Cmd &= "SELECT COUNT(*) " & vbCrLf
            Str_Cmd &= "FROM " & TableName_ & " A" & vbCrLf
            Str_Cmd &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Cmd &= "AND (A." & AC_FinancialYear_ID & " = @" & AC_FinancialYear_ID & ") " & vbCrLf
            Str_Cmd &= "AND (A." & AC_AccountTree_ID & " = @" & AC_AccountTree_ID & ") " & vbCrLf
            Str_Cmd &= "AND (A." & AC_ExpenseCenter_ID & " IS NOT NULL)" & vbCrLf
            Str_Cmd &= vbCrLf

            Cn_.Open()

            With Cmd_
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str_Cmd
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@" & AC_FinancialYear_ID, ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@" & AC_AccountTree_ID, AC_AccountTree_ID_)
            End With

            Dim Num As Long = 0
            Num = Validating.GetNumericValue(Cmd_.ExecuteScalar, 0)

            If Num > 0 Then
                Result_ = True
            Else
                Result_ = False
            End If

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err().Number & "/" & ex.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocD.IsExist_AC_AccountTree_ID_With_Any_ExpenseCenter"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err().Description
                .ErrNumber = Err().Number
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocD.IsExist_AC_AccountTree_ID_With_Any_ExpenseCenter"
            End With
        Finally
            Cmd_ = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return Result_
    End Function

    ''' <summary>
    ''' Opposite of the With_Any float check: True when at least one row of this account in the
    ''' current company and year has no float link. Both checks can be True at the same time for an
    ''' account with mixed rows.
    ''' </summary>
    Public Function IsExist_AC_AccountTree_ID_Without_Any_AccountFloat(ByVal AC_AccountTree_ID_ As Long) As Boolean
        Dim Result_ As Boolean = False
        Dim Cn_ As New SqlClient.SqlConnection(CnString)
        Dim Cmd_ As New SqlClient.SqlCommand

        Try
            'Set Paramiters

            'Set Result
            Dim Str_Cmd As String = ""
            Str_Cmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_Cmd &= "SELECT COUNT(*) " & vbCrLf
            Str_Cmd &= "FROM " & TableName_ & " A" & vbCrLf
            Str_Cmd &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Cmd &= "AND (A." & AC_FinancialYear_ID & " = @" & AC_FinancialYear_ID & ") " & vbCrLf
            Str_Cmd &= "AND (A." & AC_AccountTree_ID & " = @" & AC_AccountTree_ID & ") " & vbCrLf
            ' A NULL float link is exactly what Insert_ writes when it receives -1.
            Str_Cmd &= "AND (A." & AC_AccountFloat_ID & " IS NULL)" & vbCrLf
            Str_Cmd &= vbCrLf

            Cn_.Open()

            With Cmd_
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str_Cmd
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@" & AC_FinancialYear_ID, ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@" & AC_AccountTree_ID, AC_AccountTree_ID_)
            End With

            Dim Num As Long = 0
            Num = Validating.GetNumericValue(Cmd_.ExecuteScalar, 0)

            If Num > 0 Then
                Result_ = True
            Else
                Result_ = False
            End If

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err().Number & "/" & ex.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocD.IsExist_AC_AccountTree_ID_Without_Any_AccountFloat"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err().Description
                .ErrNumber = Err().Number
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocD.IsExist_AC_AccountTree_ID_Without_Any_AccountFloat"
            End With
        Finally
            Cmd_ = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return Result_
    End Function
    ''' <summary>
    ''' Counterpart for projects: True when some row of the account in the current company and year
    ''' has AC_Project_ID NULL.
    ''' </summary>
    Public Function IsExist_AC_AccountTree_ID_Without_Any_Project(ByVal AC_AccountTree_ID_ As Long) As Boolean
        Dim Result_ As Boolean = False
        Dim Cn_ As New SqlClient.SqlConnection(CnString)
        Dim Cmd_ As New SqlClient.SqlCommand

        Try
            'Set Paramiters

            'Set Result
            Dim Str_Cmd As String = ""
            Str_Cmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_Cmd &= "SELECT COUNT(*) " & vbCrLf
            Str_Cmd &= "FROM " & TableName_ & " A" & vbCrLf
            Str_Cmd &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Cmd &= "AND (A." & AC_FinancialYear_ID & " = @" & AC_FinancialYear_ID & ") " & vbCrLf
            Str_Cmd &= "AND (A." & AC_AccountTree_ID & " = @" & AC_AccountTree_ID & ") " & vbCrLf
            Str_Cmd &= "AND (A." & AC_Project_ID & " IS NULL)" & vbCrLf
            Str_Cmd &= vbCrLf

            Cn_.Open()

            With Cmd_
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str_Cmd
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@" & AC_FinancialYear_ID, ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@" & AC_AccountTree_ID, AC_AccountTree_ID_)
            End With

            Dim Num As Long = 0
            Num = Validating.GetNumericValue(Cmd_.ExecuteScalar, 0)

            If Num > 0 Then
                Result_ = True
            Else
                Result_ = False
            End If

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err().Number & "/" & ex.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocD.IsExist_AC_AccountTree_ID_Without_Any_Project"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err().Description
                .ErrNumber = Err().Number
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocD.IsExist_AC_AccountTree_ID_Without_Any_Project"
            End With
        Finally
            Cmd_ = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return Result_
    End Function
    ''' <summary>
    ''' Counterpart for expense centers: True when some row of the account in the current company
    ''' and year has AC_ExpenseCenter_ID NULL.
    ''' </summary>
    Public Function IsExist_AC_AccountTree_ID_Without_Any_ExpenseCenter(ByVal AC_AccountTree_ID_ As Long) As Boolean
        Dim Result_ As Boolean = False
        Dim Cn_ As New SqlClient.SqlConnection(CnString)
        Dim Cmd_ As New SqlClient.SqlCommand

        Try
            'Set Paramiters

            'Set Result
            Dim Str_Cmd As String = ""
            Str_Cmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_Cmd &= "SELECT COUNT(*) " & vbCrLf
            Str_Cmd &= "FROM " & TableName_ & " A" & vbCrLf
            Str_Cmd &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Cmd &= "AND (A." & AC_FinancialYear_ID & " = @" & AC_FinancialYear_ID & ") " & vbCrLf
            Str_Cmd &= "AND (A." & AC_AccountTree_ID & " = @" & AC_AccountTree_ID & ") " & vbCrLf
            Str_Cmd &= "AND (A." & AC_ExpenseCenter_ID & " IS NULL)" & vbCrLf
            Str_Cmd &= vbCrLf

            Cn_.Open()

            With Cmd_
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str_Cmd
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@" & AC_FinancialYear_ID, ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowID)
                .Parameters.AddWithValue("@" & AC_AccountTree_ID, AC_AccountTree_ID_)
            End With

            Dim Num As Long = 0
            Num = Validating.GetNumericValue(Cmd_.ExecuteScalar, 0)

            If Num > 0 Then
                Result_ = True
            Else
                Result_ = False
            End If

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err().Number & "/" & ex.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocD.IsExist_AC_AccountTree_ID_Without_Any_ExpenseCenter"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err().Description
                .ErrNumber = Err().Number
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocD.IsExist_AC_AccountTree_ID_Without_Any_ExpenseCenter"
            End With
        Finally
            Cmd_ = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
        Return Result_
    End Function

    ''' <summary>
    ''' Lists the unbalanced totals for the current company and year, per account, float, expense
    ''' center and project. Each row has MonType ('Bed' or 'Bes', whichever side is larger) and Mon
    ''' (the positive difference). Group type and account type filters apply only when they are not
    ''' -1. Where_ is appended after "WHERE (1=1)" on the outer result.
    ''' </summary>
    Public Function Select_Mondeh_Fore_CloseFinancialYear(ByVal AC_Fix_AccountGroupType_ID_ As Integer, ByVal AC_Fix_AccountType_ID_ As Integer, ByVal Where_ As String) As DataTable
        Dim Ds_ As New DataSet
        Dim Da_ As New SqlClient.SqlDataAdapter
        Dim Cn_ As New SqlClient.SqlConnection(CnString)
        Dim Cmd_ As New SqlClient.SqlCommand

        Try
            Dim Str_Head As String = ""
            ' Adds only a blank line ahead of the main SELECT.
            Str_Head &= "" & vbCrLf

            Dim Str_Select As String = ""
            Str_Select &= "SELECT V.AC_AccountTree_ID" & vbCrLf
            Str_Select &= ",V.AC_AccountFloat_ID" & vbCrLf
            Str_Select &= ",V.AC_ExpenseCenter_ID" & vbCrLf
            Str_Select &= ",V.AC_Project_ID" & vbCrLf

            ' MonType names the side with the larger total. The equal case gets no WHEN, so it
            ' would be NULL, but the HAVING below already removes equal totals.
            Str_Select &= ",CASE " & vbCrLf
            Str_Select &= vbTab & "WHEN V.SUM_BedTot > V.SUM_BesTot THEN 'Bed'" & vbCrLf
            Str_Select &= vbTab & "WHEN V.SUM_BedTot < V.SUM_BesTot THEN 'Bes'" & vbCrLf
            Str_Select &= "END AS MonType" & vbCrLf

            ' Mon is always the positive gap. For example, SUM_BedTot 700 and SUM_BesTot 250 give
            ' MonType 'Bed' and Mon 450. The "= 0" branch cannot be reached because of the HAVING.
            Str_Select &= ",CASE " & vbCrLf
            Str_Select &= vbTab & "WHEN V.SUM_BedTot > V.SUM_BesTot THEN V.SUM_BedTot - V.SUM_BesTot" & vbCrLf
            Str_Select &= vbTab & "WHEN V.SUM_BedTot < V.SUM_BesTot THEN V.SUM_BesTot - V.SUM_BedTot" & vbCrLf
            Str_Select &= vbTab & "WHEN V.SUM_BedTot = V.SUM_BesTot THEN 0" & vbCrLf
            Str_Select &= "END AS Mon" & vbCrLf

            Str_Select &= "FROM" & vbCrLf
            Str_Select &= "(" & vbCrLf
            Str_Select &= "SELECT " & vbCrLf
            ' Carries the RowLevel 1 ancestor from AC_AccountTreePath so rows are grouped under it
            ' as well. The outer SELECT does not return this column, so Where_ cannot filter on
            ' it.
            Str_Select &= "ATP.AC_AccountTree_ID_RowLevel AS AC_AccountTree_ID_Kol" & vbCrLf
            Str_Select &= ",A.AC_AccountTree_ID" & vbCrLf
            Str_Select &= ",A.AC_AccountFloat_ID" & vbCrLf
            Str_Select &= ",A.AC_ExpenseCenter_ID" & vbCrLf
            Str_Select &= ",A.AC_Project_ID" & vbCrLf
            Str_Select &= ",SUM(A.BedTot) AS SUM_BedTot" & vbCrLf
            Str_Select &= ",SUM(A.BesTot) AS SUM_BesTot" & vbCrLf
            Str_Select &= "FROM AC_DocD A" & vbCrLf
            ' INNER JOIN on the path row with RowLevel = 1 drops any AC_DocD row whose account has
            ' no such path row. An account with several such rows would be counted once per path
            ' row.
            Str_Select &= "INNER JOIN AC_AccountTreePath ATP ON A.AC_AccountTree_ID = ATP.AC_AccountTree_ID AND ATP.RowLevel = 1" & vbCrLf
            Str_Select &= "INNER JOIN AC_AccountTree AT_Kol ON ATP.AC_AccountTree_ID_RowLevel = AT_Kol.RowID" & vbCrLf
            ' The group type and account type are read from the group of the RowLevel 1 ancestor,
            ' not from the posted account itself.
            Str_Select &= "INNER JOIN AC_AccountGroup AG ON AT_Kol.AC_AccountGroup_ID = AG.RowID" & vbCrLf
            Str_Select &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Select &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
            ' -1 means no filter. For example, passing -1 for both returns every unbalanced
            ' combination in the year.
            If AC_Fix_AccountGroupType_ID_ <> -1 Then
                Str_Select &= "AND (AG.AC_Fix_AccountGroupType_ID = @AC_Fix_AccountGroupType_ID)" & vbCrLf
            End If
            If AC_Fix_AccountType_ID_ <> -1 Then
                Str_Select &= "AND (AG.AC_Fix_AccountType_ID = @AC_Fix_AccountType_ID)" & vbCrLf
            End If
            ' Grouping on the link columns means NULL links form their own group, separate from
            ' any linked rows on the same account.
            Str_Select &= "GROUP BY A.AC_AccountTree_ID ,A.AC_AccountFloat_ID ,A.AC_ExpenseCenter_ID " & vbCrLf
            Str_Select &= vbTab & "    ,A.AC_Project_ID ,ATP.AC_AccountTree_ID_RowLevel" & vbCrLf
            ' Drops every combination whose totals are equal, so the result only has combinations
            ' that still carry a balance.
            Str_Select &= "HAVING SUM(A.BedTot) <> SUM(A.BesTot)" & vbCrLf
            Str_Select &= ")V" & vbCrLf
            Str_Select &= vbCrLf

            Dim Str_Cmd As String = ""
            Str_Cmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_Cmd &= Str_Head & vbCrLf
            Str_Cmd &= "SELECT * FROM " & vbCrLf
            ' The grouped query is wrapped twice (V and then Q), so Where_ can filter on MonType
            ' and Mon as plain columns.
            Str_Cmd &= "(" & Str_Select & ")Q" & vbCrLf
            Str_Cmd &= "WHERE (1=1) " & vbCrLf
            Str_Cmd &= Where_ & vbCrLf
            Str_Cmd &= vbCrLf

            Cn_.Open()

            With Cmd_
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str_Cmd
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@AC_FinancialYear_ID", ERP_Common.PublicVariables.CurrentFinancialYearInfo_.RowID)
                ' Both filter parameters are added even when -1 left them out of the SQL; SQL
                ' Server accepts parameters the text does not reference.
                .Parameters.AddWithValue("@AC_Fix_AccountGroupType_ID", AC_Fix_AccountGroupType_ID_)
                .Parameters.AddWithValue("@AC_Fix_AccountType_ID", AC_Fix_AccountType_ID_)
            End With

            Da_.SelectCommand = Cmd_
            Da_.Fill(Ds_)

        Catch ex As SqlClient.SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err().Number & "/" & ex.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocD.Select_Mondeh_Fore_CloseFinancialYear"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err().Description
                .ErrNumber = Err().Number
                .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocD.Select_Mondeh_Fore_CloseFinancialYear"
            End With
        Finally
            Cmd_.Dispose()
            Da_.Dispose()
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try

        ' Returns an empty DataTable when Fill never ran, matching Select_By_RowID and Select_All.
        If Ds_.Tables.Count = 0 Then Return New DataTable
        Return Ds_.Tables(0)
    End Function

#End Region

#End Region

End Class
End Namespace
