' Stores and reads rows of the TR_BankBillContrast table, where each row links one bank bill row
' to treasury records through six nullable foreign-key columns plus a type id. Insert_ and Delete_
' run on a connection and transaction the caller supplies through the constructor or the
' properties. They never open or commit anything themselves; on failure they fill Err_ and return
' False. The three select methods open their own connection from CnString, record errors in Err_
' and rethrow. Select_All_1 finds the bill rows linked to given treasury ids, while Select_All_2
' lists the treasury records linked to one bill.
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports WelmeviaLibrary.FarsiDate
Imports WelmeviaLibrary.Common.Common
Imports WelmeviaLibrary.WelmeviaSQL.SQL_Builder

Namespace Treasury
    Public Class TR_BankBillContrast
        ''' <summary>
        ''' Prefix for Err_.ErrRutine in Insert_ and Delete_; the select methods spell the same
        ''' prefix out in full, so renaming the class means changing both places.
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_BankBillContrast."
        ''' <summary>
        ''' Table name handed to the SQL_Builder helpers; Select_All_1 and Select_All_2 write
        ''' TR_BankBillContrast literally in their SQL instead.
        ''' </summary>
        Public Const TableName_ As String = "TR_BankBillContrast"
#Region "Columns"
        ''' <summary>
        ''' Insert_ and Delete_ pass these constants as column names, so each must match the table's
        ''' column name exactly.
        ''' </summary>
        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const TR_Fix_AffectedInBankType_ID As String = "TR_Fix_AffectedInBankType_ID"
        Public Const TR_BankBill_ID As String = "TR_BankBill_ID"
        Public Const TR_BankTransaction_ID As String = "TR_BankTransaction_ID"
        Public Const TR_Draft_ID As String = "TR_Draft_ID"
        Public Const TR_ChequeRecD_ID As String = "TR_ChequeRecD_ID"
        Public Const TR_BankToBank_ID As String = "TR_BankToBank_ID"
        Public Const TR_ChequePayD_ID As String = "TR_ChequePayD_ID"
        Public Const TR_BankTransaction_2_ID As String = "TR_BankTransaction_2_ID"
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
        ''' Set by the two-argument constructor or the properties. Insert_ and Delete_ attach their
        ''' command to these, so both must be set, with the connection open, before those calls. The
        ''' select methods ignore them.
        ''' </summary>
        Private Transaction_ As SqlClient.SqlTransaction
        Private Connection_ As SqlClient.SqlConnection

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

        ''' <summary>
        ''' Used when the insert or delete must join a transaction the caller already began; ADO.NET
        ''' only accepts a transaction that belongs to the given connection.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' Leaves Connection and Transaction as Nothing, which is enough for the select methods but
        ''' not for Insert_ or Delete_ until the properties are set.
        ''' </summary>
        Public Sub New()

        End Sub

