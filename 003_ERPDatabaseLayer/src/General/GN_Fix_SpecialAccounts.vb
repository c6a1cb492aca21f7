' Reads rows of the GN_Fix_SpecialAccounts table, where each row belongs to a system through its
' GN_Fix_Systems_ID column. Each query method opens its own connection from CnString, runs one
' read and closes that connection in its Finally block, so no state passes between calls and they
' can be made in any order. Failures are not rethrown: the message, an error number and the
' routine name go into the shared Err_ object, and the method returns an empty table or an empty
' string. A caller must therefore check Err_ to tell a failed read from a read that found nothing.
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
    Public Class GN_Fix_SpecialAccounts
        Const ClassFullName_ As String = "ERP_DatabaseLayer.General.GN_Fix_SpecialAccounts."
        ''' <summary>
        ''' These column-name constants let callers index the returned DataTable without typing the
        ''' names by hand, and TableName_ also names the empty table returned when a read fails.
        ''' </summary>
        Public Const TableName_ As String = "GN_Fix_SpecialAccounts"
        Public Const RowID As String = "RowID"
        Public Const GN_Fix_Systems_ID As String = "GN_Fix_Systems_ID"
        Public Const [RowName] As String = "RowName"
        Public Const Caption As String = "Caption"
        Public Const RowDesc As String = "RowDesc"
        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

        ''' <summary>
        ''' The two-argument constructor sets these fields and the properties below expose them, but
        ''' the query methods in this class open their own connection from CnString and do not read
        ''' them.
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

#Region "GN_Fix_SpecialAccounts Table:"
        ''' <summary>
        ''' Returns the rows whose RowID equals RowID_, which is an empty table when none match. The
        ''' command comes from SQL_Builder and gets a 2000-second timeout.
        ''' </summary>
        Public Function [Select_By_RowID](ByVal RowID_ As Long) As DataTable
            Dim Ds As New DataSet
            Dim Da As New SqlDataAdapter
            Dim Cn As New SqlConnection(CnString)
            Dim Cm As New SqlCommand
            Try
                Cn.Open()
                ' The builder returns a new command that replaces the one created at declaration,
                ' and the Finally block disposes whichever command Cm holds at that point.
                Cm = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
                With Cm
                    .Connection = Cn
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Da.SelectCommand = Cm
                Da.Fill(Ds)

            Catch SqlExp As SqlException
                Err_.ErrDesc = SqlExp.Message
                ' Joins the VB Err number and the SqlException error code with a slash, so both
                ' are kept in one string.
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
            ' Ds has no table only when Fill never ran, as after an exception, so callers still
            ' get a non-null empty table named after the table.
            If Ds.Tables.Count = 0 Then Return New DataTable(TableName_)
            Return Ds.Tables(0)
        End Function
        ''' <summary>
        ''' Where_ is appended unchanged after WHERE (1=1), so it must be empty or begin with a
        ''' connective. For example, "AND Caption LIKE N'%x%'" produces ...WHERE (1=1) AND Caption
        ''' LIKE N'%x%', applied only to the rows of the given system.
        ''' </summary>
        Public Function Select_All(ByVal GN_Fix_Systems_ID_ As ERP_Common.Enums.GN_Fix_Systems, ByVal Where_ As String) As DataTable
            Dim Ds As New DataSet
            Dim Da As New SqlDataAdapter
            Dim Cn As New SqlConnection(CnString)
            Dim Cm As New SqlCommand
            Try

                Dim Q As String = ""
                Q &= "SELECT A.*" & vbCrLf
                Q &= "FROM GN_Fix_SpecialAccounts A " & vbCrLf

                Q &= "WHERE (A.GN_Fix_Systems_ID = @GN_Fix_Systems_ID)" & vbCrLf
                Q &= "" & vbCrLf

                Dim S As String = ""
                ' This isolation level applies to the session for this batch, so the read does not
                ' wait on other sessions' uncommitted writes and may return them.
                S &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                S &= "SELECT * FROM " & vbCrLf
                ' Wrapping the system-filtered query as derived table Q lets Where_ name any
                ' column of A directly and keeps the system filter applied regardless of what
                ' Where_ adds.
                S &= "(" & Q & ")Q" & vbCrLf
                S &= "WHERE (1=1) " & vbCrLf
                S &= Where_ & vbCrLf
                ' Sorting by RowID gives callers a stable row order, which the matching method in
                ' GN_Fix_Systems does not provide.
                S &= "ORDER BY RowID ASC" & vbCrLf
                S &= "" & vbCrLf

                Cn.Open()
                With Cm
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = S
                    .Parameters.AddWithValue("@GN_Fix_Systems_ID", GN_Fix_Systems_ID_)
                End With
                Da.SelectCommand = Cm
                Da.Fill(Ds)

            Catch SqlExp As SqlException
                Err_.ErrDesc = SqlExp.Message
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
            If Ds.Tables.Count = 0 Then Return New DataTable(TableName_)
            Return Ds.Tables(0)
        End Function
        ''' <summary>
        ''' Returns the Caption of the row with RowID_, or "" if the query throws. ExecuteScalar
        ''' yields Nothing when no row matches, and GetStringValue is given "" as its default for
        ''' that case.
        ''' </summary>
        Public Function Get_Caption(ByVal RowID_ As Long) As String
            Dim Re As String = ""
            Dim Cn As New SqlConnection(CnString)
            Dim Cm As New SqlCommand
            Try
                Dim Q As String = ""
                Q &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Q &= "SELECT A.Caption " & vbCrLf
                Q &= "FROM GN_Fix_SpecialAccounts A" & vbCrLf
                Q &= "WHERE (A.RowID = @RowID)" & vbCrLf
                Q &= "" & vbCrLf

                Cn.Open()
                With Cm
                    .Connection = Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = Q
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Re = WelmeviaValidation.Validating.GetStringValue(Cm.ExecuteScalar, "")

            Catch SqlExp As SqlException
                Err_.ErrDesc = SqlExp.Message
                Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Get_Caption"
            Catch Exp As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Get_Caption"
            Finally
                Cm = Nothing
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            ' Re keeps its initial "" if any step above threw.
            Return Re
        End Function

#End Region

    End Class
End Namespace
