Imports System.Data.SqlClient
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation


Namespace Banking
Public Class BN_AccountBalanceCoefficient

    ''' <summary>
    ''' Prefixed to each method name to fill ErrRutine, so a recorded error shows the class and
    ''' method it came from.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Banking.BN_AccountBalanceCoefficient."
    Public Const TableName_ As String = "BN_AccountBalanceCoefficient"

    ''' <summary>
    ''' Column-name constants for the table; Delete_ passes RowID as the column to match.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const FromPrice As String = "FromPrice"
    Public Const ToPrice As String = "ToPrice"
    Public Const FromDays As String = "FromDays"
    Public Const ToDays As String = "ToDays"
    Public Const Coefficient As String = "Coefficient"
    Public Const IsActive As String = "IsActive"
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
    ''' Upper limits applied in Get_Coefficient before the lookup, so larger inputs still match the
    ''' highest configured range.
    ''' </summary>
    Public Const MAX_DAYS As Integer = 180
    Public Const MAX_REMAINED As Decimal = 120000000

    Public Property Transaction() As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlTransaction)
            Transaction_ = value
        End Set
    End Property
    Private Transaction_ As SqlTransaction

    Public Property Connection() As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlConnection)
            Connection_ = value
        End Set
    End Property
    Private Connection_ As SqlConnection

    ''' <summary>
    ''' Delete_ runs on the connection and transaction given here; Select_By_RowID and
    ''' Get_Coefficient always open their own connection from CnString instead.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    ''' <summary>
    ''' Leaves Connection and Transaction as Nothing, so both must be set before Delete_ is called.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Returns True only when the command runs without an exception; the number of rows affected is
    ''' not checked, so an id that matches nothing also returns True.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Delete_ = False
        Dim cm As New SqlCommand
        Try

            Dim V_, V_Value_ As Object()
            V_ = New Object() {RowID}
            V_Value_ = New Object() {RowID_}
            cm = SQL_Builder.Build_Delete_Command(TableName_, V_, V_Value_)
            With cm
                ' ExecuteNonQuery needs this connection to be open already, and a transaction set
                ' here must belong to the same connection.
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With
            cm.ExecuteNonQuery()
            Delete_ = True
        Catch Ex As SqlException
            With Err_
                .ErrDesc = Ex.Message
                ' Joins the VB error number and the SqlException ErrorCode with a slash, for
                ' example "5/-2146232060".
                .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            cm.Dispose()
        End Try
    End Function

    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim ds As New DataSet
        Dim Da As New SqlDataAdapter()
        ' A separate connection is used, so this read does not take part in the instance's
        ' transaction.
        Dim Cn As New SqlConnection(CnString)
        Dim Cm As New SqlCommand
        Try
            Cn.Open()
            ' The id is sent as the @RowID parameter rather than placed in the command text.
            Cm = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With Cm
                .Connection = Cn
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Da.SelectCommand = Cm
            Da.Fill(ds)
        Catch Ex As SqlException
            With Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Finally
            Cm.Dispose()
            Da.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return If(ds.Tables.Count > 0, ds.Tables(0), New DataTable(TableName_))
    End Function

    ''' <summary>
    ''' Returns -1 if any exception occurs; otherwise it returns the converted Coefficient of one
    ''' matching row for the current company.
    ''' </summary>
    Public Function Get_Coefficient(ByVal Price_ As Decimal, ByVal Days_ As Integer) As Integer
        Dim cn As New SqlConnection(CnString)
        Dim cm As New SqlCommand
        Get_Coefficient = -1
        Try

            ' Caps the inputs, for example 250 days becomes 180 and 150,000,000 becomes
            ' 120,000,000; values below the caps, including negatives, pass through unchanged.
            If Days_ > MAX_DAYS Then
                Days_ = MAX_DAYS
            End If
            If Price_ > MAX_REMAINED Then
                Price_ = MAX_REMAINED
            End If

            Dim Str_ = ""
            ' READ UNCOMMITTED lets the lookup read rows that other transactions have not yet
            ' committed, and it is not blocked by their locks.
            Str_ = Str_ & " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            Str_ = Str_ & "SELECT TOP(1) A.Coefficient " & vbNewLine
            Str_ = Str_ & "FROM BN_AccountBalanceCoefficient A" & vbNewLine
            Str_ = Str_ & "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            ' BETWEEN includes both ends, so a price equal to one range's ToPrice and the next
            ' range's FromPrice matches both rows; with no ORDER BY, TOP(1) does not specify which
            ' of them is used.
            Str_ = Str_ & "AND (@Price BETWEEN A.FromPrice AND A.ToPrice)" & vbNewLine
            Str_ = Str_ & "AND (@Days BETWEEN A.FromDays AND A.ToDays)" & vbNewLine
            Str_ = Str_ & "" & vbNewLine

            cn.Open()
            With cm
                .Connection = cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str_
                ' Company scoping comes from the global CurrentCompanyInfo_, so this call depends
                ' on that value already being set.
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@Price", Price_)
                .Parameters.AddWithValue("@Days", Days_)
            End With
            ' ExecuteScalar returns Nothing when no row matches, and that result goes to
            ' GetNumericValue together with the 0D argument.
            Get_Coefficient = Validating.GetNumericValue(cm.ExecuteScalar, 0D)

        Catch Ex As SqlException
            With Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_Coefficient"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_Coefficient"
            End With
        Finally
            cm = Nothing
            ' Closes only the local connection; the instance's Connection and Transaction are not
            ' touched here.
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Function

End Class
End Namespace
