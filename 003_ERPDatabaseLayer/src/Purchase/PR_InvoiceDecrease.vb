' Stores and reads the decrease rows that belong to one purchase invoice header, and keeps that
' header's totals in step with them. Insert_ and Delete_ write through the shared Connection_ and
' Transaction_ and then call PR_InvoiceD.Update_SummurizeInHeader on the same connection and
' transaction. The read methods ignore that pair, open their own connection from
' PublicVariables.CnString, and read at READ UNCOMMITTED. Every method records failures in
' PublicVariables.Err_. After that, the write methods return False, the table selects rethrow, and
' the scalar getters return a sentinel.
Imports System.Data.SqlClient
Imports ERP_Common

Namespace Purchase
Public Class PR_InvoiceDecrease
    ''' <summary>
    ''' This prefix is joined with the method name to fill ErrRutine, giving for example
    ''' "ERP_DatabaseLayer.Purchase.PR_InvoiceDecrease.Insert_".
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.PR_InvoiceDecrease."
    Public Const TableName_ As String = "PR_InvoiceDecrease"
    ''' <summary>
    ''' These column-name constants are passed as field names to the SQL_Builder calls, so each one
    ''' must match its table column exactly.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const PR_InvoiceH_ID As String = "PR_InvoiceH_ID"
    Public Const PR_InvoiceDecreaseType_ID As String = "PR_InvoiceDecreaseType_ID"
    Public Const PR_Fix_PercentOrPrice_ID As String = "PR_Fix_PercentOrPrice_ID"
    Public Const DecreasePercent As String = "DecreasePercent"
    Public Const DecreaseTot As String = "DecreaseTot"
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
    '-------------------------------------------
    Private Transaction_ As SqlTransaction
    ''' <summary>
    ''' Only Insert_ and Delete_ use this connection and transaction, and they also hand both to
    ''' PR_InvoiceD. Select_By_RowID, Select_All and both getters never touch them.
    ''' </summary>
    Private Connection_ As SqlConnection
    '-------------------------------------------
    Public Property Transaction() As SqlTransaction
        Set(ByVal Value As SqlTransaction)
            Transaction_ = Value
        End Set
        Get
            Transaction = Transaction_
        End Get
    End Property
    '-------------------------------------------
    Public Property Connection() As SqlConnection
        Set(ByVal Value As SqlConnection)
            Connection_ = Value
        End Set
        Get
            Connection = Connection_
        End Get
    End Property
    '-------------------------------------------
    Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        ' Holding the caller's transaction lets a row change and the header summary update commit
        ' or roll back together. With the parameterless constructor both stay Nothing until the
        ' properties are set.
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    '-------------------------------------------
    Sub New()
    End Sub
    '-------------------------------------------
    Public Function Insert_(ByVal PR_InvoiceH_ID_ As Int64, ByVal PR_InvoiceDecreaseType_ID_ As Int64, ByVal PR_Fix_PercentOrPrice_ID_ As Int32, ByVal DecreasePercent_ As Decimal, ByVal DecreaseTot_ As Decimal, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
        ' The result stays False unless the insert and the header refresh both succeed. Exceptions
        ' are caught rather than thrown, so callers must read PublicVariables.Err_ to learn why.
        Insert_ = False
        Dim cmd As New SqlCommand
        Try
again:
            Dim C_GN_Company_ID As Int32, CInsertedBy As Int32

            ' The company and the inserting user come from the current session, not from the
            ' parameters.
            C_GN_Company_ID = PublicVariables.CurrentCompanyInfo_.RowID
            CInsertedBy = PublicVariables.CurrentUserInfo_.RowID

            ' The insert date and time are stored as strings from the library helpers. The Update
            ' fields are left unset on insert.
            Dim C_FDateInsert As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim C_FTimeInsert As String = WelmeviaLibrary.Common.Common.MyFormatTime()

            ' Fields_ and Values_ are paired by position, so reordering one array without the
            ' other writes values into the wrong columns. For example, index 4 pairs
            ' DecreasePercent with DecreasePercent_.
            Dim Fields_() As Object = {GN_Company_ID, PR_InvoiceH_ID, PR_InvoiceDecreaseType_ID, PR_Fix_PercentOrPrice_ID, DecreasePercent, DecreaseTot, RowDesc, InsertedBy, FDateInsert, FTimeInsert, UniqueIdentifierValue}
            Dim Values_() As Object = {C_GN_Company_ID, PR_InvoiceH_ID_, PR_InvoiceDecreaseType_ID_, PR_Fix_PercentOrPrice_ID_, DecreasePercent_, DecreaseTot_, RowDesc_, CInsertedBy, C_FDateInsert, C_FTimeInsert, UniqueIdentifierValue_}
            cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Fields_, Values_)

            With cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With

            cmd.ExecuteNonQuery()

            ' The header totals are recomputed after the insert, inside the same transaction. If
            ' that fails, the method returns False but does not undo the inserted row; rolling
            ' back is left to whoever owns Transaction_.
            Dim bpI As New PR_InvoiceD(Transaction_, Connection_)
            If bpI.Update_SummurizeInHeader(PR_InvoiceH_ID_) = False Then GoTo ex

            Insert_ = True

            ' Jumping to ex leaves the Try block, and Finally still disposes cmd on the way out.
            GoTo ex
        Catch sqlExp As SqlException
            PublicVariables.Err_.ErrDesc = sqlExp.Message
            ' ErrNumber joins the VB error number and the SqlException error code with a "/".
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Insert_"

        Catch Exp As Exception
            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Insert_"

        Finally
            cmd.Dispose()
        End Try
