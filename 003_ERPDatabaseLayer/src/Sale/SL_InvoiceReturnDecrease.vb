' Reads and writes the decrease rows that hang off a sales return invoice header, one table row
' per decrease. Insert_ and Delete_ run on the caller's connection and transaction, then ask
' SL_InvoiceReturnD to recompute the header summary for the affected header inside that same
' transaction. So Transaction and Connection must be set, through the constructor or the
' properties, before either writer is called. The readers open their own connection from CnString
' and do not join the caller's transaction. Every failure is recorded in PublicVariables.Err_: the
' writers then return False, Get_Sum_DecreaseTot returns -1, and the other readers rethrow.
Option Strict On
Imports System.Data
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaValidation

Namespace Sale
Public Class SL_InvoiceReturnDecrease
    '--------------------------------------------------------------------------------------------------
    '--SL_InvoiceReturnDecrease
    '--------------------------------------------------------------------------------------------------
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Sale.SL_InvoiceReturnDecrease."
    ''' <summary>
    ''' Table and column names used both by the SQL builder calls and inside the hand-written
    ''' queries, so they must match the database columns exactly.
    ''' </summary>
    Public Const TableName_ As String = "SL_InvoiceReturnDecrease"
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const SL_InvoiceReturnH_ID As String = "SL_InvoiceReturnH_ID"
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

    ''' <summary>
    ''' Only Insert_ and Delete_ use this transaction, and they hand it to SL_InvoiceReturnD so the
    ''' header update commits or rolls back together with the row change.
    ''' </summary>
    Private Transaction_ As SqlTransaction
    Public Property Transaction() As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlTransaction)
            Transaction_ = value
        End Set
    End Property
    Private Connection_ As SqlConnection
    Public Property Connection() As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlConnection)
            Connection_ = value
        End Set
    End Property

    ''' <summary>
    ''' Binds the writers to an open transaction and its connection; the transaction must belong to
    ''' that connection or ExecuteNonQuery fails.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves Transaction and Connection as Nothing, which is enough for the reader methods but not
    ''' for Insert_ or Delete_ until the properties are set.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Adds one decrease row and then refreshes the header totals. It returns True only when both
    ''' steps succeed. Company, inserting user, Farsi date and time are filled in here from the
    ''' shared session values rather than taken as arguments.
    ''' </summary>
    Public Function Insert_(ByVal SL_InvoiceReturnH_ID_ As Long, _
        ByVal SL_InvoiceDecreaseType_ID_ As Long, _
        ByVal SL_Fix_PercentOrPrice_ID_ As Integer, _
        ByVal DecreasePercent_ As Decimal, _
        ByVal DecreaseTot_ As Decimal, _
        ByVal RowDesc_ As String, _
        ByVal UniqueIdentifierValue_ As String) As Boolean

        Dim Ret_ As Boolean = False
        Dim Cmd As New SqlCommand
        Try
            Dim Company_ID_ As Integer = CInt(CurrentCompanyInfo_.RowID)
            Dim UserInsertID_ As Integer = CInt(CurrentUserInfo_.RowID)
            Dim FDateInsert_ As String = FarsiDate.strFarsiDate
            Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()

            ' Field names and values are paired by position, so a new column needs an entry at the
            ' same index in both arrays. For example, index 7 pairs InsertedBy with UserInsertID_.
            Dim InsertFieldsArray_() As Object = {GN_Company_ID, _
                                                    SL_InvoiceReturnH_ID, _
                                                    SL_InvoiceDecreaseType_ID, _
                                                    SL_Fix_PercentOrPrice_ID, _
                                                    DecreasePercent, _
                                                    DecreaseTot, _
                                                    RowDesc, _
                                                    InsertedBy, _
                                                    FDateInsert, _
                                                    FTimeInsert, _
                                                    UniqueIdentifierValue}

            Dim InsertValuesArray_() As Object = {Company_ID_, _
                                                    SL_InvoiceReturnH_ID_, _
                                                    SL_InvoiceDecreaseType_ID_, _
                                                    SL_Fix_PercentOrPrice_ID_, _
                                                    DecreasePercent_, _
                                                    DecreaseTot_, _
                                                    RowDesc_, _
                                                    UserInsertID_, _
                                                    FDateInsert_, _
                                                    FTimeInsert_, _
                                                    UniqueIdentifierValue_}

            ' The builder produces the command first; the connection and transaction are attached
            ' afterwards, so the insert runs inside the caller's transaction.
            Cmd = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, InsertFieldsArray_, InsertValuesArray_)
            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With
            Cmd.ExecuteNonQuery()

            '---------------------------------------
            ' Update Sum of Items in Return Invoice Header 
            Dim SL_InvoiceReturnD As New SL_InvoiceReturnD(Transaction_, Connection_)
            ' Runs after the insert so the recomputed header summary includes the new row. On
            ' failure the inserted row is not removed here; whoever owns the transaction decides
            ' whether to roll it back.
            If Not SL_InvoiceReturnD.Update_SummurizeInHeader(SL_InvoiceReturnH_ID_) Then
                GoTo Err_Handler
            End If
            '---------------------------------------

            Ret_ = True
            GoTo Ext_Function

        Catch Ex As SqlException
            ' SQL errors are swallowed after recording; ErrNumber joins the VB error number and
            ' the SqlException ErrorCode with a slash.
            With PublicVariables.Err_
                .ErrDesc = Ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Ex.ErrorCode)
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch Ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            ' Runs on both success and failure, after which control falls through to the labels
            ' and returns Ret_.
            Cmd.Dispose()
        End Try

' Both labels mark the same exit; reaching it via Err_Handler or a caught exception leaves Ret_ at
' False.
Err_Handler:
Ext_Function:
        Return Ret_
    End Function

    ''' <summary>
    ''' Deletes one decrease row by RowID and then refreshes the totals of the header it belonged
    ''' to, returning True only if both succeed.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Dim Ret_ As Boolean = False
        Dim Cmd As New SqlCommand
        Try
            Dim DeleteFieldsArray_() As Object = {RowID}
            Dim DeleteValuessArray_() As Object = {RowID_}

            Cmd = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, DeleteFieldsArray_, DeleteValuessArray_)
            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With
            '---------------
            Dim SL_InvoiceReturnH_ID_ As Long = Get_SL_InvoiceReturnH_ID(RowID_)
            '---------------
            Cmd.ExecuteNonQuery()
            '---------------------------------------
            ' Update Sum of Items in Return Invoice Header 
            Dim SL_InvoiceReturnD As New SL_InvoiceReturnD(Transaction_, Connection_)
            ' Recomputes the header summary without the deleted row. If the RowID did not exist,
            ' this receives -1 as the header id.
            If Not SL_InvoiceReturnD.Update_SummurizeInHeader(SL_InvoiceReturnH_ID_) Then
                GoTo Err_Handler
            End If
            '---------------------------------------
            Ret_ = True
            GoTo Ext_Function

        Catch Ex As SqlException
            With PublicVariables.Err_
                .ErrDesc = Ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Ex.ErrorCode)
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch Ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            Cmd.Dispose()
        End Try

