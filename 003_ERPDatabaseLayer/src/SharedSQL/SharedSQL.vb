' Sets the IsActive flag of one row, matched by RowID, in whichever table the caller names. The
' update runs on the connection and transaction supplied through the constructor or the
' properties; the caller opens, commits and closes them. Failures are written to
' ERP_Common.PublicVariables.Err_ and the method returns False.
Imports System.Data.SqlClient

Namespace SharedSQL
Public Class SharedSQL

#Region "Fields"

    Const ClassFullName_ As String = "ERP_DatabaseLayer.SharedSQL.SharedSQL."

#End Region

#Region " Transaction "

    Private Transaction_ As SqlTransaction
    Public Property Transaction() As SqlTransaction
        Get
            Return Me.Transaction_
        End Get
        Set(ByVal Value As SqlTransaction)
            Me.Transaction_ = Value
        End Set
    End Property
    Private Connection_ As SqlConnection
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

#End Region

#Region " Methods "


    ''' <summary>
    ''' The named table must have both an IsActive column and a RowID column, or the command fails
    ''' and False is returned.
    ''' </summary>
    Public Function Update_IsActive(ByVal TableName_ As String, ByVal RowID_ As Int64, ByVal IsActive_ As Boolean) As Boolean

        Dim Result As Boolean = False

        Dim Command As New SqlCommand

        Try


            Dim Column_() As Object = {"IsActive"}
            Dim Values_() As Object = {IsActive_}

            ' @RowID in the filter text is bound by the parameter added below; the two names must
            ' match.
            Command = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Column_, Values_, "(RowID = @RowID)")

            With Command
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Command.ExecuteNonQuery()

            ' Reached only when ExecuteNonQuery did not throw; a missing row still gives True,
            ' because the affected-row count is not checked.
            Result = True

        Catch SqlExp As SqlException

            With ERP_Common.PublicVariables.Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_IsActive"

            End With

        Catch Exp As Exception

            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_IsActive"

            End With

        Finally
            ' Only the command is disposed; the connection and transaction remain with the caller.
            Command.Dispose()

        End Try

        Return Result

    End Function

#End Region

End Class
End Namespace
