' Reads the SC_Fix_Systems table, returning either one row by RowID or all rows filtered by a
' caller's clause. Each method opens and closes its own connection from PublicVariables.CnString.
' Failures are not shown to the user; they are written into the shared PublicVariables.Err_
' record, with a routine name built from ClassFullName_. When the fill produced no table, the
' method returns a new empty DataTable, so a caller must check Err_ to tell a failure from an
' empty result.
Imports ERP_Common
Imports WelmeviaLibrary.WelmeviaSQL

Namespace Security
Public Class SC_Fix_Systems
    ''' <summary>
    ''' Prefix for ErrRutine, with the method name appended, giving for example
    ''' "ERP_DatabaseLayer.General.SC_Fix_Systems.Select_All".
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.General.SC_Fix_Systems."

#Region " Properties "

    Public Const TableName_ As String = "SC_Fix_Systems"

    Public Const RowID As String = "RowID"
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

        Dim DS As New DataSet
        Dim DA As New SqlClient.SqlDataAdapter
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand
        Try

            Cn.Open()
            ' The builder's command replaces Cmd, so the connection and parameter are attached to
            ' it afterwards.
            Cmd = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With Cmd
                .Connection = Cn
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            DA.SelectCommand = Cmd
            DA.Fill(DS)

        Catch Sql_exp As SqlClient.SqlException
            ' ErrNumber joins the VB Err.Number and the SqlException's ErrorCode with a "/" so
            ' that both codes are kept in one string field.
            With PublicVariables.Err_
                .ErrDesc = Sql_exp.Message
                .ErrNumber = Err.Number & "/" & Sql_exp.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Catch exp As Exception
            ' For non-SQL exceptions, the description and number come from the VB Err object,
            ' which the Catch block fills from the caught exception.
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Finally
            Cmd.Dispose()
            DA.Dispose()

            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        ' An empty DataSet, for instance after Cn.Open or Fill threw, yields a fresh empty
        ' DataTable instead of failing on Tables(0).
        If DS.Tables.Count = 0 Then Return New DataTable
        Return DS.Tables(0)
    End Function

    ''' <summary>
    ''' Where_ is appended verbatim after the outer WHERE (1=1), so it must be empty or start with
    ''' AND or OR, for example "AND (Q.RowID &gt; 5)". This query binds no parameters.
    ''' </summary>
    Public Function Select_All(ByVal Where_ As String) As DataTable

        Dim DS As New DataSet
        Dim DA As New SqlClient.SqlDataAdapter
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlClient.SqlCommand
        Try
            Dim Str0 As String = ""
            Str0 += "SELECT A.*" + vbCrLf
            Str0 += "FROM SC_Fix_Systems A " + vbCrLf
            ' This inner WHERE (1=1) filters nothing; all narrowing comes from Where_ in the outer
            ' query over Q.
            Str0 += "WHERE (1=1)" + vbCrLf
            Str0 += "" + vbCrLf

            Dim SqlStr As String = ""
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
                .CommandText = SqlStr
            End With

            DA.SelectCommand = Cmd
            DA.Fill(DS)

        Catch Sql_exp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Sql_exp.Message
                .ErrNumber = Err.Number & "/" & Sql_exp.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Catch exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Finally
            Cmd.Dispose()
            DA.Dispose()

            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        ' Same empty-result guard as in Select_By_RowID: when no table was filled, a new DataTable
        ' is returned.
        If DS.Tables.Count = 0 Then Return New DataTable
        Return DS.Tables(0)
    End Function

#End Region

End Class

End Namespace
