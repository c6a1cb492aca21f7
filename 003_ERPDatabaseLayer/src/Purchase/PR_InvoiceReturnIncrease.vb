' Reads and writes the extra charge rows attached to a purchase invoice return header; each row
' holds a charge type, a fixed-percent-or-price choice, a percent, a total and a description.
' Insert_ and Delete_ run on the connection and transaction supplied by the caller. After each
' write they hand that same transaction and connection to PR_InvoiceReturnD so it can refresh the
' header's summary. The select and lookup methods open their own connection from
' PublicVariables.CnString under read-uncommitted isolation, so they work outside the caller's
' transaction. Errors are recorded in PublicVariables.Err_; writes and scalar lookups return a
' failure value, while the selects also rethrow.
Imports WelmeviaLibrary
Imports ERP_Common
Namespace Purchase
Public Class PR_InvoiceReturnIncrease
    ''' <summary>
    ''' Prefix for ErrRutine, so each recorded error names the method it came from.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.PR_InvoiceReturnIncrease."

    ''' <summary>
    ''' Table name, followed by the column names passed to the SQL builder and used in the
    ''' hand-written queries.
    ''' </summary>
    Public Const TableName_ As String = "PR_InvoiceReturnIncrease"
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const PR_InvoiceReturnH_ID As String = "PR_InvoiceReturnH_ID"
    Public Const PR_InvoiceIncreaseType_ID As String = "PR_InvoiceIncreaseType_ID"
    Public Const PR_Fix_PercentOrPrice_ID As String = "PR_Fix_PercentOrPrice_ID"
    Public Const IncreasePercent As String = "IncreasePercent"
    Public Const IncreaseTot As String = "IncreaseTot"
    Public Const RowDesc As String = "RowDesc"

    ''' <summary>
    ''' Audit columns; Insert_ fills InsertedBy, FDateInsert, FTimeInsert and UniqueIdentifierValue,
    ''' and no method here writes the others.
    ''' </summary>
    Public Const InsertedBy As String = "InsertedBy"
    Public Const UpdatedBy As String = "UpdatedBy"
    Public Const FDateInsert As String = "FDateInsert"
    Public Const FDateUpdate As String = "FDateUpdate"
    Public Const FTimeInsert As String = "FTimeInsert"
    Public Const FTimeUpdate As String = "FTimeUpdate"
    Public Const InsertServerDateTime As String = "InsertServerDateTime"
    Public Const UpdateServerDateTime As String = "UpdateServerDateTime"
    Public Const RowUpdateVersion As String = "RowUpdateVersion"
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"


    ''' <summary>
    ''' Used only by Insert_ and Delete_; the reading methods ignore these and open their own
    ''' connection.
    ''' </summary>
    Private Transaction_ As SqlClient.SqlTransaction
    Private Connection_ As SqlClient.SqlConnection

    Public Property Transaction() As SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlClient.SqlTransaction)
            Transaction_ = value
        End Set
    End Property
    Public Property Connection() As SqlClient.SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlClient.SqlConnection)
            Connection_ = value
        End Set
    End Property

    ''' <summary>
    ''' Constructor for writing; with the parameterless one both stay Nothing until the properties
    ''' are set, and executing without a connection throws, which Insert_ and Delete_ catch and turn
    ''' into False.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Company and user IDs come from PublicVariables, not from parameters, and the insert date is
    ''' a Farsi date string with a formatted time. Returns True only when both the insert and the
    ''' header refresh succeed.
    ''' </summary>
    Public Function Insert_(ByVal PR_InvoiceReturnH_ID_ As Int64 _
            , ByVal PR_InvoiceIncreaseType_ID_ As Int64 _
            , ByVal PR_Fix_PercentOrPrice_ID_ As Int32 _
            , ByVal IncreasePercent_ As Decimal _
            , ByVal IncreaseTot_ As Decimal _
            , ByVal RowDesc_ As String _
            , ByVal UniqueIdentifierValue_ As String _
            ) As Boolean
        Dim Status As Boolean = False

        Dim sc As New SqlClient.SqlCommand
        Try
            Dim CompanyID As Int32 = PublicVariables.CurrentCompanyInfo_.RowID
            Dim UserID As Int32 = PublicVariables.CurrentUserInfo_.RowID

            Dim FDateInsert_ As String = FarsiDate.strFarsiDate
            Dim FTimeInsert_ As String = Common.Common.MyFormatTime
            ' Columns and values are paired by index, so a new column needs its value at the same
            ' position in ValueFeild.
            Dim ColumnsFeild() As Object = {GN_Company_ID _
                                    , PR_InvoiceReturnH_ID _
                                    , PR_InvoiceIncreaseType_ID _
                                    , PR_Fix_PercentOrPrice_ID _
                                    , IncreasePercent _
                                    , IncreaseTot _
                                    , RowDesc _
                                    , InsertedBy _
                                    , FDateInsert _
                                    , FTimeInsert _
                                    , UniqueIdentifierValue _
                                    }
            Dim ValueFeild() As Object = {CompanyID _
                                  , PR_InvoiceReturnH_ID_ _
                                    , PR_InvoiceIncreaseType_ID_ _
                                  , PR_Fix_PercentOrPrice_ID_ _
                                  , IncreasePercent_ _
                                  , IncreaseTot_ _
                                  , RowDesc_ _
                                  , UserID _
                                  , FDateInsert_ _
                                  , FTimeInsert_ _
                                  , UniqueIdentifierValue_ _
                                  }

            ' The builder returns a new command, so the connection, transaction and 300-second
            ' timeout have to be attached after it is built.
            sc = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, ColumnsFeild, ValueFeild)
            With sc
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With

            sc.ExecuteNonQuery()

            '---------------------------
            'UPDATE SUMMURIZE IN HEADER
            '---------------------------
            Dim PDA As New PR_InvoiceReturnD(Transaction_, Connection_)
            ' On a failed refresh the inserted row is not removed here; undoing it is left to
            ' whoever owns the transaction.
            If Not PDA.Update_SummurizeInHeader(PR_InvoiceReturnH_ID_) Then
                Return False
            End If

            ' The only place Status becomes True; any exception path leaves it False.
            Status = True
        Catch SqlExp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExp.Message
                ' Joins the VB error number and the SqlException code with a slash, for example
                ' "5/-2146232060".
                .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With

        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            sc.Dispose()
        End Try
        Return Status
    End Function

    ''' <summary>
    ''' Deletes one row by RowID, then refreshes the summary of the header it belonged to; returns
    ''' True only if both steps succeed.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Int64) As Boolean
        Dim Status As Boolean = False
        Dim sc As New SqlClient.SqlCommand
        Try

            Dim ColumnsFeild() As Object = {RowID}
            Dim ValueFeild() As Object = {RowID_}
            sc = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, ColumnsFeild, ValueFeild)
            With sc
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With

            ' The header ID must be read before the delete, because afterwards the lookup finds no
            ' row and returns -1. The lookup runs read-uncommitted on its own connection, so it
            ' can still see a row inserted earlier in the caller's uncommitted transaction.
            Dim PR_InvoiceReturnH_ID_ As Int64 = Get_PR_InvoiceReturnH_ID(RowID_)


            ' Deleting a RowID that matches nothing raises no error, so the header refresh still
            ' runs, with -1 if the lookup also found nothing.
            sc.ExecuteNonQuery()

            '---------------------------
            'UPDATE SUMMURIZE IN HEADER
            '---------------------------
            Dim PDA As New PR_InvoiceReturnD(Transaction_, Connection_)
            If Not PDA.Update_SummurizeInHeader(PR_InvoiceReturnH_ID_) Then
                Return False
            End If

            Status = True
        Catch SqlExp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            sc.Dispose()
        End Try
        Return Status
    End Function

    ''' <summary>
    ''' Returns every column of the matching row on a fresh connection; when no row matches, the
    ''' result is an empty table with the table's columns.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
        Dim Dta As New DataSet
        Dim Da As New SqlClient.SqlDataAdapter
        Dim Cnn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Sc As New SqlClient.SqlCommand

        Try
            Cnn.Open()
            Sc = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With Sc
                .Connection = Cnn
                ' 2000 seconds, much longer than the 300 used for writes.
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Da.SelectCommand = Sc
            Da.Fill(Dta)
        Catch SqlExp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
            Throw
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
            Throw
        Finally
            Sc.Dispose()
            Da.Dispose()
            If Cnn.State = ConnectionState.Open Then Cnn.Close()
        End Try
        ' Reached only when Fill succeeded, since both catch blocks rethrow.
        Return Dta.Tables(0)
    End Function

    ''' <summary>
    ''' The inner query adds display names with an _N suffix for the type and the
    ''' fixed-percent-or-price IDs, filtered by header. It is wrapped as Q so that Where_ can filter
    ''' on those names too. Where_ is appended raw after WHERE (1=1), so it must be empty or begin
    ''' with AND/OR, e.g. "AND IncreaseTot &gt; 0". The INNER JOINs drop rows whose type or
    ''' fixed-percent-or-price ID has no match.
    ''' </summary>
    Public Function Select_All(ByVal PR_InvoiceReturnH_ID_ As Int64 _
                                        , ByVal Where_ As String _
                                        ) As DataTable
        Dim Dta As New DataSet
        Dim Da As New SqlClient.SqlDataAdapter
        Dim Cnn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Sc As New SqlClient.SqlCommand

        Try
            Dim FromDate As String = ""
            Dim SelectStr As String = ""

            SelectStr &= "SELECT A.*" & vbCrLf
            SelectStr &= ",IIT.RowName AS PR_InvoiceIncreaseType_ID_N" & vbCrLf
            SelectStr &= ",FPOP.RowName AS PR_Fix_PercentOrPrice_ID_N" & vbCrLf

            SelectStr &= "FROM PR_InvoiceReturnIncrease A " & vbCrLf
            SelectStr &= "INNER JOIN PR_InvoiceIncreaseType IIT ON A.PR_InvoiceIncreaseType_ID = IIT.RowID" & vbCrLf
            SelectStr &= "INNER JOIN PR_Fix_PercentOrPrice FPOP ON A.PR_Fix_PercentOrPrice_ID = FPOP.RowID" & vbCrLf
            SelectStr &= "WHERE (A.PR_InvoiceReturnH_ID = @PR_InvoiceReturnH_ID)" & vbCrLf
            SelectStr &= "" & vbCrLf

            Dim SqlStr As String = ""
            ' Read-uncommitted lets this connection see rows from transactions that are still
            ' open, such as an Insert_ not yet committed.
            SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' FromDate is always empty here, so this only adds a blank line.
            SqlStr &= FromDate & vbCrLf
            SqlStr &= "SELECT * FROM " & vbCrLf
            SqlStr &= "(" & SelectStr & ")Q" & vbCrLf
            SqlStr &= "WHERE (1=1) " & vbCrLf
            SqlStr &= Where_ & vbCrLf
            SqlStr &= "" & vbCrLf

            Cnn.Open()
            With Sc
                .Connection = Cnn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@PR_InvoiceReturnH_ID", PR_InvoiceReturnH_ID_)
            End With

            Da.SelectCommand = Sc
            Da.Fill(Dta)
        Catch SqlExp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
            Throw
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
            Throw
        Finally
            Sc.Dispose()
            Da.Dispose()
            If Cnn.State = ConnectionState.Open Then Cnn.Close()
        End Try
        Return Dta.Tables(0)
    End Function

    ''' <summary>
    ''' Returns the header ID of one row, or -1 when no row matches or an error occurs; errors are
    ''' recorded, not thrown.
    ''' </summary>
    Public Function Get_PR_InvoiceReturnH_ID(ByVal RowID_ As Int64) As Int64
        Dim Cnn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Sc As New SqlClient.SqlCommand
        Dim Value As Int64 = -1

        Try

            Dim SqlStr As String = ""
            SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SqlStr &= "SELECT PR_InvoiceReturnH_ID " & vbCrLf
            SqlStr &= "FROM PR_InvoiceReturnIncrease A" & vbCrLf
            SqlStr &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SqlStr &= "" & vbCrLf
            Cnn.Open()
            With Sc
                .Connection = Cnn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ' ExecuteScalar gives Nothing when no row matches, and -1 is the fallback handed to
            ' GetNumericValue for that case.
            Value = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Sc.ExecuteScalar, -1), Int64)

        Catch SqlExp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_PR_InvoiceReturnH_ID"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_PR_InvoiceReturnH_ID"
            End With
        Finally
            Sc = Nothing
            If Cnn.State = ConnectionState.Open Then Cnn.Close()
        End Try
        Return Value
    End Function

    ''' <summary>
    ''' Sums IncreaseTot over a header's rows; for example, rows of 150 and 50 give 200. A header
    ''' with no rows gives 0 through ISNULL. An error leaves the initial -1, which tells a failure
    ''' apart from an empty header.
    ''' </summary>
    Public Function Get_Sum_IncreaseTot(ByVal PR_InvoiceReturnH_ID_ As Int64) As Decimal
        Dim Cnn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Sc As New SqlClient.SqlCommand
        Dim Value As Decimal = -1

        Try

            Dim SqlStr As String = ""
            SqlStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SqlStr &= "SELECT ISNULL(SUM(A.IncreaseTot),0) " & vbCrLf
            SqlStr &= "FROM PR_InvoiceReturnIncrease A" & vbCrLf
            SqlStr &= "WHERE (A.PR_InvoiceReturnH_ID = @PR_InvoiceReturnH_ID)" & vbCrLf
            SqlStr &= "" & vbCrLf
            Cnn.Open()
            With Sc
                .Connection = Cnn
                ' No CommandTimeout is set, so the SqlCommand default of 30 seconds applies,
                ' unlike the 2000 used by the other reads.
                .CommandType = CommandType.Text
                .CommandText = SqlStr
                .Parameters.AddWithValue("@PR_InvoiceReturnH_ID", PR_InvoiceReturnH_ID_)
            End With
            ' The fallback here is 0, matching the ISNULL default in the query.
            Value = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Sc.ExecuteScalar, 0)

        Catch SqlExp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_Sum_IncreaseTot"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_Sum_IncreaseTot"
            End With
        Finally
            Sc = Nothing
            If Cnn.State = ConnectionState.Open Then Cnn.Close()
        End Try
        Return Value
    End Function


End Class
End Namespace
