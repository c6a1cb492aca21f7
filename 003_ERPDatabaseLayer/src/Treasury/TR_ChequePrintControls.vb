' Reads and writes rows of the TR_ChequePrintControls table and checks that a row name is not yet
' used within a cheque print pattern. Every query scopes rows to the company in
' PublicVariables.CurrentCompanyInfo_, except the lookup by RowID. Insert_ runs on the connection
' and transaction given to the constructor or properties, so the caller owns and opens them. The
' read methods open and close their own connection from PublicVariables.CnString. No method
' rethrows: failures are recorded in PublicVariables.Err_, and the method returns False or an
' empty table.
Imports WelmeviaLibrary.WelmeviaSQL
Imports System.Data.SqlClient
Imports System.Data
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports ERP_Common

Namespace Treasury
    Public Class TR_ChequePrintControls
        ''' <summary>
        ''' Prefix for the routine name in PublicVariables.Err_; only Insert_ uses it, and the other
        ''' methods spell the full name inline.
        ''' </summary>
        Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_ChequePrintControls."

        Public Const TableName_ As String = "TR_ChequePrintControls"

        ''' <summary>
        ''' These constants serve as column names for SQL_Builder and, with an @ prefix, as
        ''' parameter names, so renaming one changes both.
        ''' </summary>
        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const TR_ChequePrintPattern_ID As String = "TR_ChequePrintPattern_ID"
        Public Const RowName As String = "RowName"
        Public Const Caption As String = "Caption"
        Public Const RowDesc As String = "RowDesc"
        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

        ''' <summary>
        ''' Only Insert_ reads these two fields; the select methods ignore them and connect on their
        ''' own.
        ''' </summary>
        Private Transaction_ As SqlTransaction
        Private Connection_ As SqlConnection

        Public Property Transaction() As SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal value As SqlTransaction)
                Transaction_ = value
            End Set
        End Property

        Public Property Connection() As SqlConnection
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

        ''' <summary>
        ''' With this constructor both fields stay Nothing, so Connection must be set before Insert_
        ''' is called.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Returns True only after ExecuteNonQuery completes; on any exception the function value
        ''' stays at its default of False, and the details are in PublicVariables.Err_.
        ''' </summary>
        Public Function Insert_(ByVal RowName_ As String, ByVal TR_ChequePrintPattern_ID_ As Int64, ByVal Caption_ As String, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
            Dim Cmd_Insert As New SqlCommand
            Try
                ' The company comes from the current session, not from a parameter; CInt throws if
                ' RowID exceeds Integer range, which lands in the general handler and yields
                ' False.
                Dim GN_Company_ID_ As Integer = CInt(PublicVariables.CurrentCompanyInfo_.RowID)
                ' Columns_ and Values_ pair by position, so an entry added to one must go at the
                ' same index in the other.
                Dim Columns_() As Object = {GN_Company_ID, TR_ChequePrintPattern_ID, RowName, Caption, RowDesc, UniqueIdentifierValue}
                Dim Values_() As Object = {GN_Company_ID_, TR_ChequePrintPattern_ID_, RowName_, Caption_, RowDesc_, UniqueIdentifierValue_}

                Cmd_Insert = SQL_Builder.Build_Insert_Command(TableName_, Columns_, Values_)
                With Cmd_Insert
                    .CommandTimeout = 300
                    .Connection = Connection_
                    .Transaction = Transaction_
                    Cmd_Insert.ExecuteNonQuery()
                    Insert_ = True
                End With
            Catch ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    ' Joins the VB error number and the SqlException error code with a slash, so
                    ' the field holds a string such as "5/-2146232060".
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ + "Insert_"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ + "Insert_"
                End With
            Finally
                ' Only the command is disposed here; the connection and transaction belong to the
                ' caller and stay open.
                Cmd_Insert.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Looks up one row by key without a company filter. The result is a table with zero or one
        ''' row, or an empty table named TR_ChequePrintControls on error.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
            Dim Cmd_Select As New SqlCommand
            Dim Ds_Select As New DataSet
            Dim Da_Select As New SqlDataAdapter
            Dim Cn As New SqlConnection(PublicVariables.CnString)
            Try
                Cn.Open()
                ' The builder receives the condition "RowID = @RowID", which must match the
                ' parameter name added below.
                Cmd_Select = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @" + RowID)
                With Cmd_Select
                    .CommandTimeout = 2000
                    .Connection = Cn
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Da_Select.SelectCommand = Cmd_Select
                Da_Select.Fill(Ds_Select)
            Catch ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = "ERP_DatabaseLayer.Treasury.TR_ChequePrintControls.Select_By_RowID"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = "ERP_DatabaseLayer.Treasury.TR_ChequePrintControls.Select_By_RowID"
                End With
            Finally
                Cmd_Select.Dispose()
                Da_Select.Dispose()
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            ' Fill leaves the DataSet without tables when it fails, so this fallback means callers
            ' always get a DataTable and never Nothing.
            If Ds_Select.Tables.Count > 0 Then Select_By_RowID = Ds_Select.Tables(0) Else Select_By_RowID = New DataTable(TableName_)
        End Function

        ''' <summary>
        ''' Returns every row of one pattern for the current company. Where_ is raw SQL text
        ''' appended after WHERE (1=1), so it must be empty or start with AND or OR.
        ''' </summary>
        Public Function Select_All(ByVal TR_ChequePrintPattern_ID_ As Int64, ByVal Where_ As String) As DataTable
            Dim Cmd_Select As New SqlCommand
            Dim Ds_Select As New DataSet
            Dim Da_Select As New SqlDataAdapter
            Dim Cn As New SqlConnection(PublicVariables.CnString)
            Try
                Dim Query_Base As String = ""
                Query_Base += "SELECT A.*" + ControlChars.NewLine
                Query_Base += "FROM " + TableName_ + " A " + ControlChars.NewLine
                Query_Base += "WHERE (A.GN_Company_ID = @GN_Company_ID)" + ControlChars.NewLine
                Query_Base += "AND (A.TR_ChequePrintPattern_ID = @TR_ChequePrintPattern_ID)" + ControlChars.NewLine
                Query_Base += ControlChars.NewLine
                Dim Query_ As String = ""
                ' Dirty reads: the query takes no shared locks and may return rows that other
                ' transactions have not committed yet.
                Query_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " + ControlChars.NewLine
                Query_ += "SELECT * FROM " + ControlChars.NewLine
                ' Wrapping the base query as derived table Q lets Where_ name the columns
                ' directly, for example "AND RowName = N'X'", without the A alias.
                Query_ += "(" + Query_Base + ")Q" + ControlChars.NewLine
                ' Because 1=1 is always true, an empty Where_ returns all rows of the pattern, and
                ' a non-empty one only adds conditions.
                Query_ += "WHERE (1=1) " + ControlChars.NewLine
                Query_ += Where_ + ControlChars.NewLine
                Query_ += ControlChars.NewLine
                Cn.Open()
                With Cmd_Select
                    .CommandTimeout = 2000
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = Query_
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@TR_ChequePrintPattern_ID", TR_ChequePrintPattern_ID_)
                End With
                Da_Select.SelectCommand = Cmd_Select
                Da_Select.Fill(Ds_Select)
            Catch ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = "ERP_DatabaseLayer.Treasury.TR_ChequePrintControls.Select_All"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = "ERP_DatabaseLayer.Treasury.TR_ChequePrintControls.Select_All"
                End With
            Finally
                Cmd_Select.Dispose()
                Da_Select.Dispose()
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            If Ds_Select.Tables.Count > 0 Then Select_All = Ds_Select.Tables(0) Else Select_All = New DataTable(TableName_)
        End Function

        ''' <summary>
        ''' Counts rows of the same company and pattern whose RowName matches the given name or
        ''' either converted form, skipping RowID_. Returns True only when the count is zero.
        ''' </summary>
        Public Function IsUnique_RowName(ByVal RowName_ As String, ByVal TR_ChequePrintPattern_ID_ As Int64, ByVal RowID_ As Int64) As Boolean
            Dim Cmd_ As New SqlCommand
            Dim Cn As New SqlConnection(PublicVariables.CnString)
            ' Set before the Try so that any exception reports the name as not unique.
            IsUnique_RowName = False
            Try
                Dim Count_ As Int64
                Dim Query_ As String = ""
                Query_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " + ControlChars.NewLine
                Query_ += "SELECT COUNT(*) " + ControlChars.NewLine
                Query_ += "FROM TR_ChequePrintControls A" + ControlChars.NewLine
                Query_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" + ControlChars.NewLine
                Query_ += "AND (A.TR_ChequePrintPattern_ID = @TR_ChequePrintPattern_ID)" + ControlChars.NewLine
                ' The name is compared in three forms: as given, and as returned by GetFarsi and
                ' by GetArabic, so all three spellings count as the same name.
                Query_ += "AND ((A.RowName = N'' + @RowName + '')" + ControlChars.NewLine
                Query_ += "OR (A.RowName = N'' + @RowName_Farsi + '')" + ControlChars.NewLine
                Query_ += "OR (A.RowName = N'' + @RowName_Arabic + ''))" + ControlChars.NewLine
                ' Excludes the row being edited, so saving a row under its own current name still
                ' counts as unique.
                Query_ += "AND (A.RowID <> @RowID)" + ControlChars.NewLine
                Query_ += ControlChars.NewLine
                Cn.Open()
                With Cmd_
                    .CommandTimeout = 2000
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = Query_
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@TR_ChequePrintPattern_ID", TR_ChequePrintPattern_ID_)
                    .Parameters.AddWithValue("@RowName", RowName_)
                    .Parameters.AddWithValue("@RowName_Farsi", GetFarsi(RowName_))
                    .Parameters.AddWithValue("@RowName_Arabic", GetArabic(RowName_))
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Count_ = 0
                ' The scalar is converted through GetNumericValue with 0 as the fallback argument.
                ' A count of 1, meaning another row holds the name, gives False.
                Count_ = GetNumericValue(Cmd_.ExecuteScalar, 0)
                If Count_ = 0 Then IsUnique_RowName = True Else IsUnique_RowName = False
            Catch ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = "ERP_DatabaseLayer.Treasury.TR_ChequePrintControls.IsUnique_RowName"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = "ERP_DatabaseLayer.Treasury.TR_ChequePrintControls.IsUnique_RowName"
                End With
            Finally
                Cmd_ = Nothing
                ' The connection is closed here whether the query succeeded or threw.
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
        End Function
    End Class
End Namespace
