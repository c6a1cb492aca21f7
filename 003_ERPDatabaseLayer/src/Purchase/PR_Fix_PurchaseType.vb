' Reads and updates rows of the PR_Fix_PurchaseType table, each holding a FromTot and ToTot pair
' and a RowDesc keyed by RowID. Update_ runs on the connection and transaction the caller supplies
' through the constructor or properties, so it joins the caller's unit of work. The read methods
' ignore those and open and close their own connection from CnString. On failure every method
' fills Err_ with a description, a number and a routine name; the select methods then rethrow,
' while Update_ and the Get_ readers return False or zero.
Option Explicit On
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaSQL
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.AmirDateTime
Imports WelmeviaLibrary.AmirNumericFormating
Imports WelmeviaLibrary.WelmeviaValidation


Namespace Purchase

    Public Class PR_Fix_PurchaseType
#Region " Shared Variables "
        ''' <summary>
        ''' Prefix for Err_.ErrRutine; joined with the method name it gives, for example,
        ''' "ERP_DatabaseLayer.Purchase.PR_Fix_PurchaseType.Update_".
        ''' </summary>
        Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.PR_Fix_PurchaseType."
        Public Const TableName_ As String = "PR_Fix_PurchaseType"

        ''' <summary>
        ''' Column names of the table; Update_ uses FromTot, ToTot and RowDesc as the list of
        ''' columns to set.
        ''' </summary>
        Public Const RowID As String = "RowID"
        Public Const RowName As String = "RowName"
        Public Const Caption As String = "Caption"
        Public Const FromTot As String = "FromTot"
        Public Const ToTot As String = "ToTot"
        Public Const RowDesc As String = "RowDesc"
        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"
#End Region

