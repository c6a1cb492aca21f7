' Reads one row of the TR_Fix_SafteAction table by its RowID into a DataTable. The select opens
' its own connection from PublicVariables.CnString and builds the query through
' SQL_Builder.Build_SelectAll_Command. It fills the result through a SqlDataAdapter and closes the
' connection in Finally. Errors are recorded in the shared PublicVariables.Err_ instead of being
' thrown, and the caller then gets an empty DataTable. The constants name the table and its
' columns for callers reading the result.
Imports System.Data.SqlClient
Imports ERP_Common
Imports WelmeviaLibrary.WelmeviaSQL
Namespace Treasury
Public Class TR_Fix_SafteAction
    ''' <summary>
    ''' The method name is appended to this prefix to form ErrRutine in the error record.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_Fix_SafteAction."
    Public Const TableName_ As String = "TR_Fix_SafteAction"
    Public Const RowID As String = "RowID"
    Public Const TR_Fix_SafteType_ID As String = "TR_Fix_SafteType_ID"
    Public Const RowName As String = "RowName"
    Public Const StatusName As String = "StatusName"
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
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
        Dim DS_ As New DataSet
        Dim DA_ As New SqlClient.SqlDataAdapter
        Dim CN_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim CMD_ As New SqlClient.SqlCommand


        Try
            CN_.Open()
            ' The builder's command replaces the one created above; the @RowID named in its filter
            ' is bound just below.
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
                ' Keeps both the VB error number and the SqlException's ErrorCode, separated by a
                ' slash.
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
        ' When Open or Fill failed, no table exists, so callers get an empty DataTable instead of
        ' Nothing.
        If DS_.Tables.Count = 0 Then Return New DataTable
        Return DS_.Tables(0)
    End Function

End Class
End Namespace
