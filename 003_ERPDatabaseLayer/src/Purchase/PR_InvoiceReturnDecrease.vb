' Reads and writes the rows of PR_InvoiceReturnDecrease that belong to one invoice return header,
' each row holding a decrease type, a percent-or-price choice, a percent and a total. Insert_ and
' Delete_ run on the caller's connection and transaction and then call
' PR_InvoiceReturnD.Update_SummurizeInHeader for the affected header, so Transaction and
' Connection must be set before either is called. The read methods open their own connection from
' PublicVariables.CnString and read with READ UNCOMMITTED. Failures are written to the shared
' PublicVariables.Err_ object: writes then return False, selects rethrow, and the scalar getters
' return -1.
Imports ERP_Common
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL

Namespace Purchase
	Public Class PR_InvoiceReturnDecrease
		''' <summary>
		''' Prefix joined with the method name to fill ErrRutine, so a logged error names the class
		''' and the routine.
		''' </summary>
		Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.PR_InvoiceReturnDecrease."
#Region " Table And Columns Name "
		''' <summary>
		''' Column-name constants shared by the insert arrays, the delete key and the select
		''' filters, so SQL text and code use the same spelling.
		''' </summary>
		Public Const TableName_ As String = "PR_InvoiceReturnDecrease"
		Public Const RowID As String = "RowID"
		Public Const GN_Company_ID As String = "GN_Company_ID"
		Public Const PR_InvoiceReturnH_ID As String = "PR_InvoiceReturnH_ID"
		Public Const PR_InvoiceDecreaseType_ID As String = "PR_InvoiceDecreaseType_ID"
		Public Const PR_Fix_PercentOrPrice_ID As String = "PR_Fix_PercentOrPrice_ID"
		Public Const DecreasePercent As String = "DecreasePercent"
		Public Const DecreaseTot As String = "DecreaseTot"
		Public Const RowDesc As String = "RowDesc"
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
#End Region
		''' <summary>
		''' Supplied by the caller and used only by Insert_ and Delete_; the select methods ignore
		''' both and open their own connection.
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
		''' Use this overload (or set both properties) before writing, because the writes assign
		''' these values to the command unchanged.
		''' </summary>
		Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
			Transaction_ = _Transaction
			Connection_ = _Connection
		End Sub
		Public Sub New()
		End Sub
		Public Function Insert_( _
			ByVal PR_InvoiceReturnH_ID_ As Long, _
			ByVal PR_InvoiceDecreaseType_ID_ As Long, _
			ByVal PR_Fix_PercentOrPrice_ID_ As Integer, _
			ByVal DecreasePercent_ As Decimal, _
			ByVal DecreaseTot_ As Decimal, _
			ByVal RowDesc_ As String, _
			ByVal UniqueIdentifierValue_ As String _
			) As Boolean

			' Stays False on every failure path, including a header update that fails after the
			' row was already written.
			Dim IsInsertSuccessfull_ As Boolean = False
			Dim Command_ As New SqlClient.SqlCommand

			Try
				' Company, user, date and time come from shared application state rather than from
				' parameters, so callers cannot set them.
				Dim _CompanyID As Integer = PublicVariables.CurrentCompanyInfo_.RowID
				Dim _UserID As Integer = PublicVariables.CurrentUserInfo_.RowID
				Dim _FDateInsert As String = FarsiDate.strFarsiDate
				Dim _FTimeInsert As String = Common.Common.MyFormatTime
				' Names and values are paired by position, eleven of each; adding a column means
				' adding it at the same index in both arrays.
				Dim InsertColumnNames_ As Object() = New Object() {GN_Company_ID, _
																   PR_InvoiceReturnH_ID, _
																   PR_InvoiceDecreaseType_ID, _
																   PR_Fix_PercentOrPrice_ID, _
																   DecreasePercent, _
																   DecreaseTot, _
																   RowDesc, _
																   InsertedBy, _
																   FDateInsert, _
																   FTimeInsert, _
																   UniqueIdentifierValue}
				Dim InsertColumnValues_ As Object() = New Object() {_CompanyID, _
																	PR_InvoiceReturnH_ID_, _
																	PR_InvoiceDecreaseType_ID_, _
																	PR_Fix_PercentOrPrice_ID_, _
																	DecreasePercent_, _
																	DecreaseTot_, _
																	RowDesc_, _
																	_UserID, _
																	_FDateInsert, _
																	_FTimeInsert, _
																	UniqueIdentifierValue_}
				Command_ = SQL_Builder.Build_Insert_Command(TableName_, InsertColumnNames_, InsertColumnValues_)
				With Command_
					.Connection = Connection_
					.Transaction = Transaction_
					' Timeout in seconds: 5 * 60 = 300.
					.CommandTimeout = 5 * 60
				End With
				' The row is written inside the caller's transaction, so if the following header
				' update fails the caller is the one who must roll it back.
				Command_.ExecuteNonQuery()

				'---- Update_SummurizeInHeader ----
				Dim ReturnD_ As New PR_InvoiceReturnD(Transaction_, Connection_)
				' Recomputes the header's summary after the new row exists; a False result leaves
				' the function returning False.
				If Not ReturnD_.Update_SummurizeInHeader(PR_InvoiceReturnH_ID_) Then Exit Function


				IsInsertSuccessfull_ = True

			Catch ex1 As SqlClient.SqlException
				' Err.Number joined with the SQL error code, for example "5/-2146232060", so both
				' identifiers are kept in one string.
				Dim Err_ As AppErrors = PublicVariables.Err_
				Err_.ErrDesc = ex1.Message
				Err_.ErrNumber = Err.Number & "/" & ex1.ErrorCode
				Err_.ErrRutine = ClassFullName_ & "Insert_"
			Catch Exp_ As Exception
				Dim Err_ As AppErrors = PublicVariables.Err_
				Err_.ErrDesc = Err.Description
				Err_.ErrNumber = Err.Number
				Err_.ErrRutine = ClassFullName_ & "Insert_"
			Finally
				Command_.Dispose()
			End Try

			Return IsInsertSuccessfull_
		End Function
		''' <summary>
		''' Deletes one row by RowID and then refreshes the summary of the header that row belonged
		''' to.
		''' </summary>
		Public Function Delete_( _
			ByVal RowID_ As Long _
		) As Boolean

			Dim IsDeleteSuccessfull_ As Boolean = False
			Dim Command_ As New SqlClient.SqlCommand

			Try

				' Only RowID is used as the key, so exactly the row with that ID is targeted.
				Dim KeyColumnNames_ As Object() = New Object() {RowID}
				Dim KeyColumnValues_ As Object() = New Object() {RowID_}
				Command_ = SQL_Builder.Build_Delete_Command(TableName_, KeyColumnNames_, KeyColumnValues_)
				With Command_
					.Connection = Connection_
					.Transaction = Transaction_
					.CommandTimeout = 5 * 60
				End With
				'---- Get_PR_InvoiceReturnH_ID ----
				Dim PR_InvoiceReturnH_ID_ As Long = Get_PR_InvoiceReturnH_ID(RowID_)

				Command_.ExecuteNonQuery()

				'---- Update_SummurizeInHeader ----
				Dim ReturnD_ As New PR_InvoiceReturnD(Transaction_, Connection_)
				' Runs with the header ID found above; if the lookup gave -1, this call receives
				' -1.
				If Not ReturnD_.Update_SummurizeInHeader(PR_InvoiceReturnH_ID_) Then Exit Function

				IsDeleteSuccessfull_ = True

			Catch ex1 As SqlClient.SqlException
				Dim Err_ As AppErrors = PublicVariables.Err_
				Err_.ErrDesc = ex1.Message
				Err_.ErrNumber = Err.Number & "/" & ex1.ErrorCode
				Err_.ErrRutine = ClassFullName_ & "Delete_"
			Catch Exp_ As Exception
				Dim Err_ As AppErrors = PublicVariables.Err_
				Err_.ErrDesc = Err.Description
				Err_.ErrNumber = Err.Number
				Err_.ErrRutine = ClassFullName_ & "Delete_"
			Finally
				Command_.Dispose()
			End Try

			Return IsDeleteSuccessfull_
		End Function
		''' <summary>
		''' Returns every column of the single row with the given RowID; the table is empty when no
		''' row matches.
		''' </summary>
		Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
			Dim MyCmd As New SqlClient.SqlCommand
			Dim Da_ As New SqlClient.SqlDataAdapter
			Dim Ds_ As New DataSet
			Dim Cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
			Dim Result_ As DataTable

			Try
				Cn_.Open()

				MyCmd = SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @RowID")
				With MyCmd
					.Connection = Cn_
					.CommandTimeout = 5 * 60
					' Passed as a parameter, so the ID value never becomes part of the SQL text.
					.Parameters.AddWithValue("@RowID", RowID_)
				End With
				Da_.SelectCommand = MyCmd
				Da_.Fill(Ds_)
			Catch ex1 As SqlClient.SqlException
				Dim Err_ As AppErrors = PublicVariables.Err_
				Err_.ErrDesc = ex1.Message
				Err_.ErrNumber = Err.Number & "/" & ex1.ErrorCode
				Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
				' Rethrown after recording, so the return below runs only when Fill succeeded.
				Throw
			Catch Exp_ As Exception
				Dim Err_ As AppErrors = PublicVariables.Err_
				Err_.ErrDesc = Err.Description
				Err_.ErrNumber = Err.Number
				Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
				Throw
			Finally
				MyCmd.Dispose()
				Da_.Dispose()
				If Cn_.State = ConnectionState.Open Then Cn_.Close()
			End Try

			' Fill always creates the first table on success, even with zero rows.
			Result_ = Ds_.Tables(0)
			Return Result_
		End Function
		''' <summary>
		''' Returns the header's rows with the display names of their decrease type and
		''' percent-or-price choice added, filtered further by Where_.
		''' </summary>
		Public Function Select_All(ByVal PR_InvoiceReturnH_ID_ As Long, ByVal Where_ As String) As DataTable
			Dim MyCmd As New SqlClient.SqlCommand
			Dim Da_ As New SqlClient.SqlDataAdapter
			Dim Ds_ As New DataSet
			Dim Cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
			Dim Result_ As DataTable

			Try

				Dim CommandOptions_ As String = ""
				Dim CoreSQL_ As String = ""
				CoreSQL_ &= "SELECT A.*" & vbCrLf
				CoreSQL_ &= ",IDT.RowName AS PR_InvoiceDecreaseType_ID_N" & vbCrLf
				CoreSQL_ &= ",FPOP.RowName AS PR_Fix_PercentOrPrice_ID_N" & vbCrLf

				CoreSQL_ &= "FROM PR_InvoiceReturnDecrease A " & vbCrLf

				' INNER JOINs, so a row whose type or percent-or-price ID has no matching lookup
				' row is left out of the result.
				CoreSQL_ &= "INNER JOIN PR_InvoiceDecreaseType IDT ON A.PR_InvoiceDecreaseType_ID = IDT.RowID" & vbCrLf
				CoreSQL_ &= "INNER JOIN PR_Fix_PercentOrPrice FPOP ON A.PR_Fix_PercentOrPrice_ID = FPOP.RowID" & vbCrLf

				CoreSQL_ &= "WHERE (A.PR_InvoiceReturnH_ID = @PR_InvoiceReturnH_ID)" & vbCrLf
				CoreSQL_ &= "" & vbCrLf

				Dim FinalSQL_ As String = ""
				FinalSQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
				FinalSQL_ &= CommandOptions_ & vbCrLf
				FinalSQL_ &= "SELECT * FROM " & vbCrLf
				' The core query is wrapped as derived table Q so the Where_ text can filter on
				' the added alias columns such as PR_InvoiceDecreaseType_ID_N.
				FinalSQL_ &= "(" & CoreSQL_ & ")Q" & vbCrLf
				' (1=1) lets Where_ be appended as is; it must be empty or begin with a
				' connective, for example "AND DecreaseTot > 0".
				FinalSQL_ &= "WHERE (1=1) " & vbCrLf
				FinalSQL_ &= Where_ & vbCrLf
				FinalSQL_ &= "" & vbCrLf

				Cn_.Open()
				With MyCmd
					.Connection = Cn_
					.CommandTimeout = 5 * 60
					.CommandType = CommandType.Text
					.CommandText = FinalSQL_
					.Parameters.AddWithValue("@PR_InvoiceReturnH_ID", PR_InvoiceReturnH_ID_)
				End With

				Da_.SelectCommand = MyCmd
				Da_.Fill(Ds_)

			Catch ex1 As SqlClient.SqlException
				Dim Err_ As AppErrors = PublicVariables.Err_
				Err_.ErrDesc = ex1.Message
				Err_.ErrNumber = Err.Number & "/" & ex1.ErrorCode
				Err_.ErrRutine = ClassFullName_ & "Select_All"
				Throw
			Catch Exp_ As Exception
				Dim Err_ As AppErrors = PublicVariables.Err_
				Err_.ErrDesc = Err.Description
				Err_.ErrNumber = Err.Number
				Err_.ErrRutine = ClassFullName_ & "Select_All"
				Throw
			Finally
				MyCmd.Dispose()
				Da_.Dispose()
				If Cn_.State = ConnectionState.Open Then Cn_.Close()
			End Try

			Result_ = Ds_.Tables(0)
			Return Result_
		End Function

		''' <summary>
		''' Finds the header ID of a decrease row; -1 means no row or an error.
		''' </summary>
		Public Function Get_PR_InvoiceReturnH_ID(ByVal RowID_ As Long) As Long
			Dim MyCmd As New SqlClient.SqlCommand
			Dim Cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
			Dim Result_ As Long = -1

			Try
				Dim FinalSQL_ As String = ""
				FinalSQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
				FinalSQL_ &= "SELECT PR_InvoiceReturnH_ID " & vbCrLf
				FinalSQL_ &= "FROM PR_InvoiceReturnDecrease A" & vbCrLf
				FinalSQL_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
				FinalSQL_ &= "" & vbCrLf

				Cn_.Open()
				With MyCmd
					.Connection = Cn_
					' 2000 seconds, unlike the 300 used elsewhere in this class.
					.CommandTimeout = 2000
					.CommandType = CommandType.Text
					.CommandText = FinalSQL_
					.Parameters.AddWithValue("@RowID", RowID_)
				End With

				' -1 is passed to GetNumericValue as the fallback value, matching the initial
				' value of Result_.
				Result_ = CType(WelmeviaValidation.Validating.GetNumericValue(MyCmd.ExecuteScalar, -1), Long)

			Catch ex1 As SqlClient.SqlException
				Dim Err_ As AppErrors = PublicVariables.Err_
				Err_.ErrDesc = ex1.Message
				Err_.ErrNumber = Err.Number & "/" & ex1.ErrorCode
				Err_.ErrRutine = ClassFullName_ & "Get_PR_InvoiceReturnH_ID"
			Catch Exp_ As Exception
				Dim Err_ As AppErrors = PublicVariables.Err_
				Err_.ErrDesc = Err.Description
				Err_.ErrNumber = Err.Number
				Err_.ErrRutine = ClassFullName_ & "Get_PR_InvoiceReturnH_ID"
			Finally
				' The command is only released here, not disposed; the connection is closed if it
				' was opened.
				MyCmd = Nothing
				If Cn_.State = ConnectionState.Open Then Cn_.Close()
			End Try

			Return Result_
		End Function
		''' <summary>
		''' Totals DecreaseTot over all rows of one header, for example rows of 1500.00 and 250.50
		''' give 1750.50.
		''' </summary>
		Public Function Get_Sum_DecreaseTot(ByVal PR_InvoiceReturnH_ID_ As Long) As Decimal
			Dim MyCmd As New SqlClient.SqlCommand
			Dim Cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
			' Left at -1 only when an exception is caught, because the query itself never returns
			' NULL.
			Dim Result_ As Decimal = -1

			Try
				Dim FinalSQL_ As String = ""
				FinalSQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
				' ISNULL turns the NULL of a SUM over no rows into 0, so a header without
				' decreases yields 0 rather than -1.
				FinalSQL_ &= "SELECT ISNULL(SUM(A.DecreaseTot),0) " & vbCrLf
				FinalSQL_ &= "FROM PR_InvoiceReturnDecrease A" & vbCrLf
				FinalSQL_ &= "WHERE (A.PR_InvoiceReturnH_ID = @PR_InvoiceReturnH_ID)" & vbCrLf
				FinalSQL_ &= "" & vbCrLf

				' No CommandTimeout is set here, so SqlCommand's default of 30 seconds applies.
				Cn_.Open()
				With MyCmd
					.Connection = Cn_
					.CommandType = CommandType.Text
					.CommandText = FinalSQL_
					.Parameters.AddWithValue("@PR_InvoiceReturnH_ID", PR_InvoiceReturnH_ID_)
				End With

				Result_ = WelmeviaValidation.Validating.GetNumericValue(MyCmd.ExecuteScalar, Decimal.Zero)

			Catch ex1 As SqlClient.SqlException
				Dim Err_ As AppErrors = PublicVariables.Err_
				Err_.ErrDesc = ex1.Message
				Err_.ErrNumber = Err.Number & "/" & ex1.ErrorCode
				Err_.ErrRutine = ClassFullName_ & "Get_Sum_DecreaseTot"
			Catch Exp_ As Exception
				Dim Err_ As AppErrors = PublicVariables.Err_
				Err_.ErrDesc = Err.Description
				Err_.ErrNumber = Err.Number
				Err_.ErrRutine = ClassFullName_ & "Get_Sum_DecreaseTot"
			Finally
				MyCmd = Nothing
				If Cn_.State = ConnectionState.Open Then Cn_.Close()
			End Try

			Return Result_
		End Function
	End Class
End Namespace
