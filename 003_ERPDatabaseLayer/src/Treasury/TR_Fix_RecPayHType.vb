' Reads rows of the TR_Fix_RecPayHType table into DataTables. It can fetch one row by its RowID,
' or all rows tied to one TR_Fix_RecPayType value with an optional extra filter. Each select opens
' its own connection from PublicVariables.CnString, fills a DataSet through a SqlDataAdapter and
' closes the connection in Finally. Failures are not rethrown: the message, number and
' class-qualified routine name go into the shared PublicVariables.Err_, and the caller receives an
' empty DataTable instead. The public constants give callers the table and column names for
' indexing the results.
Imports System.Data.SqlClient
Imports ERP_Common
Imports WelmeviaLibrary.WelmeviaSQL
Namespace Treasury
Public Class TR_Fix_RecPayHType
    ''' <summary>
    ''' The method name is appended to this prefix to form ErrRutine, e.g.
    ''' "ERP_DatabaseLayer.Treasury.TR_Fix_RecPayHType.Select_All".
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_Fix_RecPayHType."
    Public Const TableName_ As String = "TR_Fix_RecPayHType"
    Public Const RowID As String = "RowID"
    Public Const TR_Fix_RecPayType_ID As String = "TR_Fix_RecPayType_ID"
    Public Const RowName As String = "RowName"
    Public Const Caption As String = "Caption"
    Public Const RowDesc As String = "RowDesc"
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

    Private Transaction_ As SqlTransaction
    Private Connection_ As SqlConnection
    Public Property Transaction() As SqlTransaction
        Get
            Return Me.Transaction_
        End Get
        Set(ByVal Value As SqlTransaction)
            Me.Transaction_ = Value
        End Set
    End Property
    Public Property Connection() As SqlConnection
        Get
            Return Me.Connection_
        End Get
        Set(ByVal Value As SqlConnection)
            Me.Connection_ = Value
        End Set
    End Property
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Me.Transaction_ = _Transaction
        Me.Connection_ = _Connection
    End Sub
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Returns the row whose RowID matches, or an empty table when none matches or the query fails;
    ''' a failure is recorded in PublicVariables.Err_ rather than thrown.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
        Dim DS_ As New DataSet
        Dim DA_ As New SqlClient.SqlDataAdapter
        Dim CN_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim CMD_ As New SqlClient.SqlCommand


        Try
            CN_.Open()
            ' The builder's command replaces the one created above; its filter text names @RowID,
            ' so that parameter must be bound below before Fill runs.
            CMD_ = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With CMD_
                .Connection = CN_

                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            DA_.SelectCommand = CMD_
            DA_.Fill(DS_)


        Catch ex_sql As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex_sql.Message
                ' Joins the VB error number and the SqlException's ErrorCode with a slash so both
                ' fit in one field.
                .ErrNumber = Err.Number & "/" & ex_sql.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Finally
            CMD_.Dispose()
            DA_.Dispose()
            If CN_.State = ConnectionState.Open Then CN_.Close()
        End Try
        ' If Open or Fill failed, no table was added to the DataSet, so an empty DataTable is
        ' returned rather than Nothing.
        If DS_.Tables.Count = 0 Then Return New DataTable
        Return DS_.Tables(0)
    End Function
    ''' <summary>
    ''' Where_ is appended as raw SQL right after WHERE (1=1), so it must be empty or begin with
    ''' AND; for example, "AND Caption LIKE 'A%'" keeps only rows of the given type whose Caption
    ''' starts with A, and an empty Where_ returns every row of that type.
    ''' </summary>
    Public Function Select_All(ByVal TR_Fix_RecPayType_ID_ As Enums.TR_Fix_RecPayType, ByVal Where_ As String) As DataTable
        Dim DS_ As New DataSet
        Dim DA_ As New SqlClient.SqlDataAdapter
        Dim CN_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim CMD_ As New SqlClient.SqlCommand
        Dim SQLString_ As String

        Try
            Dim sqlBasic As String = ""
            sqlBasic &= "SELECT A.*" & vbNewLine
            sqlBasic &= "FROM TR_Fix_RecPayHType A " & vbNewLine
            sqlBasic &= "WHERE (A.TR_Fix_RecPayType_ID = @TR_Fix_RecPayType_ID)" & vbNewLine
            sqlBasic &= "" & vbNewLine

            SQLString_ = ""
            ' READ UNCOMMITTED lets rows from transactions that have not yet committed appear in
            ' the result.
            SQLString_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            SQLString_ &= "SELECT * FROM " & vbNewLine
            ' Wrapping the type-filtered query as Q lets Where_ refer to the table's columns by
            ' plain name, while the type filter inside stays applied whatever Where_ adds.
            SQLString_ &= "(" & sqlBasic & ")Q" & vbNewLine
            SQLString_ &= "WHERE (1=1) " & vbNewLine
            SQLString_ &= Where_ & vbNewLine
            SQLString_ &= "" & vbNewLine

            CN_.Open()
            With CMD_
                .Connection = CN_
                .CommandType = CommandType.Text
                .CommandText = SQLString_
                .Parameters.AddWithValue("@TR_Fix_RecPayType_ID", TR_Fix_RecPayType_ID_)
            End With
            DA_.SelectCommand = CMD_
            DA_.Fill(DS_)


        Catch ex_sql As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex_sql.Message
                .ErrNumber = Err.Number & "/" & ex_sql.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Finally
            CMD_.Dispose()
            DA_.Dispose()
            If CN_.State = ConnectionState.Open Then CN_.Close()
        End Try
        If DS_.Tables.Count = 0 Then Return New DataTable
        Return DS_.Tables(0)
    End Function

End Class
End Namespace
