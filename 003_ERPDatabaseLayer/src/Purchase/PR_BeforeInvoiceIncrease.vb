' Stores and reads the extra-charge rows of a before-invoice header, each holding a type, a
' fixed-percent-or-price choice, a percent and a total. Insert_ and Delete_ write through the
' connection and transaction the caller supplies, then have
' PR_BeforeInvoiceD.Update_SummurizeInHeader recompute the header inside that same transaction.
' The select and scalar methods open their own connection from CnString and close it when done.
' Every method records failures in the shared Err_ object. The two selects rethrow, while the
' writes return False and the scalar lookups return -1.
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_Common.States
Imports ERP_Common.DBObjects

Imports WelmeviaLibrary.Common
Imports WelmeviaLibrary.FarsiDate

Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary

Namespace Purchase
    Public Class PR_BeforeInvoiceIncrease

        ''' <summary>
        ''' Prefix for ErrRutine, so each error records the class path followed by the method name.
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceIncrease."
        Public Const TableName_ As String = "PR_BeforeInvoiceIncrease"
        '=================================
        '=================================
        Public Const RowID As String = "RowID"
        ''' <summary>
        ''' Column names of the table. They are passed as field names to SQL_Builder and, with "@"
        ''' in front, as parameter names, so each value must match the real column spelling.
        ''' </summary>
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const PR_BeforeInvoiceH_ID As String = "PR_BeforeInvoiceH_ID"
        Public Const PR_InvoiceIncreaseType_ID As String = "PR_InvoiceIncreaseType_ID"
        Public Const PR_Fix_PercentOrPrice_ID As String = "PR_Fix_PercentOrPrice_ID"

        Public Const IncreasePercent As String = "IncreasePercent"
        Public Const IncreaseTot As String = "IncreaseTot"
        Public Const RowDesc As String = "RowDesc"
        '--------
        Public Const InsertedBy As String = "InsertedBy"
        ''' <summary>
        ''' Audit columns. Insert_ writes only InsertedBy, FDateInsert, FTimeInsert and
        ''' UniqueIdentifierValue, and nothing in this class writes the others.
        ''' </summary>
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
        ''' Used only by Insert_ and Delete_ and by the header summary they call. The parameterless
        ''' constructor leaves both as Nothing, so they must be set through the properties before
        ''' any write.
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
            Set(ByVal Value As SqlConnection)
                Connection_ = Value
            End Set
        End Property

        ''' <summary>
        ''' Binds the writes to an open connection and transaction owned by the caller, who also
        ''' commits or rolls back.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Inserts one charge row for the header, then refreshes the header summary. Returns True
        ''' only when both steps succeed.
        ''' </summary>
        Public Function Insert_(ByVal PR_BeforeInvoiceH_ID_ As Int64, ByVal PR_InvoiceIncreaseType_ID_ As Int64, ByVal PR_Fix_PercentOrPrice_ID_ As Int32 _
                                , ByVal IncreasePercent_ As Decimal, ByVal IncreaseTot_ As Decimal, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean

            Dim Com_ As New SqlCommand
            ' Starts as False, so any early exit or caught exception reports failure without
            ' throwing.
            Insert_ = False

            Dim GN_Company_ID_ As Int32
            Dim InsertedBy_ As Int32
            Dim FDateInsert_ As String
            Dim FTimeInsert_ As String

            Dim ValueList_() As Object
            Dim FieldNames_() As Object

            Try
                ' Company and user come from session-wide globals rather than parameters. The
                ' insert date is the Persian-calendar string from FarsiDate, and the time comes
                ' from MyFormatTime.
                GN_Company_ID_ = CurrentCompanyInfo_.RowID
                InsertedBy_ = CurrentUserInfo_.RowID
                FDateInsert_ = FarsiDate.strFarsiDate
                FTimeInsert_ = WelmeviaLibrary.Common.Common.MyFormatTime()

                ' FieldNames_ and ValueList_ are parallel arrays that the builder pairs by
                ' position. For example, entry 4 of each is IncreasePercent and IncreasePercent_,
                ' so adding or moving a column means editing both arrays at the same index.
                FieldNames_ = New Object() {GN_Company_ID, PR_BeforeInvoiceH_ID, PR_InvoiceIncreaseType_ID, PR_Fix_PercentOrPrice_ID _
                                            , IncreasePercent, IncreaseTot, RowDesc _
                                            , InsertedBy, FDateInsert, FTimeInsert, UniqueIdentifierValue}

                ValueList_ = New Object() {GN_Company_ID_, PR_BeforeInvoiceH_ID_, PR_InvoiceIncreaseType_ID_, PR_Fix_PercentOrPrice_ID_ _
                                            , IncreasePercent_, IncreaseTot_, RowDesc_ _
                                            , InsertedBy_, FDateInsert_, FTimeInsert_, UniqueIdentifierValue_}

                Com_ = SQL_Builder.Build_Insert_Command(TableName_, FieldNames_, ValueList_)
                With Com_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' Writes get 300 seconds, while the reads below set 2000 or leave the default.
                    .CommandTimeout = 300
                End With
                Com_.ExecuteNonQuery()

                '========================================
                Dim PR_BeforeInvoiceD_ As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceD(Transaction_, Connection_)

                ' The header is recomputed in the same transaction, so it sees the row just
                ' inserted. If this fails, the function returns False but the inserted row is not
                ' undone here, so the caller must roll back.
                If PR_BeforeInvoiceD_.Update_SummurizeInHeader(PR_BeforeInvoiceH_ID_) = False Then
                    Exit Function
                End If
                '========================================

                Insert_ = True

            Catch SqlExc As SqlException
                ' The SQL error is recorded but not rethrown, so the False result is the only
                ' signal to the caller. ErrNumber joins the VB error number and the SqlException
                ' code with "/".
                With Err_
                    .ErrDesc = SqlExc.Message
                    .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With

            Catch Exc As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Finally
                Com_.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Deletes one charge row by RowID and then refreshes the summary of the header that row
        ''' belonged to. Returns True only when both steps succeed.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Int64) As Boolean
            Dim Com_ As New SqlCommand
            Delete_ = False

            Dim ValueList_() As Object
            Dim FieldNames_() As Object

            Try
                FieldNames_ = New Object() {RowID}
                ValueList_ = New Object() {RowID_}

                '========================================
                Com_ = SQL_Builder.Build_Delete_Command(TableName_, FieldNames_, ValueList_)
                With Com_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With

                ' The header id must be read before the delete, because once the row is gone it
                ' can no longer be found. The lookup runs on its own connection under READ
                ' UNCOMMITTED, so it takes no shared locks and is not blocked by the caller's open
                ' transaction. If RowID does not exist it returns -1, which is then passed to the
                ' summary update.
                Dim PR_BeforeInvoiceH_ID_ As Int64 = Get_PR_BeforeInvoiceH_ID(RowID_)
                Com_.ExecuteNonQuery()

                '========================================
                Dim PR_BeforeInvoiceD_ As New ERP_DatabaseLayer.Purchase.PR_BeforeInvoiceD(Transaction_, Connection_)

                ' Same recompute as in Insert_. A failure here leaves the delete pending in the
                ' caller's transaction.
                If PR_BeforeInvoiceD_.Update_SummurizeInHeader(PR_BeforeInvoiceH_ID_) = False Then
                    Exit Function
                End If
                '========================================

                Delete_ = True

            Catch SqlExc As SqlException
                With Err_
                    .ErrDesc = SqlExc.Message
                    .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With

            Catch Exc As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
            Finally
                Com_.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Returns every column of the one row with this RowID, or an empty table when there is
        ''' none. Errors are logged to Err_ and then rethrown.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
            Dim dt_ As New DataTable
            Dim DS_ As New DataSet

            Dim Da_ As New SqlDataAdapter
            Dim Con_ As New SqlConnection(CnString)
            Dim Com_ As New SqlCommand

            Try
                Con_.Open()

                ' The filter is parameterised as "RowID = @RowID" and bound to RowID_ in the next
                ' lines.
                Com_ = SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)
                With Com_
                    .Connection = Con_
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With

                Da_.SelectCommand = Com_
                Da_.Fill(DS_)

            Catch SqlExc As SqlException
                With Err_
                    .ErrDesc = SqlExc.Message
                    .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
                Throw

            Catch Exc As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
                Throw
            Finally
                Com_.Dispose()
                Da_.Dispose()
                If Con_.State = ConnectionState.Open Then Con_.Close()
            End Try

            ' This is reached only when the fill succeeded, because both catch blocks rethrow.
            dt_ = DS_.Tables(0)
            Return dt_
        End Function

        ''' <summary>
        ''' Lists the charge rows of one header with the display names of their increase type and
        ''' percent-or-price choice. The inner joins drop any row whose lookup id has no match in
        ''' either lookup table.
        ''' </summary>
        Public Function Select_All(ByVal PR_BeforeInvoiceH_ID_ As Int64, ByVal Where_ As String) As DataTable

            Dim DS_ As New DataSet
            Dim Da_ As New SqlDataAdapter
            Dim Con_ As New SqlConnection(CnString)
            Dim Com_ As New SqlCommand

            Try
                Dim SelectQuery_ As String = ""
                Dim OrderBy_ As String = ""
                SelectQuery_ &= "SELECT A.*" & vbCrLf

                SelectQuery_ &= ",IIT.RowName AS PR_InvoiceIncreaseType_ID_N" & vbCrLf
                SelectQuery_ &= ",FPOP.RowName AS PR_Fix_PercentOrPrice_ID_N" & vbCrLf

                SelectQuery_ &= "FROM PR_BeforeInvoiceIncrease A " & vbCrLf
                SelectQuery_ &= "INNER JOIN PR_InvoiceIncreaseType IIT ON A.PR_InvoiceIncreaseType_ID = IIT.RowID" & vbCrLf
                SelectQuery_ &= "INNER JOIN PR_Fix_PercentOrPrice FPOP ON A.PR_Fix_PercentOrPrice_ID = FPOP.RowID" & vbCrLf

                ' The header filter is a bound parameter. Only Where_ below is spliced in as text.
                SelectQuery_ &= "WHERE (A.PR_BeforeInvoiceH_ID = @" & PR_BeforeInvoiceH_ID & ")" & vbCrLf
                SelectQuery_ &= "" & vbCrLf

                ' Top_ is empty, so this line adds only a line break to the query.
                Dim Top_ As String
                Top_ = ""


                Dim Query_ As String = ""
                ' Dirty reads avoid waiting on locks held by open write transactions, at the cost
                ' of possibly seeing rows that are later rolled back.
                Query_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Query_ &= Top_ & vbCrLf
                Query_ &= "SELECT * FROM " & vbCrLf
                Query_ &= "(" & SelectQuery_ & ")Q" & vbCrLf
                ' "WHERE (1=1)" lets Where_ be appended verbatim. Where_ must therefore be empty
                ' or start with AND/OR, and it can filter on any column of Q, including the _N
                ' name aliases.
                Query_ &= "WHERE (1=1) " & vbCrLf

                Query_ &= Where_ & vbCrLf
                Query_ &= "" & vbCrLf

                Con_.Open()
                With Com_
                    .Connection = Con_
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = Query_
                    .Parameters.AddWithValue("@" & PR_BeforeInvoiceH_ID, PR_BeforeInvoiceH_ID_)
                End With

                Da_.SelectCommand = Com_
                Da_.Fill(DS_)

            Catch SqlExc As SqlException
                With Err_
                    .ErrDesc = SqlExc.Message
                    .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
                Throw

            Catch Exc As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
                Throw
            Finally
                Com_.Dispose()
                Da_.Dispose()
                If Con_.State = ConnectionState.Open Then Con_.Close()
            End Try

            Return DS_.Tables(0)
        End Function

        ''' <summary>
        ''' Returns the header id of a charge row. It returns -1 when the row is missing, when the
        ''' value cannot be read as a number, or when an error is caught and logged.
        ''' </summary>
        Public Function Get_PR_BeforeInvoiceH_ID(ByVal RowID_ As Int64) As Int64
            Dim Con_ As New SqlConnection(CnString)
            Dim Com_ As New SqlCommand
            Get_PR_BeforeInvoiceH_ID = -1

            Try

                Dim Query_ As String = ""
                Query_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Query_ &= "SELECT PR_BeforeInvoiceH_ID " & vbCrLf
                Query_ &= "FROM PR_BeforeInvoiceIncrease A" & vbCrLf
                Query_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
                Query_ &= "" & vbCrLf

                Con_.Open()
                With Com_
                    .Connection = Con_
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = Query_
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                ' ExecuteScalar gives Nothing when no row matches, and -1 is passed as the
                ' fallback for a non-numeric result.
                Get_PR_BeforeInvoiceH_ID = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(Com_.ExecuteScalar, -1))


            Catch SqlExc As SqlException
                With Err_
                    .ErrDesc = SqlExc.Message
                    .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_PR_BeforeInvoiceH_ID"
                End With

            Catch Exc As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_PR_BeforeInvoiceH_ID"
                End With
            Finally
                Com_ = Nothing
                If Con_.State = ConnectionState.Open Then Con_.Close()
            End Try
        End Function

        ''' <summary>
        ''' Sums IncreaseTot over a header's charge rows, for example 1500 and 2500 give 4000.
        ''' ISNULL makes a header with no rows return 0, so -1 appears only when an error was caught
        ''' and logged in Err_. No CommandTimeout is set, so the command uses the provider default.
        ''' </summary>
        Public Function Get_Sum_IncreaseTot(ByVal PR_BeforeInvoiceH_ID_ As Int64) As Decimal
            Dim Con_ As New SqlConnection(CnString)
            Dim Com_ As New SqlCommand
            Get_Sum_IncreaseTot = -1

            Try

                Dim Query_ As String = ""
                Query_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Query_ &= "SELECT ISNULL(SUM(A.IncreaseTot),0) " & vbCrLf
                Query_ &= "FROM PR_BeforeInvoiceIncrease A" & vbCrLf
                Query_ &= "WHERE (A.PR_BeforeInvoiceH_ID = @PR_BeforeInvoiceH_ID)" & vbCrLf
                Query_ &= "" & vbCrLf

                Con_.Open()
                With Com_
                    .Connection = Con_
                    .CommandType = CommandType.Text
                    .CommandText = Query_
                    .Parameters.AddWithValue("@" & PR_BeforeInvoiceH_ID, PR_BeforeInvoiceH_ID_)
                End With

                Get_Sum_IncreaseTot = WelmeviaValidation.Validating.GetNumericValue(Com_.ExecuteScalar, 0)


            Catch SqlExc As SqlException
                With Err_
                    .ErrDesc = SqlExc.Message
                    .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_Sum_IncreaseTot"
                End With

            Catch Exc As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_Sum_IncreaseTot"
                End With
            Finally
                Com_ = Nothing
                If Con_.State = ConnectionState.Open Then Con_.Close()
            End Try
        End Function
    End Class

End Namespace
