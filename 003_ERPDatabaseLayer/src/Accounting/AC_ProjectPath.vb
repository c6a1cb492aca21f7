' Writes and reads rows of the AC_ProjectPath table, using the column-name constants below.
' Insert_ and Delete_ build their commands through SQL_Builder and run them on the Connection and
' Transaction the caller supplies. Both must therefore be set, through the constructor or the
' properties, before either method is called. Those two report success as a Boolean and turn a
' SqlException into False. Select_By_RowID instead opens its own connection from CnString, does
' not use the stored transaction, and lets SQL errors reach the caller.
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.WelmeviaSQL
Imports System.Data.SqlClient
Namespace Accounting
Public Class AC_ProjectPath

#Region "*** VB GENERATOR *** ADO.NET -> VB CODE - Initialize_Region"

    Public Const TableName_ As String = "AC_ProjectPath"

    ''' <summary>
    ''' Column names; each Columns array below must list them in the same order as its matching
    ''' Values array.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const AC_Project_ID As String = "AC_Project_ID"
    Public Const RowLevel As String = "RowLevel"
    Public Const AC_Project_ID_RowLevel As String = "AC_Project_ID_RowLevel"
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

#End Region

    '********************* Transaction
    Private Transaction_ As SqlTransaction
    Public Property Transaction() As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlTransaction)
            Transaction_ = value
        End Set
    End Property
    '********************* Transaction

    '********************* Connection
    Private Connection_ As SqlConnection
    Public Property Connection() As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlConnection)
            Connection_ = value
        End Set
    End Property
    '********************* Connection

    Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        ' Only stores the caller's transaction and connection; this class never opens, commits or
        ' closes them.
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves Connection and Transaction as Nothing, so set them through the properties before
    ''' calling Insert_ or Delete_.
    ''' </summary>
    Sub New()

    End Sub


    Function Insert_(ByVal AC_Project_ID_ As Long, ByVal RowLevel_ As Integer, ByVal AC_Project_ID_RowLevel_ As Long, ByVal UniqueIdentifierValue_ As String) As Boolean
        Dim Res As Boolean = False
        Dim Command As New SqlCommand
        Try
            ' RowID is not among the inserted columns.
            Dim Columns() As Object = {AC_Project_ID, RowLevel, AC_Project_ID_RowLevel, UniqueIdentifierValue}
            Dim Values() As Object = {AC_Project_ID_, RowLevel_, AC_Project_ID_RowLevel_, UniqueIdentifierValue_}
            Command = SQL_Builder.Build_Insert_Command(TableName_, Columns, Values)
            With Command
                .Connection = Connection_
                .Transaction = Transaction_
            End With


            Dim RowsEffected As Integer = Command.ExecuteNonQuery()
            ' Zero affected rows leaves Res False. A SqlException also ends with False, while
            ' other exceptions still propagate.
            If RowsEffected = 0 Then Exit Try
            Res = True

        Catch ex As SqlException
        Finally
            Command.Dispose()
        End Try
        Return Res
    End Function

    Function Delete_(ByVal RowID_ As Long) As Boolean
        Dim Res As Boolean = False
        Dim Command As New SqlCommand
        Try
            Dim Columns() As Object = {RowID}
            Dim Values() As Object = {RowID_}
            Command = SQL_Builder.Build_Delete_Command(TableName_, Columns, Values)
            With Command
                .Connection = Connection_
                .Transaction = Transaction_
            End With

            Dim RowsEffected As Integer = Command.ExecuteNonQuery()
            ' Res is True when at least one row with the given RowID is removed; no matching row
            ' returns False.
            If RowsEffected > 0 Then Res = True

        Catch ex As SqlException
        Finally
            Command.Dispose()
        End Try
        Return Res
    End Function
    Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim DS As New DataSet
        Dim Adapter As New SqlDataAdapter

        ' This separate connection means the read runs outside Transaction_.
        Dim CN As New SqlConnection(CnString)

        Dim Command As New SqlCommand
        Try
            CN.Open()
            Command = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With Command
                .Connection = CN
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Adapter.SelectCommand = Command
            Adapter.Fill(DS)
        Catch ex As SqlException
            ' Unlike Insert_ and Delete_, this method passes SQL errors on to the caller.
            Throw
        Finally
            Command.Dispose()
            Adapter.Dispose()
            If CN.State = ConnectionState.Open Then CN.Close()
        End Try
        ' Fill puts the result into table 0; an unmatched RowID yields that table with no rows.
        Return DS.Tables(0)
    End Function

End Class
End Namespace