#Region "CRUD"
        ''' <summary>
        ''' Adds one link row for TR_BankBill_ID_ and returns True only when the insert affects at
        ''' least one row. The six treasury id arguments are Object so that -1 can be swapped for
        ''' DBNull.Value. Company, user, date and time come from shared state, not from arguments.
        ''' Errors go to Err_ and the method returns False without rethrowing, so callers must check
        ''' the result.
        ''' </summary>
        Public Function Insert_(ByVal TR_Fix_AffectedInBankType_ID_ As TR_Fix_AffectedInBankType, ByVal TR_BankBill_ID_ As Long,
                                ByVal TR_BankTransaction_ID_ As Object, ByVal TR_Draft_ID_ As Object, ByVal TR_ChequeRecD_ID_ As Object, ByVal TR_BankToBank_ID_ As Object, ByVal TR_ChequePayD_ID_ As Object, ByVal TR_BankTransaction_2_ID_ As Object, ByVal UniqueIdentifierValue_ As String) As Boolean
            Dim Succeed As Boolean = False
            Dim Cmd As New SqlClient.SqlCommand
            Try
                ' -1 means no link. For example, passing 55 for TR_BankTransaction_ID_ and -1 for
                ' the other five stores 55 and five NULLs. The comparison on Object is late-bound.
                If TR_BankTransaction_ID_ = -1 Then TR_BankTransaction_ID_ = DBNull.Value
                If TR_Draft_ID_ = -1 Then TR_Draft_ID_ = DBNull.Value
                If TR_ChequeRecD_ID_ = -1 Then TR_ChequeRecD_ID_ = DBNull.Value
                If TR_BankToBank_ID_ = -1 Then TR_BankToBank_ID_ = DBNull.Value
                If TR_ChequePayD_ID_ = -1 Then TR_ChequePayD_ID_ = DBNull.Value
                If TR_BankTransaction_2_ID_ = -1 Then TR_BankTransaction_2_ID_ = DBNull.Value

                ' Stamped from the shared current company and user. Every select filters on this
                ' same company id, so rows inserted under one company are not returned under
                ' another.
                Dim GN_Company_ID_ As Integer = CurrentCompanyInfo_.RowID
                Dim User_ As Integer = CurrentUserInfo_.RowID
                ' Insert date and time are built on the client by strFarsiDate and MyFormatTime,
                ' not taken from the server clock.
                Dim FDateInsert_ As String = strFarsiDate
                Dim FTimeInsert_ As String = MyFormatTime()

                ' Names and values are paired by position, thirteen each, so adding or reordering
                ' a column means changing both arrays at the same index. The update columns are
                ' not set on insert.
                Dim ColName() As Object = {GN_Company_ID, TR_BankBill_ID, TR_BankTransaction_ID, TR_Draft_ID, TR_ChequeRecD_ID, TR_BankToBank_ID, TR_ChequePayD_ID, TR_BankTransaction_2_ID, TR_Fix_AffectedInBankType_ID, UniqueIdentifierValue, InsertedBy, FDateInsert, FTimeInsert}
                Dim ColValue() As Object = {GN_Company_ID_, TR_BankBill_ID_, TR_BankTransaction_ID_, TR_Draft_ID_, TR_ChequeRecD_ID_, TR_BankToBank_ID_, TR_ChequePayD_ID_, TR_BankTransaction_2_ID_, TR_Fix_AffectedInBankType_ID_, UniqueIdentifierValue_, User_, FDateInsert_, FTimeInsert_}
                Cmd = Build_Insert_Command(TableName_, ColName, ColValue)

                With Cmd
                    ' Attaching the caller's transaction makes the insert commit or roll back with
                    ' the rest of the caller's work.
                    .Connection = Connection_
                    .Transaction = Transaction_

                    Dim EffectedRowNumber As Integer = Cmd.ExecuteNonQuery()
                    ' A zero row count is reported as failure even though no exception was raised.
                    If EffectedRowNumber > 0 Then
                        Succeed = True
                    End If
                End With
            Catch SqlExp As SqlClient.SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    ' Joins the VB Err number and the SqlException error code with a slash, so the
                    ' stored number is a string pair.
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Catch ex As Exception
                ' Any other failure, such as an unset or closed connection, is recorded from the
                ' VB Err object instead.
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Finally
                ' Runs on success and failure alike; the connection stays open because it belongs
                ' to the caller.
                Cmd.Dispose()
            End Try
            Return Succeed
        End Function

        ''' <summary>
        ''' Deletes the link row with the given RowID on the caller's connection and transaction. It
        ''' returns False both when no row has that id and when an error was recorded in Err_, so
        ''' callers cannot tell these two cases apart by the result.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Long) As Boolean
            Dim Succeed As Boolean = False
            Dim Cmd As New SqlClient.SqlCommand
            Try
                ' The delete matches on RowID only, without the company filter that the selects
                ' apply.
                Dim ColName() As Object = {RowID}
                Dim ColValue() As Object = {RowID_}
                Cmd = Build_Delete_Command(TableName_, ColName, ColValue)

                With Cmd
                    .Connection = Connection_
                    .Transaction = Transaction_

                    Dim EffectedRowNumber As Integer = Cmd.ExecuteNonQuery()
                    If EffectedRowNumber > 0 Then
                        Succeed = True
                    End If
                End With
            Catch SqlExp As SqlClient.SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
            Finally
                Cmd.Dispose()
            End Try
            Return Succeed
        End Function

        ''' <summary>
        ''' Reads one row by RowID on a fresh connection, outside any caller transaction, so it may
        ''' wait on locks held by an uncommitted insert. It applies no company filter and returns an
        ''' empty table when no row matches.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
            Dim MyDataSet As New DataSet
            Dim MyDataAdapter As New SqlClient.SqlDataAdapter
            Dim MyConnection As New SqlClient.SqlConnection(CnString)
            Dim MyCommand As New SqlClient.SqlCommand
            Try
                MyConnection.Open()
                ' The filter text carries the @RowID placeholder, and the value is bound on the
                ' command right after.
                MyCommand = Build_SelectAll_Command(TableName_, "RowID = @RowID")
                With MyCommand
                    .Connection = MyConnection
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                MyDataAdapter.SelectCommand = MyCommand
                MyDataAdapter.Fill(MyDataSet)
            Catch SqlExp As SqlClient.SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = "ERP_DatabaseLayer.Treasury.TR_BankBillContrast.Select_By_RowID"
                End With
                ' Rethrows after logging, so unlike Insert_ and Delete_ the caller sees the
                ' exception and the Return below is not reached.
                Throw
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = "ERP_DatabaseLayer.Treasury.TR_BankBillContrast.Select_By_RowID"
                End With
                Throw
            Finally
                MyCommand.Dispose()
                MyDataAdapter.Dispose()
                ' Closes only if Open succeeded; this connection is local to the call.
                If MyConnection.State = ConnectionState.Open Then MyConnection.Close()
            End Try
            ' Fill creates the result table even for zero rows, so Tables(0) exists whenever the
            ' query ran.
            Return MyDataSet.Tables(0)
        End Function

        ''' <summary>
        ''' Returns bill details for every contrast row of the current company that matches all the
        ''' given treasury ids; any id passed as -1 is left out of the filter. For example,
        ''' TR_Draft_ID_ = 7 with the rest -1 gives the bills linked to draft 7. Where_ is appended
        ''' as text to the outer query.
        ''' </summary>
        Public Function Select_All_1(ByVal TR_BankTransaction_ID_ As Long, ByVal TR_Draft_ID_ As Long, ByVal TR_ChequeRecD_ID_ As Long, ByVal TR_BankToBank_ID_ As Long, ByVal TR_ChequePayD_ID_ As Long, ByVal TR_BankTransaction_2_ID_ As Long, ByVal Where_ As String) As DataTable
            Dim MyDataSet As New DataSet
            Dim MyDataAdapter As New SqlClient.SqlDataAdapter
            Dim MyConnection As New SqlClient.SqlConnection(CnString)
            Dim MyCommand As New SqlClient.SqlCommand
            Try
                Dim Str_SQL_1 As String = ""
                Str_SQL_1 &= "SELECT A.RowID" & vbCrLf
                Str_SQL_1 &= ",A.TR_BankBill_ID" & vbCrLf
                Str_SQL_1 &= ",BB.BillDate" & vbCrLf
                Str_SQL_1 &= ",BB.FDate" & vbCrLf
                Str_SQL_1 &= ",BB.BillTime" & vbCrLf
                Str_SQL_1 &= ",BB.DocNumber" & vbCrLf
                Str_SQL_1 &= ",BB.BedTot" & vbCrLf
                Str_SQL_1 &= ",BB.BesTot" & vbCrLf
                Str_SQL_1 &= ",BB.Remained" & vbCrLf
                Str_SQL_1 &= ",BB.RowDesc" & vbCrLf
                Str_SQL_1 &= "FROM TR_BankBillContrast A" & vbCrLf
                ' The LEFT JOIN keeps a contrast row even when its bill row is missing; the BB
                ' columns then come back NULL.
                Str_SQL_1 &= "LEFT JOIN TR_BankBill BB ON A.TR_BankBill_ID = BB.RowID" & vbCrLf
                Str_SQL_1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' Each id adds its own AND clause, so passing two ids returns only rows that carry
                ' both.
                If TR_BankTransaction_ID_ <> -1 Then Str_SQL_1 &= "AND (A.TR_BankTransaction_ID = @TR_BankTransaction_ID)" & vbCrLf
                If TR_Draft_ID_ <> -1 Then Str_SQL_1 &= "AND (A.TR_Draft_ID = @TR_Draft_ID)" & vbCrLf
                If TR_ChequeRecD_ID_ <> -1 Then Str_SQL_1 &= "AND (A.TR_ChequeRecD_ID = @TR_ChequeRecD_ID)" & vbCrLf
                If TR_BankToBank_ID_ <> -1 Then Str_SQL_1 &= "AND (A.TR_BankToBank_ID = @TR_BankToBank_ID)" & vbCrLf
                If TR_ChequePayD_ID_ <> -1 Then Str_SQL_1 &= "AND (A.TR_ChequePayD_ID = @TR_ChequePayD_ID)" & vbCrLf
                If TR_BankTransaction_2_ID_ <> -1 Then Str_SQL_1 &= "AND (A.TR_BankTransaction_2_ID = @TR_BankTransaction_2_ID)" & vbCrLf
                ' When every id is -1, the query is forced to return no rows instead of every
                ' contrast row of the company.
                If TR_ChequeRecD_ID_ = -1 And TR_BankTransaction_ID_ = -1 And TR_BankToBank_ID_ = -1 And TR_BankTransaction_2_ID_ = -1 And TR_ChequePayD_ID_ = -1 And TR_Draft_ID_ = -1 Then Str_SQL_1 &= "AND (1=0)" & vbCrLf
                Str_SQL_1 &= "" & vbCrLf

                Dim Str_SQL As String = ""
                ' Dirty reads: the query takes no shared locks, so it can return rows another
                ' connection has inserted but not committed, including rows from Insert_ in a
                ' transaction that is still open.
                Str_SQL = " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Str_SQL &= "SELECT * FROM " & vbCrLf
                ' Wrapping the inner query as Q lets Where_ refer to its output columns, such as
                ' BillDate or Remained, by their plain names.
                Str_SQL &= "(" & Str_SQL_1 & ")Q" & vbCrLf
                ' (1=1) lets Where_ be empty or start with AND without breaking the syntax.
                Str_SQL &= "WHERE (1=1) " & vbCrLf
                Str_SQL &= Where_ & vbCrLf
                Str_SQL &= "" & vbCrLf
                MyConnection.Open()
                With MyCommand
                    .Connection = MyConnection
                    .CommandType = CommandType.Text
                    .CommandText = Str_SQL

                    ' All six id parameters are added whether or not the text refers to them; only
                    ' the ones whose clause was appended take effect.
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@TR_BankTransaction_ID", TR_BankTransaction_ID_)
                    .Parameters.AddWithValue("@TR_Draft_ID", TR_Draft_ID_)
                    .Parameters.AddWithValue("@TR_ChequeRecD_ID", TR_ChequeRecD_ID_)
                    .Parameters.AddWithValue("@TR_BankToBank_ID", TR_BankToBank_ID_)
                    .Parameters.AddWithValue("@TR_ChequePayD_ID", TR_ChequePayD_ID_)
                    .Parameters.AddWithValue("@TR_BankTransaction_2_ID", TR_BankTransaction_2_ID_)

                End With
                MyDataAdapter.SelectCommand = MyCommand
                MyDataAdapter.Fill(MyDataSet)
            Catch SqlExp As SqlClient.SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = "ERP_DatabaseLayer.Treasury.TR_BankBillContrast.Select_All_1"
                End With
                Throw
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = "ERP_DatabaseLayer.Treasury.TR_BankBillContrast.Select_All_1"
                End With
                Throw
            Finally
                MyCommand.Dispose()
                MyDataAdapter.Dispose()
                If MyConnection.State = ConnectionState.Open Then MyConnection.Close()
            End Try
            Return MyDataSet.Tables(0)
        End Function

        ''' <summary>
        ''' Lists every treasury record linked to one bill in the current company, with the type and
        ''' category captions. It also returns four columns, RowID_Khazane, FDate, DocumentNumber
        ''' and Tot, read from whichever joined table the type id selects. Where_ filters the outer
        ''' query in the same way as in Select_All_1.
        ''' </summary>
        Public Function Select_All_2(ByVal TR_BankBill_ID_ As Long, ByVal Where_ As String) As DataTable
            Dim MyDataSet As New DataSet
            Dim MyDataAdapter As New SqlClient.SqlDataAdapter
            Dim MyConnection As New SqlClient.SqlConnection(CnString)
            Dim MyCommand As New SqlClient.SqlCommand
            Try
                Dim Str_SQL_1 As String = ""
                Str_SQL_1 &= "SELECT A.RowID" & vbCrLf
                Str_SQL_1 &= ",A.TR_BankBill_ID" & vbCrLf
                Str_SQL_1 &= ",A.TR_BankTransaction_ID" & vbCrLf
                Str_SQL_1 &= ",A.TR_Draft_ID" & vbCrLf
                Str_SQL_1 &= ",A.TR_ChequeRecD_ID" & vbCrLf
                Str_SQL_1 &= ",A.TR_BankToBank_ID" & vbCrLf
                Str_SQL_1 &= ",A.TR_ChequePayD_ID" & vbCrLf
                Str_SQL_1 &= ",A.TR_BankTransaction_2_ID" & vbCrLf
                Str_SQL_1 &= ",A.TR_Fix_AffectedInBankType_ID" & vbCrLf
                ' The category caption is reached through the type row, because AIBC is joined on
                ' AIBT's category id; a missing type row also leaves the category NULL.
                Str_SQL_1 &= ",AIBC.Caption AS TR_Fix_AffectedInBankCategory_ID_N" & vbCrLf
                Str_SQL_1 &= ",AIBT.Caption AS TR_Fix_AffectedInBankType_N" & vbCrLf
                ' All four CASEs use the same mapping: 100 and 200 read BT, 101 and 202 read BT_2,
                ' 102 reads CRD, 103 and 201 read BTB, 104 reads D, and 203 reads CPD. Any other
                ' type id gives NULL in all four columns, so a new type id needs a WHEN in every
                ' CASE.
                Str_SQL_1 &= ",CASE " & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 100 THEN BT.RowID" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 101 THEN BT_2.RowID" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 102 THEN CRD.RowID" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 103 THEN BTB.RowID" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 104 THEN D.RowID" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 200 THEN BT.RowID" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 201 THEN BTB.RowID" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 202 THEN BT_2.RowID" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 203 THEN CPD.RowID" & vbCrLf
                Str_SQL_1 &= "END AS RowID_Khazane" & vbCrLf
                Str_SQL_1 &= ",CASE " & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 100 THEN BT.FDate" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 101 THEN BT_2.FDate" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 102 THEN CRD.FDate" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 103 THEN BTB.FDate" & vbCrLf
                ' Drafts supply their date from FDate1 rather than FDate.
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 104 THEN D.FDate1" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 200 THEN BT.FDate" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 201 THEN BTB.FDate" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 202 THEN BT_2.FDate" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 203 THEN CPD.FDate" & vbCrLf
                Str_SQL_1 &= "END AS FDate" & vbCrLf
                Str_SQL_1 &= ",CASE " & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 100 THEN BT.FishNo" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 101 THEN BT_2.FishNo" & vbCrLf
                ' For type 102, the number and the total come from the cheque header CRH, reached
                ' through CRD. The id and the date come from the detail row CRD itself.
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 102 THEN CRH.Serial" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 103 THEN BTB.DocNo" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 104 THEN D.Serial" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 200 THEN BT.FishNo" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 201 THEN BTB.DocNo" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 202 THEN BT_2.FishNo" & vbCrLf
                ' For type 203, the number is the Serial of CBP, reached through CPD, then CPH,
                ' then CBP. The id, date and total come from CPD.
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 203 THEN CBP.Serial" & vbCrLf
                Str_SQL_1 &= "END AS DocumentNumber" & vbCrLf
                Str_SQL_1 &= ",CASE " & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 100 THEN BT.Tot" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 101 THEN BT_2.Tot" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 102 THEN CRH.Tot" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 103 THEN BTB.Tot" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 104 THEN D.Tot" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 200 THEN BT.Tot" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 201 THEN BTB.Tot" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 202 THEN BT_2.Tot" & vbCrLf
                Str_SQL_1 &= vbTab & "WHEN A.TR_Fix_AffectedInBankType_ID = 203 THEN CPD.Tot" & vbCrLf
                Str_SQL_1 &= "END AS Tot" & vbCrLf
                Str_SQL_1 &= "FROM TR_BankBillContrast A" & vbCrLf
                Str_SQL_1 &= "LEFT JOIN TR_Fix_AffectedInBankType AIBT ON A.TR_Fix_AffectedInBankType_ID = AIBT.RowID" & vbCrLf
                Str_SQL_1 &= "LEFT JOIN TR_Fix_AffectedInBankCategory AIBC ON AIBT.TR_Fix_AffectedInBankCategory_ID = AIBC.RowID" & vbCrLf
                ' Every join is LEFT, so a contrast row survives even when most of its link
                ' columns are NULL. The CASEs read only the join that matches the row's type id.
                Str_SQL_1 &= "LEFT JOIN TR_BankTransaction BT ON A.TR_BankTransaction_ID = BT.RowID" & vbCrLf
                Str_SQL_1 &= "LEFT JOIN TR_Draft D ON A.TR_Draft_ID = D.RowID" & vbCrLf
                Str_SQL_1 &= "LEFT JOIN TR_ChequeRecD CRD ON A.TR_ChequeRecD_ID = CRD.RowID" & vbCrLf
                Str_SQL_1 &= "LEFT JOIN TR_ChequeRecH CRH ON CRD.TR_ChequeRecH_ID = CRH.RowID" & vbCrLf
                Str_SQL_1 &= "LEFT JOIN TR_BankToBank BTB ON A.TR_BankToBank_ID = BTB.RowID" & vbCrLf
                Str_SQL_1 &= "LEFT JOIN TR_ChequePayD CPD ON A.TR_ChequePayD_ID = CPD.RowID" & vbCrLf
                Str_SQL_1 &= "LEFT JOIN TR_ChequePayH CPH ON CPD.TR_ChequePayH_ID = CPH.RowID" & vbCrLf
                Str_SQL_1 &= "LEFT JOIN TR_ChequeBookPage CBP ON CPH.TR_ChequeBookPage_ID = CBP.RowID" & vbCrLf
                Str_SQL_1 &= "LEFT JOIN TR_BankTransaction_2 BT_2 ON A.TR_BankTransaction_2_ID = BT_2.RowID" & vbCrLf
                Str_SQL_1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Str_SQL_1 &= "AND (A.TR_BankBill_ID = @TR_BankBill_ID)" & vbCrLf
                Str_SQL_1 &= "" & vbCrLf

                Dim Str_SQL As String = ""
                ' Same dirty-read setting as Select_All_1, so uncommitted link rows can appear in
                ' the list.
                Str_SQL = " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Str_SQL &= "SELECT * FROM " & vbCrLf
                Str_SQL &= "(" & Str_SQL_1 & ")Q" & vbCrLf
                Str_SQL &= "WHERE (1=1) " & vbCrLf
                Str_SQL &= Where_ & vbCrLf
                Str_SQL &= "" & vbCrLf
                MyConnection.Open()
                With MyCommand
                    .Connection = MyConnection
                    .CommandType = CommandType.Text
                    .CommandText = Str_SQL

                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@TR_BankBill_ID", TR_BankBill_ID_)

                End With
                MyDataAdapter.SelectCommand = MyCommand
                MyDataAdapter.Fill(MyDataSet)
            Catch SqlExp As SqlClient.SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = "ERP_DatabaseLayer.Treasury.TR_BankBillContrast.Select_All_2"
                End With
                Throw
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = "ERP_DatabaseLayer.Treasury.TR_BankBillContrast.Select_All_2"
                End With
                Throw
            Finally
                MyCommand.Dispose()
                MyDataAdapter.Dispose()
                If MyConnection.State = ConnectionState.Open Then MyConnection.Close()
            End Try
            Return MyDataSet.Tables(0)
        End Function
#End Region

    End Class
End Namespace
