' Reads the BN_Fix_MoneyType table, which carries a MoneyValue column besides its caption fields.
' It returns a row by RowID, a filtered list ordered by RowID, or the Caption or MoneyValue for
' one RowID. Each method opens its own SqlConnection from CnString and closes it in Finally, so no
' call order is needed. The two DataTable selects record a failure in Err_ and then rethrow it, so
' their callers must handle exceptions. The scalar getters record the failure and return their
' defaults, "" or 0, instead.
Imports System.Data.SqlClient
Imports ERP_Common
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation

Namespace Banking
Public Class BN_Fix_MoneyType
    ''' <summary>
    ''' Joined with the method name to fill ErrRutine, as in
    ''' ERP_DatabaseLayer.Banking.BN_Fix_MoneyType.Select_All.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Banking.BN_Fix_MoneyType."
    Public Const TableName_ As String = "BN_Fix_MoneyType"
    Public Const RowID As String = "RowID"
    Public Const RowName As String = "RowName"
    Public Const Caption As String = "Caption"
    ''' <summary>
    ''' Column names, usable to index rows of the returned DataTables; MoneyValue is the column read
    ''' by Get_MoneyValue.
    ''' </summary>
    Public Const MoneyValue As String = "MoneyValue"
    Public Const RowDesc As String = "RowDesc"
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"
    Private Transaction_ As SqlTransaction
    Private Connection_ As SqlConnection

    Public Property Transaction As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlTransaction)
            Transaction_ = value
        End Set
    End Property

    Public Property Connection As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlConnection)
            Connection_ = value
        End Set
    End Property

    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    Public Sub New()

    End Sub

#Region "Select"

    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim DataSet_ As New DataSet
        Dim Adapter_ As New SqlDataAdapter
        ' Each call uses a fresh local connection from CnString; this name hides the Connection_
        ' field.
        Dim Connection_ As New SqlConnection(CnString)
        Dim _Command As New SqlCommand
        Try
            Connection_.Open()

            ' The builder returns the SELECT for this table filtered on @RowID, and the value is
            ' bound below as a parameter rather than placed in the text.
            _Command = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")

            With _Command
                .Connection = Connection_
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Adapter_.SelectCommand = _Command
            Adapter_.Fill(DataSet_)

        Catch ex As SqlException
            ' Err_ is filled first so the details are kept, then Throw rethrows the same exception
            ' with its stack trace, and Finally still runs and closes the connection.
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Information.Err().Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
            Throw
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
            Throw
        Finally
            _Command.Dispose()
            Adapter_.Dispose()
            If Not (Connection_.State = ConnectionState.Closed) Then
                Connection_.Close()
            End If
        End Try
        ' Reached only when Fill succeeded, and Fill adds the result table even when no row
        ' matches, so Tables(0) exists; an unknown RowID gives an empty table with the columns.
        Return DataSet_.Tables(0)
    End Function

    ''' <summary>
    ''' Where_ is spliced in as raw SQL after WHERE (1=1) and must begin with AND or OR, or be
    ''' empty; for example "AND MoneyValue &gt; 100" becomes WHERE (1=1) AND MoneyValue &gt; 100
    ''' ORDER BY RowID ASC.
    ''' </summary>
    Public Function Select_All(ByVal IsActive_ As Enums.IsActive, ByVal Where_ As String) As DataTable
        Dim DataSet_ As New DataSet
        Dim Adapter_ As New SqlDataAdapter
        Dim Connection_ As New SqlConnection(CnString)
        Dim _Command As New SqlCommand
        Try
            Dim SQL_1 As String = ""
            SQL_1 &= "SELECT A.*" & vbCrLf
            SQL_1 &= "FROM BN_Fix_MoneyType A " & vbCrLf
            SQL_1 &= "WHERE (1 = 1)" & vbCrLf
            SQL_1 &= "" & vbCrLf

            Dim SQL_ As String = ""
            ' READ UNCOMMITTED keeps this read from waiting on other transactions' locks, but it
            ' may return uncommitted rows.
            SQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL_ &= "SELECT * FROM " & vbCrLf
            SQL_ &= "(" & SQL_1 & ")Q" & vbCrLf
            SQL_ &= "WHERE (1=1) " & vbCrLf
            SQL_ &= Where_ & vbCrLf
            SQL_ &= "ORDER BY RowID ASC" & vbCrLf
            SQL_ &= "" & vbCrLf
            ' No CommandTimeout is set here, so the SqlCommand default of 30 seconds applies,
            ' unlike the 2000 seconds used by the other queries.
            Connection_.Open()
            With _Command
                .Connection = Connection_
                .CommandType = CommandType.Text
                .CommandText = SQL_
            End With
            Adapter_.SelectCommand = _Command
            Adapter_.Fill(DataSet_)

        Catch ex As SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Information.Err().Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
            Throw
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
            Throw
        Finally
            _Command.Dispose()
            Adapter_.Dispose()
            If Not (Connection_.State = ConnectionState.Closed) Then
                Connection_.Close()
            End If
        End Try
        Return DataSet_.Tables(0)
    End Function

    Public Function Get_Caption(ByVal RowID_ As Long) As String
        Dim Connection_ As New SqlConnection(CnString)
        Dim _Command As New SqlCommand
        Dim Caption_ As String = ""
        Try
            Dim SQL_ As String = ""
            SQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL_ &= "SELECT A.Caption " & vbCrLf
            SQL_ &= "FROM BN_Fix_MoneyType A" & vbCrLf
            SQL_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SQL_ &= "" & vbCrLf
            Connection_.Open()
            With _Command
                .Connection = Connection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQL_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ' ExecuteScalar gives the first column of the first row, or Nothing when no row
            ' matches, and GetStringValue receives "" as its fallback.
            Caption_ = GetStringValue(_Command.ExecuteScalar, "")
        Catch ex As SqlException
            ' Unlike the selects above, errors here are only recorded and not rethrown, so
            ' Caption_ keeps its initial "" and the caller gets an empty caption.
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_Caption"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_Caption"
            End With
        Finally
            _Command = Nothing
            If Connection_.State = ConnectionState.Open Then
                Connection_.Close()
            End If
        End Try
        Return Caption_
    End Function

    Public Function Get_MoneyValue(ByVal RowID_ As Long) As Decimal
        Dim Connection_ As New SqlConnection(CnString)
        Dim _Command As New SqlCommand
        Dim MoneyValue_ As Decimal = 0
        Try
            Dim SQL_ As String = ""
            SQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL_ &= "SELECT A.MoneyValue " & vbCrLf
            SQL_ &= "FROM BN_Fix_MoneyType A" & vbCrLf
            SQL_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SQL_ &= "" & vbCrLf
            Connection_.Open()
            With _Command
                .Connection = Connection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQL_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ' The scalar result is passed to GetNumericValue with 0D as the fallback, so the value
            ' comes back as a Decimal.
            MoneyValue_ = GetNumericValue(_Command.ExecuteScalar, 0D)
        Catch ex As SqlException
            ' Errors are recorded in Err_ without rethrowing, so MoneyValue_ stays at 0; a failed
            ' query returns 0, and only Err_ shows that it failed.
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_MoneyValue"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_MoneyValue"
            End With
        Finally
            _Command = Nothing
            ' Closes only an open connection; when Open itself failed, the state is Closed and
            ' nothing is done.
            If Connection_.State = ConnectionState.Open Then
                Connection_.Close()
            End If
        End Try
        Return MoneyValue_
    End Function

#End Region
End Class
End Namespace