ex:

    End Function
    '-------------------------------------------
    Public Function Delete_(ByVal RowID_ As Int64) As Boolean
        ' This method follows the same result and error contract as Insert_.
        Delete_ = False
        Dim cmd As New SqlCommand
        Try
again:
            Dim Fields_() As Object = {RowID}
            Dim Values_() As Object = {RowID_}
            cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, Fields_, Values_)

            With cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With

            ' The header id has to be read before ExecuteNonQuery, because once the row is deleted
            ' the lookup finds nothing and returns -1. The lookup uses its own connection at READ
            ' UNCOMMITTED, so it can still see rows this transaction has written but not yet
            ' committed.
            Dim PR_InvoiceH_ID As Int64 = Get_PR_InvoiceH_ID(RowID_)

            cmd.ExecuteNonQuery()

            Dim bpI As New PR_InvoiceD(Transaction_, Connection_)
            ' The header totals are refreshed so they no longer count the deleted row.
            If bpI.Update_SummurizeInHeader(PR_InvoiceH_ID) = False Then GoTo ex

            Delete_ = True

            GoTo ex
        Catch sqlExp As SqlException
            PublicVariables.Err_.ErrDesc = sqlExp.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Delete_"

        Catch Exp As Exception
            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Delete_"

        Finally
            cmd.Dispose()
        End Try
ex:

    End Function
    '------------------------------------------
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
        ' This method always uses a fresh connection instead of Connection_. Both catch blocks
        ' rethrow after logging, so a caller gets an exception, not an empty table.
        Dim ds As New DataSet
        Dim da As New SqlClient.SqlDataAdapter
        Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim cmd As New SqlCommand
        Try
again:
            cn.Open()

            ' The row id is bound as a parameter rather than written into the filter text.
            cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With cmd
                .Connection = cn
                ' The timeout is 2000 seconds here, against 300 for the write commands.
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            da.SelectCommand = cmd
            da.Fill(ds)

            GoTo ex
        Catch sqlExp As SqlException
            PublicVariables.Err_.ErrDesc = sqlExp.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            Throw

        Catch Exp As Exception
            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            Throw

        Finally
            cmd.Dispose()
            da.Dispose()
            ' The connection is closed only if Open succeeded, so a failed Open does not raise a
            ' second error here.
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
ex:

        ' This line is reached only on success, since every error path rethrows.
        Select_By_RowID = ds.Tables(0)
    End Function
    '-------------------------------------------
    Public Function Select_All(ByVal PR_InvoiceH_ID_ As Int64, ByVal Where_ As String) As DataTable
        Dim ds As New DataSet
        Dim da As New SqlClient.SqlDataAdapter
        Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim cmd As New SqlCommand
        Try
