' Stores and reads the increase rows attached to a sales invoice return header in the
' SL_InvoiceReturnIncrease table. Insert_ and Delete_ run on the caller's connection and
' transaction, then call SL_InvoiceReturnD.Update_SummurizeInHeader so the header's summary is
' recomputed inside the same transaction. The select and lookup methods open their own connection
' from PublicVariables.CnString and read with READ UNCOMMITTED, so they can see rows not yet
' committed. Failures are recorded in the shared PublicVariables.Err_ object and reported by a
' False, empty or default return value rather than an exception, except in
' Get_SL_InvoiceReturnH_ID, which rethrows.
Imports ERP_Common
Imports WelmeviaLibrary
Imports System.Data.SqlClient

Namespace Sale
Public Class SL_InvoiceReturnIncrease
    ''' <summary>
    ''' Prefix joined with a method name to fill Err_.ErrRutine, so a logged error names the failing
    ''' routine.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Sale.SL_InvoiceReturnIncrease."
    Public Const TableName_ As String = "SL_InvoiceReturnIncrease"


    ''' <summary>
    ''' Column names of the table, used both to build commands and to name SQL parameters, so
    ''' renaming a constant changes the SQL that is sent.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const SL_InvoiceReturnH_ID As String = "SL_InvoiceReturnH_ID"
    Public Const SL_InvoiceIncreaseType_ID As String = "SL_InvoiceIncreaseType_ID"
    Public Const SL_Fix_PercentOrPrice_ID As String = "SL_Fix_PercentOrPrice_ID"
    Public Const IncreasePercent As String = "IncreasePercent"
    Public Const IncreaseTot As String = "IncreaseTot"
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
    ''' Only Insert_ and Delete_ use this transaction and the connection below; the read methods
    ''' ignore both.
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

    Private Connection_ As SqlConnection
    Public Property Connection() As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal Value As SqlConnection)
            Connection_ = Value
        End Set
    End Property

    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    ''' <summary>
    ''' Leaves Transaction and Connection as Nothing, so both must be set before Insert_ or Delete_
    ''' is called.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Returns True only when the insert and the header summary update both succeed; any failure
    ''' leaves the reason in PublicVariables.Err_ and returns False.
    ''' </summary>
    Public Function Insert_( _
        ByVal SL_InvoiceReturnH_ID_ As Long _
        , ByVal SL_InvoiceIncreaseType_ID_ As Long _
        , ByVal SL_Fix_PercentOrPrice_ID_ As Integer _
        , ByVal IncreasePercent_ As Decimal _
        , ByVal IncreaseTot_ As Decimal _
        , ByVal RowDesc_ As String _
        , ByVal UniqueIdentifierValue_ As String _
        ) As Boolean

        Dim Ret_ = False
        Dim cmd1 As New SqlCommand
        Try
            ' The field and value arrays are passed side by side, so each value must sit at the
            ' same index as its column name; adding a column means adding it at the same position
            ' in both arrays.
            Dim str_Fields() As Object = { _
                  GN_Company_ID _
                , SL_InvoiceReturnH_ID _
                , SL_InvoiceIncreaseType_ID _
                , SL_Fix_PercentOrPrice_ID _
                , IncreasePercent _
                , IncreaseTot _
                , RowDesc _
                , InsertedBy _
                , FDateInsert _
                , FTimeInsert _
                , UniqueIdentifierValue
            }
            ' Company, user, date and time are stamped here from global state rather than taken
            ' from the caller, so the row always belongs to the current company and user.
            Dim CompanyID_ As Integer = PublicVariables.CurrentCompanyInfo_.RowID
            Dim InsertedBy_ As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim InsertDate_ As String = FarsiDate.strFarsiDate
            Dim InsertTime_ As String = WelmeviaLibrary.Common.Common.MyFormatTime
            Dim str_Values() As Object = { _
                  CompanyID_ _
                , SL_InvoiceReturnH_ID_ _
                , SL_InvoiceIncreaseType_ID_ _
                , SL_Fix_PercentOrPrice_ID_ _
                , IncreasePercent_ _
                , IncreaseTot_ _
                , RowDesc_ _
                , InsertedBy_ _
                , InsertDate_ _
                , InsertTime_ _
                , UniqueIdentifierValue_
            }
            cmd1 = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, str_Fields, str_Values)
            With cmd1
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With
            ' The summary update after this reads the inserted row through the same transaction,
            ' so the insert must run first.
            cmd1.ExecuteNonQuery()

            Dim Header_ As New SL_InvoiceReturnD(Transaction_, Connection_)
            ' A False result from the header update skips setting Ret_, so the insert is reported
            ' as failed even though the row was written within the transaction.
            If Header_.Update_SummurizeInHeader(SL_InvoiceReturnH_ID_) = False Then GoTo ExitProc
            Ret_ = True
            GoTo ExitProc

        Catch SqlExc As SqlException
            Dim Err_ = PublicVariables.Err_
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Insert_"
            Err_ = Nothing
        Catch exc As Exception
            Dim Err_ = PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Insert_"
            Err_ = Nothing
        Finally
            cmd1.Dispose()
        End Try
ExitProc:
        Return Ret_
    End Function

    ''' <summary>
    ''' Deletes one increase row by RowID and then recomputes the summary of the header it belonged
    ''' to; returns True only if both steps succeed.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Dim Ret_ = False
        Dim cmd1 As New SqlCommand
        Try
            Dim str_Fields() As Object = {RowID}
            Dim str_Values() As Object = {RowID_}
            cmd1 = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, str_Fields, str_Values)
            With cmd1
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With

            ' The header ID must be read before the delete, because afterwards the row no longer
            ' exists. This lookup uses its own connection outside the transaction. If RowID_ is
            ' not found it yields -1, and the delete and summary update still run with that value.
            ' If it throws, the exception lands in the catch blocks below and the method returns
            ' False.
            Dim SL_InvoiceReturnH_ID_ As Long = Me.Get_SL_InvoiceReturnH_ID(RowID_)
            cmd1.ExecuteNonQuery()

            Dim Header_ As New SL_InvoiceReturnD(Transaction_, Connection_)
            If Header_.Update_SummurizeInHeader(SL_InvoiceReturnH_ID_) = False Then GoTo ExitProc
            Ret_ = True
            GoTo ExitProc

        Catch SqlExc As SqlException
            Dim Err_ = PublicVariables.Err_
            Err_.ErrDesc = SqlExc.Message
            Err_.ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_"
            Err_ = Nothing
        Catch exc As Exception
            Dim Err_ = PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_"
            Err_ = Nothing
        Finally
            cmd1.Dispose()
        End Try
