' Reads and writes rows of the SL_BeforeInvoiceDecrease table, each tied to a header row through
' SL_BeforeInvoiceH_ID. Insert_ and Delete_ run on the connection and transaction held in this
' object. After each write they ask SL_BeforeInvoiceD to recompute the header summary inside that
' same transaction. The read methods open their own short-lived connection from the shared
' connection string, and the ones that build raw SQL run under READ UNCOMMITTED. Failures are
' recorded in the shared ERP_Common error object: the writes and Get_Sum_DecreaseTot report them
' only through their return value, while the other reads also rethrow.
Namespace Sale
Public Class SL_BeforeInvoiceDecrease

#Region "Class Info And Control"

    ''' <summary>
    ''' The catch blocks append the method name to this prefix to fill ErrRutine, giving for example
    ''' "ERP_DatabaseLayer.Sale.SL_BeforeInvoiceDecrease.Insert_".
    ''' </summary>
    Private Const ClassFullName_ = "ERP_DatabaseLayer.Sale.SL_BeforeInvoiceDecrease."
    Public Const TableName_ As String = "SL_BeforeInvoiceDecrease"

    ''' <summary>
    ''' Column-name constants are passed to the SQL builder as field and where names, so each must
    ''' match the table's column spelling exactly.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const SL_BeforeInvoiceH_ID As String = "SL_BeforeInvoiceH_ID"
    Public Const SL_InvoiceDecreaseType_ID As String = "SL_InvoiceDecreaseType_ID"
    Public Const SL_Fix_PercentOrPrice_ID As String = "SL_Fix_PercentOrPrice_ID"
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

#End Region

#Region "Constructor Code"

    ''' <summary>
    ''' Only Insert_ and Delete_ execute on these; the read methods ignore them and open their own
    ''' connection.
    ''' </summary>
    Private Transaction_ As SqlClient.SqlTransaction
    Private Connection_ As SqlClient.SqlConnection
    Public Property Transaction() As SqlClient.SqlTransaction
        Get
            Transaction = Transaction_
        End Get
        Set(ByVal value As SqlClient.SqlTransaction)
            Transaction_ = value
        End Set
    End Property
    Public Property Connection() As SqlClient.SqlConnection
        Get
            Connection = Connection_
        End Get
        Set(ByVal Value As SqlClient.SqlConnection)
            Connection_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Use this constructor for writes, passing the open connection and transaction that the header
    ''' and detail changes share.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    ''' <summary>
    ''' This leaves Connection and Transaction as Nothing, so a write fails inside its Try and
    ''' returns False unless the properties are set first.
    ''' </summary>
    Public Sub New()
    End Sub