Err_Handler:
Ext_Function:
        Return Ret_
    End Function

    ''' <summary>
    ''' Return a table includes selected fields from Database
    ''' </summary>
    ''' <returns>Datatable</returns>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        ' Reads a single row on a new connection from CnString, outside any caller transaction,
        ' and returns the first table of the filled DataSet.
        Dim DtSet As New DataSet
        Dim Da As New SqlDataAdapter
        Dim Cn As New SqlConnection(CnString)
        Dim Cmd As New SqlCommand
        Try
            Cn.Open()
            ' The where text names the parameter @RowID, which must match the name added to
            ' Parameters below.
            Cmd = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)
            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Da.SelectCommand = Cmd
            Da.Fill(DtSet)
            GoTo Ext_Function

        Catch Ex As SqlException
            With PublicVariables.Err_
                .ErrDesc = Ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Ex.ErrorCode)
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
            ' Unlike the writers, this reader rethrows after recording the error, so the caller
            ' sees the exception.
            Throw
        Catch Ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
            Throw
        Finally
            Cmd.Dispose()
            Da.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

Err_Handler:
Ext_Function:
        Return DtSet.Tables(0)
    End Function

    ''' <summary>
    ''' Return a table includes all fields from Database
    ''' </summary>
    ''' <returns>Datatable</returns>
    Public Function Select_All(ByVal SL_InvoiceReturnH_ID_ As Long, ByVal Where_ As String) As DataTable
        ' Returns the decrease rows of one header together with the display names of their
        ' decrease type and fixed percent-or-price choice.
        Dim DtSet As New DataSet
        Dim Da As New SqlDataAdapter
        Dim Cn As New SqlConnection(CnString)
        Dim Cmd As New SqlCommand
        Try
            ' Top_String is empty, so no row limit is placed before the SELECT.
            Dim Top_String As String = ""
            '-----------------------------
            Dim Qry As String = ""
            Qry &= "SELECT A.*" & vbCrLf
            Qry &= ",IDT.RowName AS SL_InvoiceDecreaseType_ID_N" & vbCrLf
            Qry &= ",FPOP.RowName AS SL_Fix_PercentOrPrice_ID_N" & vbCrLf
            Qry &= "FROM SL_InvoiceReturnDecrease A " & vbCrLf
            ' Inner joins drop any decrease row whose type id or percent-or-price id has no
            ' matching lookup row.
            Qry &= "INNER JOIN SL_InvoiceDecreaseType IDT ON A.SL_InvoiceDecreaseType_ID = IDT.RowID" & vbCrLf
            Qry &= "INNER JOIN SL_Fix_PercentOrPrice FPOP ON A.SL_Fix_PercentOrPrice_ID = FPOP.RowID" & vbCrLf
            Qry &= "WHERE (A.SL_InvoiceReturnH_ID = @SL_InvoiceReturnH_ID)" & vbCrLf
            Qry &= vbCrLf
            '-----------------------------
            Dim Select_Qry As String = ""
            ' Read uncommitted is set for this session, so the result can include rows from
            ' transactions that have not committed yet.
            Select_Qry &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Select_Qry &= Top_String & vbCrLf
            Select_Qry &= "SELECT * FROM " & vbCrLf
            ' Wrapping the join in the derived table Q lets Where_ filter on the alias columns
            ' such as SL_InvoiceDecreaseType_ID_N.
            Select_Qry &= "(" & Qry & ")Q" & vbCrLf
            Select_Qry &= "WHERE (1=1) " & vbCrLf
            ' Where_ is appended verbatim after WHERE (1=1), so it must start with AND or OR, for
            ' example "AND DecreaseTot > 0". An empty string returns every row of the header.
            Select_Qry &= Where_ & vbCrLf
            Select_Qry &= vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Select_Qry
                ' The header id is always applied as a parameter, independently of whatever Where_
                ' adds.
                .Parameters.AddWithValue("@SL_InvoiceReturnH_ID", SL_InvoiceReturnH_ID_)
            End With
            Da.SelectCommand = Cmd
            Da.Fill(DtSet)
            GoTo Ext_Function

        Catch Ex As SqlException
            With PublicVariables.Err_
                .ErrDesc = Ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Ex.ErrorCode)
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
            Throw
        Catch Ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
            Throw
        Finally
            Cmd.Dispose()
            Da.Dispose()
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