ExitProc:
        Return Ret_
    End Function

    ''' <summary>
    ''' Returns every column of the single row with the given RowID, or an empty table when it is
    ''' missing or on error.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim Table_ As New DataTable
        Dim Dataset_ As New DataSet
        Dim Da As New SqlDataAdapter
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd1 As New SqlCommand
        Try
            Cn.Open()
            ' The filter text is built from the RowID constant, so the parameter name added below
            ' must stay "@RowID" to match it.
            Cmd1 = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)
            With Cmd1
                .Connection = Cn
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Da.SelectCommand = Cmd1
            Da.Fill(Dataset_)
            Table_ = Dataset_.Tables(0)
            GoTo ExitProc

        Catch SqlExc As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Catch exc As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Finally
            Cmd1.Dispose()
            Da.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
ExitProc:
        Return Table_
    End Function

    ''' <summary>
    ''' Returns all increase rows of one return header, each with the display names of its increase
    ''' type and percent-or-price kind added as the _N columns.
    ''' </summary>
    Public Function Select_All(ByVal SL_InvoiceReturnH_ID_ As Long, ByVal Where_ As String) As DataTable
        Dim Table_ As New DataTable
        Dim Dataset_ As New DataSet
        Dim Da As New SqlDataAdapter
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd1 As New SqlCommand
        Try
            ' strTOP_ stays empty, so no row limit is added to the final query.
            Dim strTOP_ = ""
            Dim str_ = ""
            str_ = str_ & "SELECT A.*"
            str_ = str_ & vbCrLf & ",IIT.RowName AS SL_InvoiceIncreaseType_ID_N"
            str_ = str_ & vbCrLf & ",FPOP.RowName AS SL_Fix_PercentOrPrice_ID_N"
            str_ = str_ & vbCrLf & "FROM SL_InvoiceReturnIncrease A "
            ' Both joins are inner joins, so a row whose type or percent-or-price ID has no
            ' matching lookup row is left out of the result.
            str_ = str_ & vbCrLf & "INNER JOIN SL_InvoiceIncreaseType IIT ON A.SL_InvoiceIncreaseType_ID = IIT.RowID"
            str_ = str_ & vbCrLf & "INNER JOIN SL_Fix_PercentOrPrice FPOP ON A.SL_Fix_PercentOrPrice_ID = FPOP.RowID"
            str_ = str_ & vbCrLf & "WHERE (A.SL_InvoiceReturnH_ID = @SL_InvoiceReturnH_ID)"
            str_ = str_ & vbCrLf & ""

            Dim strSQL_ As String = ""
            strSQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; "
            strSQL_ &= vbCrLf & strTOP_
            strSQL_ &= vbCrLf & "SELECT * FROM "
            strSQL_ &= vbCrLf & "(" & str_ & ")Q"
            ' WHERE (1=1) lets Where_ be appended as is. Callers pass either an empty string or a
            ' fragment starting with AND that uses column names of the wrapped query Q, such as
            ' "AND SL_InvoiceIncreaseType_ID_N = ...".
            strSQL_ &= vbCrLf & "WHERE (1=1) "
            strSQL_ &= vbCrLf & Where_
            strSQL_ &= vbCrLf & ""

            Cn.Open()
            With Cmd1
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = strSQL_
                .Parameters.AddWithValue("@SL_InvoiceReturnH_ID", SL_InvoiceReturnH_ID_)
            End With
            Da.SelectCommand = Cmd1
            Da.Fill(Dataset_)
            Table_ = Dataset_.Tables(0)
            GoTo ExitProc

        Catch SqlExc As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Catch exc As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Finally
            Cmd1.Dispose()
            Da.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
ExitProc:
        Return Table_
    End Function

    ''' <summary>
    ''' Returns the header ID of an increase row, or -1 when the row does not exist, because
    ''' GetNumericValue maps a missing scalar to its default of -1.
    ''' </summary>
    Public Function Get_SL_InvoiceReturnH_ID(ByVal RowID_ As Long) As Long
        Dim Ret_ As Long = -1
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand
        Try
            Dim strSQL_ = ""
            strSQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            strSQL_ &= "SELECT SL_InvoiceReturnH_ID " & vbCrLf
            strSQL_ &= "FROM SL_InvoiceReturnIncrease A" & vbCrLf
            strSQL_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            strSQL_ &= "" & vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = strSQL_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Ret_ = WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, -1)
            GoTo ExitProc

        Catch SqlExc As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_SL_InvoiceReturnH_ID"
            End With
            ' Rethrowing here, unlike the other methods, lets Delete_ stop before deleting when
            ' the header lookup fails.
            Throw
        Catch exc As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_SL_InvoiceReturnH_ID"
            End With
            Throw
        Finally
            ' The command is only dropped, not disposed. Closing the connection is the cleanup
            ' that matters here.
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
ExitProc:
        Return Ret_
    End Function


    ''' <summary>
    ''' Totals IncreaseTot over all increase rows of one header. For example, rows of 150 and 250
    ''' give 400.
    ''' </summary>
    Public Function Get_Sum_IncreaseTot(ByVal SL_InvoiceReturnH_ID_ As Long) As Decimal
        ' The initial -1 is what the method returns when an error is caught, since the catches do
        ' not rethrow. A caller can tell it apart from a valid total only if totals are never
        ' negative.
        Dim Ret_ As Decimal = -1
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand
        Try
            Dim strSQL_ = ""
            strSQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' ISNULL turns the SUM of no rows, which is NULL, into 0, so a header with no
            ' increases gives 0 rather than the -1 error value.
            strSQL_ &= "SELECT ISNULL(SUM(A.IncreaseTot),0) " & vbCrLf
            strSQL_ &= "FROM SL_InvoiceReturnIncrease A" & vbCrLf
            strSQL_ &= "WHERE (A.SL_InvoiceReturnH_ID = @SL_InvoiceReturnH_ID)" & vbCrLf
            strSQL_ &= "" & vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                ' No CommandTimeout is set here, so the command keeps the SqlCommand default
                ' instead of the 2000 seconds used by the other reads.
                .CommandType = CommandType.Text
                .CommandText = strSQL_
                .Parameters.AddWithValue("@SL_InvoiceReturnH_ID", SL_InvoiceReturnH_ID_)
            End With
            Ret_ = WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, 0)
            GoTo ExitProc

        Catch SqlExc As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_Sum_IncreaseTot"
            End With
        Catch exc As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_Sum_IncreaseTot"
            End With
        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
ExitProc:
        Return Ret_
    End Function

End Class
End Namespace
