' Reads the TR_Fix_RecPayDType table, whose rows belong to a parent type identified by
' TR_Fix_RecPayType_ID. Select_By_RowID returns one row by key. Select_All returns the rows of one
' parent type, further narrowed by an appended condition. Each call opens a private connection
' from CnString, fills a DataSet, logs any failure into Err_ without rethrowing, and closes the
' connection in Finally. An empty DataTable comes back when nothing was filled.
Imports ERP_Common
Imports ERP_Common.Values
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaSQL
Imports System.Data.SqlClient.SqlParameter


Namespace Treasury
Public Class TR_Fix_RecPayDType


#Region "Constants"
    ''' <summary>
    ''' Prefix for ErrRutine values such as
    ''' ERP_DatabaseLayer.Treasury.TR_Fix_RecPayDType.Select_All.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_Fix_RecPayDType."
    Public Const TableName_ As String = "TR_Fix_RecPayDType"

    Public Const RowID As String = "RowID"

    Public Const TR_Fix_RecPayType_ID As String = "TR_Fix_RecPayType_ID"
    Public Const RowName As String = "RowName"
    Public Const Caption As String = "Caption"
    Public Const RowDesc As String = "RowDesc"
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

#End Region

#Region "Variables"
    Private Transaction_ As SqlTransaction
    Private Connection_ As SqlConnection
#End Region

#Region "Properties"
    Public Property Transaction() As SqlTransaction
        Set(ByVal value As SqlTransaction)
            Transaction_ = value
        End Set
        Get
            Return Transaction_
        End Get
    End Property
    Public Property Connection() As SqlConnection
        Set(ByVal value As SqlConnection)
            Connection_ = value
        End Set
        Get
            Return Connection_
        End Get
    End Property
#End Region

#Region "New"
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection

    End Sub

    ''' <summary>
    ''' Leaves the transaction and connection unset. The queries build their own connections and do
    ''' not read these fields.
    ''' </summary>
    Public Sub New()

    End Sub
#End Region

#Region "Functions"

    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable

        Dim Cmd As New SqlClient.SqlCommand
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim Ds As New DataSet
        Dim Da As New SqlDataAdapter

        Try

            Cn.Open()

            ' Builds a select with the condition RowID = @RowID. The key, for example 9, is bound
            ' as the @RowID parameter added next.
            Cmd = SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)
            With Cmd
                .Connection = Cn
                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With

            Da.SelectCommand = Cmd
            Da.Fill(Ds)

        Catch ex As SqlException

            With Err_
                .ErrDesc = ex.Message
                ' The SQL failure number is stored as text: Err.Number, a slash, then
                ' ex.ErrorCode.
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With

        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With

        Finally
            Cmd.Dispose()
            Da.Dispose()
            If Cn.State = System.Data.ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        ' No table means the fill did not run, so an empty DataTable is returned instead of
        ' Nothing.
        If Ds.Tables.Count = 0 Then Return New DataTable
        Return Ds.Tables(0)

    End Function

    ''' <summary>
    ''' The type argument is a fixed parent filter applied inside the inner query. Where_ is a free
    ''' condition appended after WHERE (1=1) in the outer query, so it must start with AND or be
    ''' empty.
    ''' </summary>
    Public Function Select_All(ByVal TR_Fix_RecPayType_ID_ As ERP_Common.Enums.TR_Fix_RecPayType, ByVal Where_ As String) As DataTable

        Dim Cmd As New SqlClient.SqlCommand
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim Ds As New DataSet
        Dim Da As New SqlDataAdapter

        Try
            Dim Sql As String = ""

            Sql += "SELECT A.*" & vbCrLf
            Sql += "FROM TR_Fix_RecPayDType A " & vbCrLf
            ' Inside the inner query only rows of the requested parent type are kept, via the
            ' @TR_Fix_RecPayType_ID parameter.
            Sql += "WHERE (A.TR_Fix_RecPayType_ID = @" & TR_Fix_RecPayType_ID & ")" & vbCrLf
            Sql += "" & vbCrLf


            Dim Str_ As String = ""

            ' Sets READ UNCOMMITTED for the batch, so rows from uncommitted transactions may be
            ' returned.
            Str_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_ += "SELECT * FROM " & vbCrLf
            ' The filtered inner query becomes the derived table Q. Where_ can then refer to its
            ' columns, such as RowName or Caption, without an alias.
            Str_ += "(" & Sql & ")Q" & vbCrLf
            Str_ += "WHERE (1=1) " & vbCrLf
            ' For example, Where_ = "AND Caption IS NOT NULL" gives WHERE (1=1) AND Caption IS NOT
            ' NULL on top of the parent-type filter.
            Str_ += Where_ & vbCrLf
            Str_ += "" & vbCrLf

            Cn.Open()

            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = Str_
                ' Binds the enum argument to @TR_Fix_RecPayType_ID. AddWithValue infers the SQL
                ' type from the enum's underlying integer type.
                .Parameters.AddWithValue("@" & TR_Fix_RecPayType_ID, TR_Fix_RecPayType_ID_)

            End With

            Da.SelectCommand = Cmd
            Da.Fill(Ds)

        Catch ex As SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With

        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
            End With

        Finally
            Cmd.Dispose()
            Da.Dispose()
            If Cn.State = System.Data.ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        ' An empty DataTable is returned when the batch failed before any table was filled.
        If Ds.Tables.Count = 0 Then Return New DataTable
        Return Ds.Tables(0)

    End Function

#End Region

End Class
End Namespace