Err_Handler:
Ext_Function:
        Return DtSet.Tables(0)
    End Function


    ''' <summary>
    ''' Looks up the header id of one decrease row. -1 is both the initial value and the fallback
    ''' passed to GetNumericValue for the scalar result.
    ''' </summary>
    Public Function Get_SL_InvoiceReturnH_ID(ByVal RowID_ As Long) As Long
        Dim Ret_ As Long = -1
        Dim Cn As New SqlConnection(CnString)
        Dim Cmd As New SqlCommand
        Try
            Dim Qry As String = ""
            Qry &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Qry &= "SELECT SL_InvoiceReturnH_ID " & vbCrLf
            Qry &= "FROM SL_InvoiceReturnDecrease A" & vbCrLf
            Qry &= "WHERE (A.RowID = @RowID)" & vbCrLf
            Qry &= vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Qry
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ' ExecuteScalar reads the first column of the first row, so a RowID with no row has no
            ' value to convert and the -1 fallback is used.
            Ret_ = Convert.ToInt64(Validating.GetNumericValue(Cmd.ExecuteScalar, -1))
            GoTo Ext_Function

        Catch Ex As SqlException
            With PublicVariables.Err_
                .ErrDesc = Ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Ex.ErrorCode)
                .ErrRutine = ClassFullName_ & "Get_SL_InvoiceReturnH_ID"
            End With
            Throw
        Catch Ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_SL_InvoiceReturnH_ID"
            End With
            Throw
        Finally
            ' The command is released by dropping the reference rather than by Dispose; the
            ' connection is closed if open.
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

Err_Handler:
Ext_Function:
        Return Ret_
    End Function


    ''' <summary>
    ''' Sums DecreaseTot over all rows of one header. For example, rows of 1500 and 250 give 1750.
    ''' </summary>
    Public Function Get_Sum_DecreaseTot(ByVal SL_InvoiceReturnH_ID_ As Long) As Decimal
        Dim Ret_ As Decimal = -1
        Dim Cn As New SqlConnection(CnString)
        Dim Cmd As New SqlCommand
        Try
            Dim Qry As String = ""
            Qry &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' ISNULL turns the NULL that SUM yields for a header with no rows into 0. A real zero
            ' total is therefore distinct from the -1 left by a failure.
            Qry &= "SELECT ISNULL(SUM(A.DecreaseTot),0) " & vbCrLf
            Qry &= "FROM SL_InvoiceReturnDecrease A" & vbCrLf
            Qry &= "WHERE (A.SL_InvoiceReturnH_ID = @SL_InvoiceReturnH_ID)" & vbCrLf
            Qry &= vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = Qry
                .Parameters.AddWithValue("@SL_InvoiceReturnH_ID", SL_InvoiceReturnH_ID_)
            End With
            ' No CommandTimeout is set here, so the SqlCommand default of 30 seconds applies,
            ' unlike the 2000 used by the other readers.
            Ret_ = Validating.GetNumericValue(Cmd.ExecuteScalar, Decimal.Zero)
            GoTo Ext_Function

        Catch Ex As SqlException
            ' Errors are recorded but not rethrown; the method then returns the initial -1, which
            ' callers must treat as failure rather than as a total.
            With PublicVariables.Err_
                .ErrDesc = Ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(Ex.ErrorCode)
                .ErrRutine = ClassFullName_ & "Get_Sum_DecreaseTot"
            End With
        Catch Ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_Sum_DecreaseTot"
            End With
        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

Err_Handler:
Ext_Function:
        Return Ret_
    End Function

End Class
End Namespace
