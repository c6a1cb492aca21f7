' Reads rows of the SC_Fix_AppObjectType table into DataTables, either one row by key or every row
' of one system narrowed by a caller-supplied filter. Each read opens its own connection from
' PublicVariables.CnString and closes it in Finally, so the calls need no setup and can be made in
' any order. SQL errors and other errors are passed to Msg rather than thrown, and the method
' still returns a table: the empty one created at the start if the fill did not complete.
Imports ERP_Common
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary

Namespace Security
Public Class SC_Fix_AppObjectType
    Private Const ClassFullName_ As String = "SR_DatabaseLayer\Namespace Security\Public Class SC_Fix_AppObjectType\"

#Region " Properties "

    Public Const TableName_ As String = "SC_Fix_AppObjectType"

    Public Const RowID As String = "RowID"
    Public Const SC_Fix_Systems_ID As String = "SC_Fix_Systems_ID"
    Public Const RowName As String = "RowName"
    Public Const RowDesc As String = "RowDesc"
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

    Private Transaction_ As SqlClient.SqlTransaction
    Public Property Transaction() As SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlClient.SqlTransaction)
            Transaction_ = value
        End Set
    End Property
    Private Connection_ As SqlClient.SqlConnection
    Public Property Connection() As SqlClient.SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlClient.SqlConnection)
            Connection_ = value
        End Set
    End Property

    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    Public Sub New()

    End Sub

#End Region

#Region " Select "
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable

        Dim DS As New DataSet, Dt As New DataTable
        Dim DA As New SqlClient.SqlDataAdapter
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand
        Try

            Cn.Open()
            ' Cmd is replaced by the command the builder returns, so the timeout, connection and
            ' parameter must be set after this line. Set before it, they would be lost.
            Cmd = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With Cmd
                .CommandTimeout = 2000
                .Connection = Cn
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            DA.SelectCommand = Cmd
            DA.Fill(DS)

            Dt = DS.Tables(0)

        Catch Sql_exp As SqlClient.SqlException
            Msg.ErrSql(Msg.GetFarsiException(Sql_exp))
        Catch exp As Exception
            Msg.Err(exp.Message, "خطا")
        Finally
            Cmd.Dispose()
            DS.Dispose()
            DA.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        Return Dt
    End Function

    ''' <summary>
    ''' Str0 limits the rows to the given system through a bound parameter. The outer query wraps
    ''' Str0 as Q and appends Where_ verbatim after WHERE (1=1), so Where_ must be empty or begin
    ''' with AND or OR. For example, "AND (Q.RowName LIKE N'%Menu%')" yields WHERE (1=1) AND
    ''' (Q.RowName LIKE N'%Menu%').
    ''' </summary>
    Public Function Select_All(ByVal SC_Fix_Systems_ID_ As Integer, ByVal Where_ As String) As DataTable

        Dim DS As New DataSet, Dt As New DataTable
        Dim DA As New SqlClient.SqlDataAdapter
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand
        Try

            Dim Str0 As String = ""
            Str0 += "SELECT A.*" + vbCrLf
            Str0 += "FROM SC_Fix_AppObjectType A" + vbCrLf
            Str0 += "WHERE (A.SC_Fix_Systems_ID = @SC_Fix_Systems_ID)" + vbCrLf
            Str0 += "" + vbCrLf

            Dim SqlStr As String = ""
            ' The isolation level applies to this call's own session, so the result may include
            ' rows that other transactions have changed but not yet committed.
            SqlStr += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " + vbCrLf
            SqlStr += "SELECT * FROM " + vbCrLf
            SqlStr += "(" + Str0 + ")Q" + vbCrLf
            SqlStr += "WHERE (1=1) " + vbCrLf
            SqlStr += Where_ + vbCrLf
            SqlStr += "" + vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandTimeout = 2000
                .CommandText = SqlStr

                .Parameters.AddWithValue("@SC_Fix_Systems_ID", SC_Fix_Systems_ID_)
            End With

            DA.SelectCommand = Cmd
            DA.Fill(DS)

            Dt = DS.Tables(0)

        Catch Sql_exp As SqlClient.SqlException
            Msg.ErrSql(Msg.GetFarsiException(Sql_exp))
        Catch exp As Exception
            Msg.Err(exp.Message, "خطا")
        Finally
            Cmd.Dispose()
            DA.Dispose()
            DS.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        Return Dt
    End Function

#End Region

End Class

End Namespace
