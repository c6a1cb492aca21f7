' Reads rows of the GN_Fix_Systems table, whose GN_Fix_Systems_ID values the
' GN_Fix_SpecialAccounts queries filter on. The class follows the same pattern as
' GN_Fix_SpecialAccounts: each method opens a connection from CnString, fills a DataSet and closes
' the connection in Finally. Errors are recorded in the shared Err_ object instead of being
' thrown, and an empty table named after the table is returned in their place. The stored
' Transaction and Connection values are not used by the shown queries.
Imports WelmeviaLibrary.WelmeviaSQL
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.WelmeviaValidation
Imports System.Data.SqlClient
Imports ERP_Common.FixedWordClass
Imports ERP_Common.PublicStringClass
Imports WelmeviaLibrary
Imports WelmeviaLibrary.AmirDataBaseClass
Imports ERP_Common.PublicClasses

Namespace General
    Public Class GN_Fix_Systems
        Const ClassFullName_ As String = "ERP_DatabaseLayer.General.GN_Fix_Systems."
        Public Const TableName_ As String = "GN_Fix_Systems"
        Public Const RowID As String = "RowID"
        Public Const RowName As String = "RowName"
        Public Const RowDesc As String = "RowDesc"
        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

        ''' <summary>
        ''' Filled by the two-argument constructor and exposed through the properties below, but
        ''' both query methods build their own connection instead of using these fields.
        ''' </summary>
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
        Sub New()
        End Sub

#Region "GN_Fix_Systems Table:"

        ''' <summary>
        ''' Returns the rows whose RowID equals RowID_, or an empty table. No CommandTimeout is set
        ''' here, unlike in GN_Fix_SpecialAccounts, so the timeout is whatever the command from
        ''' SQL_Builder carries.
        ''' </summary>
        Public Function [Select_By_RowID](ByVal RowID_ As Long) As DataTable
            Dim Ds As New DataSet
            Dim Da As New SqlDataAdapter
            Dim Cn As New SqlConnection(CnString)
            Dim Cm As New SqlCommand
            Try
                Cn.Open()
                Cm = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
                With Cm
                    .Connection = Cn
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Da.SelectCommand = Cm
                Da.Fill(Ds)
            Catch SqlExp As SqlException
                Err_.ErrDesc = SqlExp.Message
                Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            Catch Exp As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
            Finally
                Cm.Dispose()
                Da.Dispose()
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            If Ds.Tables.Count = 0 Then Return New DataTable(TableName_)
            Return Ds.Tables(0)
        End Function
        ''' <summary>
        ''' Where_ is appended unchanged after WHERE (1=1), so it must be empty or start with a
        ''' connective such as "AND RowName = N'x'". An empty Where_ returns every row. The query
        ''' has no ORDER BY, so row order is not fixed.
        ''' </summary>
        Public Function Select_All(ByVal Where_ As String) As DataTable
            Dim Ds As New DataSet
            Dim Da As New SqlDataAdapter
            Dim Cn As New SqlConnection(CnString)
            Dim Cm As New SqlCommand
            Try
                Dim QS As String

                QS = ""
                QS &= "SELECT A.*" & vbCrLf
                QS &= "FROM GN_Fix_Systems A " & vbCrLf

                ' WHERE (1=1) filters nothing, so the inner query returns every row of the table
                ' and only Where_ narrows the result.
                QS &= "WHERE (1=1)" & vbCrLf
                QS &= "" & vbCrLf

                Dim S As String
                S = ""
                ' Lets this read proceed without waiting on other sessions' uncommitted writes, at
                ' the cost of possibly seeing them.
                S &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                S &= "SELECT * FROM " & vbCrLf
                S &= "(" & QS & ")Q" & vbCrLf
                S &= "WHERE (1=1) " & vbCrLf
                S &= Where_ & vbCrLf
                S &= "" & vbCrLf

                Cn.Open()
                With Cm
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = S
                End With
                Da.SelectCommand = Cm
                Da.Fill(Ds)
            Catch SqlExp As SqlException
                Err_.ErrDesc = SqlExp.Message
                ' Records the VB Err number and the SqlException error code together, separated by
                ' a slash.
                Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Select_All"
            Catch Exp As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Select_All"
            Finally
                Cm.Dispose()
                Da.Dispose()
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            ' An exception before Fill leaves Ds with no table, so a named empty table is returned
            ' instead of failing on Tables(0).
            If Ds.Tables.Count = 0 Then Return New DataTable(TableName_)
            Return Ds.Tables(0)
        End Function

#End Region

    End Class
End Namespace