#Region " Properties "
        ''' <summary>
        ''' Used only by Update_; the select and Get_ methods never touch this or Connection_.
        ''' </summary>
        Private Transaction_ As SqlTransaction
        Public Property Transaction() As SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal Value As SqlTransaction)
                Transaction_ = Value
            End Set
        End Property
        Private Connection_ As SqlConnection
        Public Property Connection() As SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal Value As SqlConnection)
                Connection_ = Value
            End Set
        End Property

#End Region

#Region " Methods "
        Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub
        ''' <summary>
        ''' Leaves Connection and Transaction as Nothing, which is enough for the read methods; set
        ''' both properties before calling Update_.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Returns True as soon as ExecuteNonQuery finishes without an exception; the affected row
        ''' count is not checked, so a RowID that matches nothing still yields True.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Int64, ByVal FromTot_ As Decimal, ByVal ToTot_ As Decimal, ByVal RowDesc_ As String) As Boolean
            Dim Results_ As Boolean = False
            Dim Cmd_ As New SqlCommand()
            ' Column names and new values are kept in the same order, so FromTot sits at the index
            ' of FromTot_, ToTot at ToTot_ and RowDesc at RowDesc_; reordering one array without
            ' the other would write values into the wrong columns.
            Dim OldValue_() As Object = {FromTot, _
                                     ToTot, _
                                     RowDesc}
            Dim NewValue_() As Object = {FromTot_, _
                                     ToTot_, _
                                     RowDesc_}
            Try
                'Build Update Command
                Cmd_ = SQL_Builder.Build_Update_Command(TableName_, OldValue_, NewValue_, "(RowID = @RowID)")
                'Add @RowID Parameter
                With Cmd_
                    ' Connection, transaction and parameter are set after the builder call because
                    ' the builder's command replaces the one created above.
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                    ' The filter text passed to the builder names @RowID, so the value is supplied
                    ' here rather than concatenated into the SQL.
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                Cmd_.ExecuteNonQuery()

                Results_ = True

            Catch ex As SqlException
                'Log Errors
                Err_.ErrDesc = ex.Message
                ' Joins the VB Err.Number and the SqlException ErrorCode with a slash into one
                ' string.
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Update_"

            Catch ex As Exception
                'Log Errors
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Update_"

            Finally
                ' Only the command is disposed; the connection belongs to the caller and stays
                ' open.
                Cmd_.Dispose()
            End Try

            Return Results_
        End Function

        ''' <summary>
        ''' Fills a DataSet and returns its first table; a RowID with no row gives a table with no
        ''' rows. Errors are logged and rethrown, so the Return is reached only on success.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
            Dim Dt_ As New DataSet()
            Dim Da_ As New SqlDataAdapter()
            Dim Cn_ As New SqlConnection(CnString)
            Dim Cmd_ As New SqlCommand()
            Try
                Cn_.Open()
                'Build Select Query
                Cmd_ = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
                With Cmd_
                    .Connection = Cn_
                    ' Reads allow up to 2000 seconds, whereas Update_ allows 300.
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Da_.SelectCommand = Cmd_
                Da_.Fill(Dt_)

            Catch ex As SqlException
                'Log Errors
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
                ' A bare Throw rethrows the same exception with its original stack after Err_ is
                ' filled.
                Throw

            Catch ex As Exception
                'Log Errors
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
                Throw

            Finally
                Cmd_.Dispose()
                Da_.Dispose()
                ' Checked because Open may have failed before the connection ever opened.
                If Cn_.State = ConnectionState.Open Then Cn_.Close()
            End Try

            Return Dt_.Tables(0)
        End Function

        ''' <summary>
        ''' Where_ is appended verbatim after "WHERE (1=1)", so it must start with AND or be empty;
        ''' for example "AND FromTot &gt; 0" gives "WHERE (1=1) AND FromTot &gt; 0", and an empty
        ''' string returns every row.
        ''' </summary>
        Public Function Select_All(Where_ As String) As DataTable
            Dim Dt_ As New DataSet()
            Dim Da_ As New SqlDataAdapter()
            Dim Cn_ As New SqlConnection(CnString)
            Dim Cmd_ As New SqlCommand()
            Try
                Dim Sql_ = ""
                Sql_ &= "SELECT A.*" & vbCrLf
                Sql_ &= "FROM PR_Fix_PurchaseType A " & vbCrLf
                Sql_ &= "WHERE (1=1)" & vbCrLf
                Sql_ &= "" & vbCrLf
                Dim Query_ = ""
                ' READ UNCOMMITTED lets this read see rows that other transactions have changed
                ' but not yet committed, and avoids waiting on their locks.
                Query_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Query_ &= "SELECT * FROM " & vbCrLf
                ' The table query is wrapped as the derived table Q, so Where_ filters on the
                ' outer level and can name any column without the A alias.
                Query_ &= "(" & Sql_ & ")Q" & vbCrLf
                Query_ &= "WHERE (1=1) " & vbCrLf
                Query_ &= "" & Where_ & vbCrLf
                Query_ &= "" & vbCrLf

                Cn_.Open()
                With Cmd_
                    .Connection = Cn_
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = Query_
                End With
                Da_.SelectCommand = Cmd_
                Da_.Fill(Dt_)

            Catch ex As SqlException
                'Log Errors
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Select_All"
                Throw

            Catch ex As Exception
                'Log Errors
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Select_All"
                Throw

            Finally
                Cmd_.Dispose()
                Da_.Dispose()
                If Cn_.State = ConnectionState.Open Then Cn_.Close()
            End Try

            Return Dt_.Tables(0)
        End Function

        ''' <summary>
        ''' ISNULL turns a stored NULL into 0. A RowID with no row makes ExecuteScalar return
        ''' Nothing, which goes to GetNumericValue with Decimal.Zero as its second argument.
        ''' </summary>
        Public Function Get_FromTot(ByVal RowID_ As Int64) As Decimal
            Dim Results_ As Decimal = 0
            Dim Cn_ As New SqlConnection(CnString)
            Dim Cmd_ As New SqlCommand()
            Try
                Dim Query_ = ""
                Query_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Query_ &= "SELECT ISNULL(FromTot,0) " & vbCrLf
                Query_ &= "FROM PR_Fix_PurchaseType A" & vbCrLf
                Query_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
                Query_ &= "" & vbCrLf

                Cn_.Open()
                With Cmd_
                    .Connection = Cn_
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = Query_
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Results_ = GetNumericValue(Cmd_.ExecuteScalar, Decimal.Zero)

            Catch ex As SqlException
                'Log Errors
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Get_FromTot"

            Catch ex As Exception
                'Log Errors
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Get_FromTot"

            Finally
                Cmd_ = Nothing
                ' The command is only released here; closing the connection is what frees the
                ' database resources.
                If Cn_.State = ConnectionState.Open Then Cn_.Close()
            End Try

            Return Results_
        End Function

        ''' <summary>
        ''' Same flow as Get_FromTot but reads the ToTot column, with the same NULL, missing-row and
        ''' error handling.
        ''' </summary>
        Public Function Get_ToTot(ByVal RowID_ As Int64) As Decimal
            Dim Results_ As Decimal = 0
            Dim Cn_ As New SqlConnection(CnString)
            Dim Cmd_ As New SqlCommand()
            Try
                Dim Query_ = ""
                Query_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Query_ &= "SELECT ISNULL(ToTot,0) " & vbCrLf
                Query_ &= "FROM PR_Fix_PurchaseType A" & vbCrLf
                Query_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
                Query_ &= "" & vbCrLf

                Cn_.Open()
                With Cmd_
                    .Connection = Cn_
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = Query_
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Results_ = GetNumericValue(Cmd_.ExecuteScalar, Decimal.Zero)

            Catch ex As SqlException
                'Log Errors
                Err_.ErrDesc = ex.Message
                Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Get_ToTot"

            Catch ex As Exception
                'Log Errors
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Get_ToTot"

            Finally
                Cmd_ = Nothing
                If Cn_.State = ConnectionState.Open Then Cn_.Close()
            End Try

            Return Results_
        End Function


#End Region

    End Class
End Namespace
