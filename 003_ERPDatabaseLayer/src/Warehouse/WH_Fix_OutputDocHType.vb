' Retrieves rows of the WH_Fix_OutputDocHType table into a DataTable, by RowID or by a filter text
' supplied by the caller. Each Select method builds and opens a connection from CnString, fills a
' DataSet with a SqlDataAdapter, and releases the command, the adapter and the open connection in
' Finally. Exceptions are caught and written to Err_ with this class's routine name. The result is
' then Nothing.
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaSQL
Imports ERP_Common.PublicVariables  'þí ãÊÛíÑ åÇí ÚãæãíÊ

Namespace Warehouse
    Public Class WH_Fix_OutputDocHType
        ''' <summary>
        ''' Combined with a method name to fill Err_.ErrRutine, for example
        ''' "ERP_DatabaseLayer.Warehouse.WH_Fix_OutputDocHType.Select_All".
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Warehouse.WH_Fix_OutputDocHType."
        Public Const TableName_ As String = "WH_Fix_OutputDocHType"
        ''' <summary>
        ''' Column names of the table, for reading fields from rows of the returned DataTable.
        ''' </summary>
        Public Const RowID As String = "RowID"
        Public Const RowName As String = "RowName"
        Public Const Caption As String = "Caption"
        Public Const RowDesc As String = "RowDesc"
        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

        Private Transaction_ As SqlTransaction
        Private Connection_ As SqlConnection

        Public Property Transaction As SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(value As SqlTransaction)
                Transaction_ = value
            End Set
        End Property

        Public Property Connection As SqlConnection
            Get
                Return Connection_
            End Get
            Set(value As SqlConnection)
                Connection_ = value
            End Set
        End Property

        Sub New(_Transaction As SqlTransaction, _Connection As SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub
        Sub New()
        End Sub

        Public Function Select_By_RowID(ByVal RowID_ As Long) As Data.DataTable
            Dim DS_WH_Fix_OutputDocHType As DataSet = New DataSet
            Dim DA_WH_Fix_OutputDocHType As New SqlDataAdapter
            Dim CN As New SqlConnection(CnString)
            Dim CMD As New SqlCommand
            Try
                CN.Open()
                ' The builder returns a fresh command for TableName_ filtered by "RowID = @RowID".
                ' It replaces the SqlCommand declared above, and the parameter added below must
                ' use that same name.
                CMD = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
                With CMD
                    .Connection = CN
                    ' The value is in seconds, so this command may run about 33 minutes before it
                    ' times out.
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                DA_WH_Fix_OutputDocHType.SelectCommand = CMD
                DA_WH_Fix_OutputDocHType.Fill(DS_WH_Fix_OutputDocHType)
            Catch ex As SqlException
                With Err_
                    .ErrDesc = ex.Message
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
                CMD.Dispose()
                DA_WH_Fix_OutputDocHType.Dispose()
                ' This step is skipped when Open threw, because the connection never reached the
                ' Open state.
                If CN.State = ConnectionState.Open Then CN.Close()
            End Try
            ' Nothing comes back only when no table was filled, which is the case after a caught
            ' error. A RowID with no match returns an empty table that still has the columns.
            If DS_WH_Fix_OutputDocHType.Tables.Count = 0 Then Return Nothing
            Return DS_WH_Fix_OutputDocHType.Tables(0)
        End Function
        ''' <summary>
        ''' Where_ follows "WHERE (1=1)" verbatim, so it must be empty or start with "AND". For
        ''' example, "AND Caption LIKE 'A%'" keeps only rows whose Caption begins with A.
        ''' </summary>
        Public Function Select_All(ByVal Where_ As String) As Data.DataTable
            Dim DS_WH_Fix_OutputDocHType As DataSet = New DataSet
            Dim DA_WH_Fix_OutputDocHType As New SqlDataAdapter
            Dim CN As New SqlConnection(CnString)
            Dim CMD As New SqlCommand

            Try
                Dim SQL_1 As String = ""
                SQL_1 &= "SELECT A.*" & vbCrLf
                SQL_1 &= "FROM WH_Fix_OutputDocHType A " & vbCrLf
                SQL_1 &= "WHERE (1 = 1)" & vbCrLf
                SQL_1 &= vbCrLf

                Dim SQL As String = ""
                SQL &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SQL &= "SELECT * FROM " & vbCrLf
                ' Wrapping the inner SELECT as derived table Q lets Where_ refer to the columns
                ' without the A prefix.
                SQL &= "(" & SQL_1 & ")Q" & vbCrLf
                SQL &= "WHERE (1=1) " & vbCrLf
                SQL &= Where_ & vbCrLf
                SQL &= vbCrLf

                CN.Open()
                With CMD
                    .Connection = CN
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = SQL
                End With
                DA_WH_Fix_OutputDocHType.SelectCommand = CMD
                DA_WH_Fix_OutputDocHType.Fill(DS_WH_Fix_OutputDocHType)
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
                CMD.Dispose()
                DA_WH_Fix_OutputDocHType.Dispose()
                If CN.State = ConnectionState.Open Then CN.Close()
            End Try
            If DS_WH_Fix_OutputDocHType.Tables.Count = 0 Then Return Nothing
            Return DS_WH_Fix_OutputDocHType.Tables(0)
        End Function
    End Class
End Namespace