again:
            Dim SQL_ As String
            Dim SQLTop_ As String = ""
            SQL_ = ""
            ' The inner query adds the display names of the decrease type and of the
            ' percent-or-price choice as the _N columns. Because these are INNER JOINs, a row
            ' whose type or percent-or-price id has no match is dropped.
            SQL_ &= "SELECT A.*" & vbCrLf
            SQL_ &= ",IDT.RowName AS PR_InvoiceDecreaseType_ID_N" & vbCrLf
            SQL_ &= ",FPOP.RowName AS PR_Fix_PercentOrPrice_ID_N" & vbCrLf
            SQL_ &= "FROM PR_InvoiceDecrease A " & vbCrLf
            SQL_ &= "INNER JOIN PR_InvoiceDecreaseType IDT ON A.PR_InvoiceDecreaseType_ID = IDT.RowID" & vbCrLf
            SQL_ &= "INNER JOIN PR_Fix_PercentOrPrice FPOP ON A.PR_Fix_PercentOrPrice_ID = FPOP.RowID" & vbCrLf
            SQL_ &= "WHERE (A.PR_InvoiceH_ID = @PR_InvoiceH_ID)" & vbCrLf
            SQL_ &= "" & vbCrLf

            Dim MSSQL As String

            MSSQL = ""
            ' READ UNCOMMITTED lets this read see rows another transaction has not yet committed,
            ' and avoids waiting on its locks.
            MSSQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            MSSQL &= SQLTop_ & vbCrLf
            MSSQL &= "SELECT * FROM " & vbCrLf
            ' Wrapping the query as Q lets Where_ filter on the _N alias columns. Where_ is
            ' appended as-is after "WHERE (1=1)", so it must start with a connector such as "AND
            ' DecreaseTot > 0". An empty Where_ returns every row of the header.
            MSSQL &= "(" & SQL_ & ")Q" & vbCrLf
            MSSQL &= "WHERE (1=1) " & vbCrLf
            MSSQL &= Where_ & vbCrLf
            MSSQL &= "" & vbCrLf

            cn.Open()
            With cmd
                .Connection = cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = MSSQL
                ' Only the header id is parameterized; the Where_ text goes into the SQL
                ' unchanged.
                .Parameters.AddWithValue("@PR_InvoiceH_ID", PR_InvoiceH_ID_)
            End With

            da.SelectCommand = cmd
            da.Fill(ds)

            GoTo ex
        Catch sqlExp As SqlException
            PublicVariables.Err_.ErrDesc = sqlExp.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_All"
            Throw

        Catch Exp As Exception
            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_All"
            Throw

        Finally
            cmd.Dispose()
            da.Dispose()
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
ex:

        Select_All = ds.Tables(0)
    End Function
    '-------------------------------------------
    Public Function Get_PR_InvoiceH_ID(ByVal RowID_ As Int64) As Int64
        ' The result is -1 both when the row does not exist and when an error was logged. Callers
        ' cannot tell these two cases apart from the return value.
        Get_PR_InvoiceH_ID = -1
        Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim cmd As New SqlClient.SqlCommand
        Try
again:
            Dim SQL_ As String
            SQL_ = ""
            SQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL_ &= "SELECT PR_InvoiceH_ID " & vbCrLf
            SQL_ &= "FROM PR_InvoiceDecrease A" & vbCrLf
            SQL_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SQL_ &= "" & vbCrLf

            cn.Open()

            With cmd
                .Connection = cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQL_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ' ExecuteScalar gives Nothing when no row matches. It is passed to GetNumericValue
            ' with -1 as the fallback before conversion to Int64.
            Get_PR_InvoiceH_ID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(cmd.ExecuteScalar, -1))

            GoTo ex
        Catch sqlExp As SqlException
            PublicVariables.Err_.ErrDesc = sqlExp.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_PR_InvoiceH_ID"

        Catch Exp As Exception
            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_PR_InvoiceH_ID"

        Finally
            ' The command is only released, not disposed, while the connection is closed below.
            cmd = Nothing
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
ex:
    End Function
    '-------------------------------------------
    Public Function Get_Sum_DecreaseTot(ByVal PR_InvoiceH_ID_ As Int64) As Decimal
        ' Here -1 signals an error, because ISNULL turns an empty set into 0. For example,
        ' decreases of 150 and 50 sum to 200, a header with no decreases gives 0, and a failed
        ' query leaves -1.
        Get_Sum_DecreaseTot = -1
        Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim cmd As New SqlClient.SqlCommand
        Try
again:
            Dim SQL_ As String
            SQL_ = ""
            SQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL_ &= "SELECT ISNULL(SUM(A.DecreaseTot),0) " & vbCrLf
            SQL_ &= "FROM PR_InvoiceDecrease A" & vbCrLf
            SQL_ &= "WHERE (A.PR_InvoiceH_ID = @PR_InvoiceH_ID)" & vbCrLf
            SQL_ &= "" & vbCrLf

            cn.Open()

            ' No CommandTimeout is set, so the SqlCommand default of 30 seconds applies, unlike
            ' the other reads.
            With cmd
                .Connection = cn
                .CommandType = CommandType.Text
                .CommandText = SQL_
                .Parameters.AddWithValue("@PR_InvoiceH_ID", PR_InvoiceH_ID_)
            End With
            ' The fallback here is 0, not -1, so a null scalar yields 0 while an exception leaves
            ' the -1 set above.
            Get_Sum_DecreaseTot = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(cmd.ExecuteScalar, 0)

            GoTo ex
        Catch sqlExp As SqlException
            PublicVariables.Err_.ErrDesc = sqlExp.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & sqlExp.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_Sum_DecreaseTot"

        Catch Exp As Exception
            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_Sum_DecreaseTot"

        Finally
            cmd = Nothing
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
ex:
    End Function
    '-------------------------------------------
End Class
End Namespace
