' Writes and reads rows of the AC_ExpenseCenterPath table, each linking an expense center ID to a
' RowLevel and a combined AC_ExpenseCenter_ID_RowLevel value. Insert_ and Delete_ run on the
' connection and transaction held by the instance. A caller therefore sets these first, through
' the two-argument constructor or the properties, and can group several writes in one transaction.
' Select_By_RowID instead opens its own connection from PublicVariables.CnString. Each method
' rethrows a SqlException to its caller rather than reporting it.
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports ERP_Common


Namespace Accounting
Public Class AC_ExpenseCenterPath
    Public Const TableName_ As String = "AC_ExpenseCenterPath"


    ''' <summary>
    ''' These constants are also the field names handed to the SQL builder, so each has to match a
    ''' column of the table.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const AC_ExpenseCenter_ID As String = "AC_ExpenseCenter_ID"
    Public Const RowLevel As String = "RowLevel"
    Public Const AC_ExpenseCenter_ID_RowLevel As String = "AC_ExpenseCenter_ID_RowLevel"
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

    ''' <summary>
    ''' These are supplied by the caller and used only by the write methods; this class never opens,
    ''' commits or closes them.
    ''' </summary>
    Private Transaction_ As SqlTransaction
    Private Connection_ As SqlConnection

    Public Property Transaction() As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal Value As SqlTransaction)
            Transaction_ = Value
        End Set
    End Property


    Public Property Connection() As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal Value As SqlConnection)
            Connection_ = Value
        End Set
    End Property


    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Me.Transaction_ = _Transaction
        Me.Connection_ = _Connection
    End Sub

    ''' <summary>
    ''' This constructor leaves both fields empty, so Connection must be set before Insert_ or
    ''' Delete_ is called.
    ''' </summary>
    Public Sub New()
    End Sub



    Public Function Insert_(ByVal AC_ExpenseCenter_ID_ As Long, ByVal RowLevel_ As Integer, ByVal AC_ExpenseCenter_ID_RowLevel_ As Long, ByVal UniqueIdentifierValue_ As String) As Boolean
        Dim _Return As Boolean = False
        ' The command is created before the Try so that the Finally block has a command to dispose
        ' even if building fails.
        Dim Comm As New SqlCommand
        Try
            ' Fields and FieldsValues are paired by position, so a new column needs an entry at
            ' the same index in both arrays.
            Dim Fields() As String = { _
                            AC_ExpenseCenter_ID _
                            , RowLevel _
                            , AC_ExpenseCenter_ID_RowLevel _
                            , UniqueIdentifierValue _
                                    }
            Dim FieldsValues() As Object = { _
                            AC_ExpenseCenter_ID_ _
                            , RowLevel_ _
                            , AC_ExpenseCenter_ID_RowLevel_ _
                            , UniqueIdentifierValue_
                                          }
            Comm = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Fields, FieldsValues)
            With Comm
                .Connection = Connection_
                .Transaction = Transaction_
                Dim i As Integer = Comm.ExecuteNonQuery()
                ' Any affected-row count other than zero counts as success. The early Return False
                ' still passes through Finally, which disposes the command.
                If i <> 0 Then
                    _Return = True
                Else
                    Return False
                End If
            End With
        Catch ex As SqlException
            ' The exception is rethrown unchanged, which leaves error display and any rollback to
            ' the caller.
            Throw
        Finally
            Comm.Dispose()
        End Try
        Return _Return
    End Function

    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Dim _Return As Boolean = False
        Dim Comm As New SqlCommand
        Try
            Dim Fields() As String = {RowID}
            Dim FieldsValues() As Object = {RowID_}
            Comm = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, Fields, FieldsValues)
            With Comm
                .Connection = Connection_
                .Transaction = Transaction_
                Dim i As Integer = Comm.ExecuteNonQuery()
                If i > 0 Then
                    _Return = True
                End If
            End With
        Catch ex As SqlException
            Throw
        Finally
            Comm.Dispose()
        End Try
        Return _Return
    End Function

    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim Ds As New DataSet
        Dim Da As New SqlDataAdapter
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Comm As New SqlCommand
        Try
            Cn.Open()
            ' The filter text names @RowID, and the next lines bind it.
            Comm = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With Comm
                .Connection = Cn
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Da.SelectCommand = Comm
            Da.Fill(Ds)
        Catch ex As SqlException
            Throw
        Finally
            Comm.Dispose()
            Da.Dispose()
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
        ' This returns the first filled table; a RowID with no match yields an empty table.
        Return Ds.Tables(0)
    End Function

End Class
End Namespace