#End Region

    ''' <summary>
    ''' Returns True only when both the insert and the header summary refresh succeed. Exceptions
    ''' are caught and logged to the shared error object rather than thrown.
    ''' </summary>
    Public Function Insert_(ByVal SL_BeforeInvoiceH_ID_ As Int64, ByVal SL_InvoiceDecreaseType_ID_ As Int64, _
    ByVal SL_Fix_PercentOrPrice_ID_ As Integer, ByVal DecreasePercent_ As Decimal, ByVal DecreaseTot_ As Decimal, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean

        Insert_ = False

        Dim MyCommand As New SqlClient.SqlCommand
        Try
            ' Company, user, Farsi date and time are taken from global state and library helpers,
            ' not from the caller.
            Dim GN_Company_ID_ As Integer = ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID
            Dim InsertedBy_ As Integer = ERP_Common.PublicVariables.CurrentUserInfo_.RowID
            Dim FDateInsert_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime

            ' Names_ and Values_ are paired by index, so a new column must be added at the same
            ' position in both arrays.
            Dim Names_() As Object = _
            {GN_Company_ID, SL_BeforeInvoiceH_ID, SL_InvoiceDecreaseType_ID, _
             SL_Fix_PercentOrPrice_ID, DecreasePercent, DecreaseTot, RowDesc, _
             InsertedBy, FDateInsert, FTimeInsert, UniqueIdentifierValue}

            Dim Values_() As Object = _
            {GN_Company_ID_, SL_BeforeInvoiceH_ID_, SL_InvoiceDecreaseType_ID_, _
            SL_Fix_PercentOrPrice_ID_, DecreasePercent_, DecreaseTot_, RowDesc_, _
            InsertedBy_, FDateInsert_, FTimeInsert_, UniqueIdentifierValue_}

            ' The builder returns a new command that replaces the empty one created above, and the
            ' Finally block disposes that returned command.
            MyCommand = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Names_, Values_)

            With MyCommand
                .Connection = Connection_
                .Transaction = Transaction_
                ' The 300-second timeout applies to this write on the caller's transaction.
                .CommandTimeout = 300
            End With

            MyCommand.ExecuteNonQuery()

            ' The header totals are recomputed on the same transaction, so they reflect the row
            ' just inserted.
            Dim BeforeInvoiceD As New SL_BeforeInvoiceD(Transaction_, Connection_)
            If Not BeforeInvoiceD.Update_SummurizeInHeader(SL_BeforeInvoiceH_ID_) Then
                ' Exit Try leaves Insert_ False even though the row is already written in the open
                ' transaction; whether to roll back is left to the caller.
                Exit Try
            End If

            Insert_ = True

        Catch ex As SqlClient.SqlException
            Dim Err_ = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = ex.Message
            ' This combines the VB Err number with the SqlException error code, for example
            ' "5/-2146232060".
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Catch ex As Exception
            Dim Err_ = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Finally
            MyCommand.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deletes one row by RowID and refreshes its header's summary; it returns False on any failure
    ''' without throwing.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Int64) As Boolean

        Delete_ = False

        Dim MyCommand As New SqlClient.SqlCommand
        Try

            Dim Where_ As Object() = {RowID}
            Dim WhereValues_ As Object() = {RowID_}

            MyCommand = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, Where_, WhereValues_)

            With MyCommand
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With

            ' The header ID must be read before the delete runs, because afterwards the row no
            ' longer exists and the lookup would return -1.
            Dim SL_BeforeInvoiceH_ID_ As Int64 = Get_SL_BeforeInvoiceH_ID(RowID_)

            MyCommand.ExecuteNonQuery()

            Dim BeforeInvoiceD As New SL_BeforeInvoiceD(Transaction_, Connection_)
            If Not BeforeInvoiceD.Update_SummurizeInHeader(SL_BeforeInvoiceH_ID_) Then
                Exit Try
            End If


            Delete_ = True

        Catch ex As SqlClient.SqlException
            Dim Err_ = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_"
        Catch ex As Exception
            Dim Err_ = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_"
        Finally
            MyCommand.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Returns the matching row as a one-table result; an unknown RowID yields an empty table
    ''' rather than an error.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable

        Dim DS_ As New DataSet
        Dim MyDataAdapter As New SqlClient.SqlDataAdapter

        Dim Cn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim MyCommand As New SqlClient.SqlCommand

        Try

            Cn_.Open()

            ' Only the condition text goes into the SQL; the RowID value is bound as a parameter.
            MyCommand = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With MyCommand
                .Connection = Cn_
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            MyDataAdapter.SelectCommand = MyCommand
            MyDataAdapter.Fill(DS_)


        Catch ex As SqlClient.SqlException
            Dim Err_ = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            Throw
        Catch ex As Exception
            Dim Err_ = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            Throw
        Finally
            MyCommand.Dispose()
            MyDataAdapter.Dispose()
            If Cn_.State = ConnectionState.Open Then
                Cn_.Close()
            End If
        End Try
        ' This is reached only on success, because both catch blocks rethrow.
        Select_By_RowID = DS_.Tables(0)

    End Function

    ''' <summary>
    ''' Where_ is raw SQL appended to the outer query, so it can filter on the joined name columns
    ''' such as SL_Fix_PercentOrPrice_ID_N.
    ''' </summary>
    Public Function Select_All(ByVal SL_BeforeInvoiceH_ID_ As Int64, ByVal Where_ As String) As DataTable

        Dim DS_ As New DataSet
        Dim MyDataAdapter As New SqlClient.SqlDataAdapter

        Dim Cn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim MyCommand As New SqlClient.SqlCommand

        Try

            Dim FieldsVarchar_ = ""
            Dim SqlStr_ = ""
            SqlStr_ += "SELECT A.*" & vbNewLine
            SqlStr_ += ",IDT.RowName AS SL_InvoiceDecreaseType_ID_N" & vbNewLine
            SqlStr_ += ",FPOP.RowName AS SL_Fix_PercentOrPrice_ID_N" & vbNewLine
            SqlStr_ += "FROM SL_BeforeInvoiceDecrease A " & vbNewLine
            SqlStr_ += "INNER JOIN SL_InvoiceDecreaseType IDT ON A.SL_InvoiceDecreaseType_ID = IDT.RowID" & vbNewLine
            ' Both joins are INNER, so a row whose type or fix ID has no match in its lookup table
            ' is left out of the result.
            SqlStr_ += "INNER JOIN SL_Fix_PercentOrPrice FPOP ON A.SL_Fix_PercentOrPrice_ID = FPOP.RowID" & vbNewLine

            SqlStr_ += "WHERE (A.SL_BeforeInvoiceH_ID = @SL_BeforeInvoiceH_ID)" & vbNewLine
            SqlStr_ += "" & vbNewLine

            Dim SqlStr_Complete As String = ""
            ' READ UNCOMMITTED lets this separate connection read rows that a caller's open
            ' transaction has written, instead of waiting on their locks.
            SqlStr_Complete += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            ' FieldsVarchar_ is empty here, so it adds only a blank line before the outer SELECT.
            SqlStr_Complete += FieldsVarchar_ & vbNewLine
            SqlStr_Complete += "SELECT * FROM " & vbNewLine
            SqlStr_Complete += "(" & SqlStr_ & ")Q" & vbNewLine
            SqlStr_Complete += "WHERE (1=1) " & vbNewLine
            ' Because of the WHERE (1=1) above, Where_ must start with AND. For example, " AND
            ' DecreaseTot > 0" gives "WHERE (1=1)  AND DecreaseTot > 0", and an empty string
            ' returns every row for the header.
            SqlStr_Complete += Where_ & vbNewLine
            SqlStr_Complete += "" & vbNewLine

            Cn_.Open()

            With MyCommand
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr_Complete
                .Parameters.AddWithValue("@SL_BeforeInvoiceH_ID", SL_BeforeInvoiceH_ID_)
            End With

            MyDataAdapter.SelectCommand = MyCommand
            MyDataAdapter.Fill(DS_)

        Catch ex As SqlClient.SqlException
            Dim Err_ = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_All"
            Throw
        Catch ex As Exception
            Dim Err_ = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_All"
            Throw
        Finally
            MyCommand.Dispose()
            MyDataAdapter.Dispose()
            If Cn_.State = ConnectionState.Open Then
                Cn_.Close()
            End If
        End Try
        Select_All = DS_.Tables(0)

    End Function

    ''' <summary>
    ''' Returns the header ID that owns the given row. Delete_ calls it just before deleting.
    ''' </summary>
    Public Function Get_SL_BeforeInvoiceH_ID(ByVal RowID_ As Int64) As Int64
        Get_SL_BeforeInvoiceH_ID = -1
        Dim Cn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim MyCommand As New SqlClient.SqlCommand

        Try

            Dim Str_ = ""
            ' This uses a new connection outside the caller's transaction, so dirty reads let it
            ' see a row inserted in that transaction without blocking on it.
            Str_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            Str_ += "SELECT SL_BeforeInvoiceH_ID " & vbNewLine
            Str_ += "FROM SL_BeforeInvoiceDecrease A" & vbNewLine
            Str_ += "WHERE (A.RowID = @RowID)" & vbNewLine
            Str_ += "" & vbNewLine

            Cn_.Open()

            With MyCommand
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            ' ExecuteScalar's result is passed through GetNumericValue with -1 as the fallback and
            ' then converted to Int64.
            Get_SL_BeforeInvoiceH_ID = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(MyCommand.ExecuteScalar, -1))

        Catch ex As SqlClient.SqlException
            Dim Err_ = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_SL_BeforeInvoiceH_ID"
            Throw
        Catch ex As Exception
            Dim Err_ = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_SL_BeforeInvoiceH_ID"
            Throw
        Finally
            MyCommand = Nothing
            If Cn_.State = ConnectionState.Open Then
                Cn_.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Returns the sum of DecreaseTot for one header, read on a separate connection under READ
    ''' UNCOMMITTED.
    ''' </summary>
    Public Function Get_Sum_DecreaseTot(ByVal SL_BeforeInvoiceH_ID_ As Int64) As Decimal
        ' The -1 stays the result when an exception is caught, because neither catch block
        ' rethrows; a header with no rows returns 0 instead.
        Get_Sum_DecreaseTot = -1
        Dim Cn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim MyCommand As New SqlClient.SqlCommand

        Try

            Dim Str_ = ""
            Str_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            ' ISNULL turns the NULL that SUM gives over zero rows into 0.
            Str_ += "SELECT ISNULL(SUM(A.DecreaseTot),0) " & vbNewLine
            Str_ += "FROM SL_BeforeInvoiceDecrease A" & vbNewLine
            Str_ += "WHERE (A.SL_BeforeInvoiceH_ID = @SL_BeforeInvoiceH_ID)" & vbNewLine
            Str_ += "" & vbNewLine

            Cn_.Open()

            ' No CommandTimeout is set here, unlike the other methods, so the ADO.NET default of
            ' 30 seconds applies.
            With MyCommand
                .Connection = Cn_
                .CommandType = CommandType.Text
                .CommandText = Str_
                .Parameters.AddWithValue("@SL_BeforeInvoiceH_ID", SL_BeforeInvoiceH_ID_)
            End With

            Get_Sum_DecreaseTot = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(MyCommand.ExecuteScalar, 0)

        Catch ex As SqlClient.SqlException
            Dim Err_ = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = ex.Message
            Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_Sum_DecreaseTot"
        Catch ex As Exception
            Dim Err_ = ERP_Common.PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_Sum_DecreaseTot"
        Finally
            ' The command is only released here, not disposed, while the connection is closed if
            ' it was opened.
            MyCommand = Nothing
            If Cn_.State = ConnectionState.Open Then
                Cn_.Close()
            End If
        End Try

    End Function

End Class
End Namespace
