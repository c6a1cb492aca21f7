' Provides data access for the PR_InvoiceDecreaseType table: inserting, updating and deleting
' rows, reading them back, and checking name uniqueness, all tied to the current company held in
' PublicVariables. Insert_, Update_ and Delete_ build their commands through
' WelmeviaSQL.SQL_Builder and run them on the Connection and Transaction set through the
' two-argument constructor or the properties, so these must be assigned before any write. The
' select methods and IsUnique_RowName open and close their own connection from
' PublicVariables.CnString instead. Every failure is recorded in PublicVariables.Err_; the write
' methods and the uniqueness check then return False, while the select methods rethrow.
Imports ERP_Common
Imports WelmeviaLibrary
Imports System.Data.SqlClient
Namespace Purchase

	Public Class PR_InvoiceDecreaseType
		''' <summary>
		''' Prefix for the ErrRutine text each catch block records, followed by the method name,
		''' e.g. ERP_DatabaseLayer.Purchase.PR_InvoiceDecreaseType.Insert_.
		''' </summary>
		Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.PR_InvoiceDecreaseType."
		Public Const TableName_ As String = "PR_InvoiceDecreaseType"
	
		Public Const RowID As String = "RowID"
		Public Const GN_Company_ID As String = "GN_Company_ID"
		Public Const RowName As String = "RowName"
		Public Const IsActive As String = "IsActive"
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

		''' <summary>
		''' Used by the three write methods only; the select methods ignore it.
		''' </summary>
		Private Transaction_ As SqlClient.SqlTransaction
		Public Property Transaction() As SqlClient.SqlTransaction
			Get
				Return Transaction_
			End Get
			Set(ByVal Value As SqlClient.SqlTransaction)
				Transaction_ = Value
			End Set
		End Property

		Private Connection_ As SqlClient.SqlConnection
		Public Property Connection() As SqlClient.SqlConnection
			Get
				Return Connection_
			End Get
			Set(ByVal Value As SqlClient.SqlConnection)
				Connection_ = Value
			End Set
		End Property

		Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
			Transaction_ = _Transaction
			Connection_ = _Connection
		End Sub
		'-----------------------------------------------------------------
		Public Sub New()
		End Sub
		'-----------------------------------------------------------------
		'Insert
		Public Function Insert_(ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
			' Stays False unless ExecuteNonQuery completes, so any exception from building or
			' running the command gives False with its details in PublicVariables.Err_.
			Dim IsSuccess As Boolean = False
			Dim SQL_cmd As New SqlClient.SqlCommand
			Try
				Dim FDateInsert_ As String = ""
				Dim CurrentCompanyInfo_RowID_ As Integer = 0
				Dim CurrentUserInfo_RowID_ As Integer = 0
				Dim FTimeInsert_ As String = ""
				Dim Columns_() As Object
				Dim Values_() As Object


				' Company and inserting user come from session state, not from the caller; the
				' date text comes from FarsiDate.strFarsiDate and the time from MyFormatTime.
				CurrentCompanyInfo_RowID_ = PublicVariables.CurrentCompanyInfo_.RowID
				CurrentUserInfo_RowID_ = PublicVariables.CurrentUserInfo_.RowID
				FDateInsert_ = FarsiDate.strFarsiDate
				FTimeInsert_ = Common.Common.MyFormatTime()


				' Columns_ and Values_ pair up by position, so both arrays must keep the same
				' order and length; IsActive, the server timestamps and RowUpdateVersion are not
				' written here.
				Columns_ = {GN_Company_ID, RowName, RowDesc, UniqueIdentifierValue, InsertedBy, FDateInsert, FTimeInsert}
				Values_ = {CurrentCompanyInfo_RowID_, RowName_, RowDesc_, UniqueIdentifierValue_, CurrentUserInfo_RowID_, FDateInsert_, FTimeInsert_}
				SQL_cmd = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Columns_, Values_)
				With SQL_cmd
					.Connection = Connection_
					.Transaction = Transaction_
					.CommandTimeout = 300
				End With
				SQL_cmd.ExecuteNonQuery()
				IsSuccess = True

			Catch ex As SqlException
				PublicVariables.Err_.ErrDesc = ex.Message
				PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
				PublicVariables.Err_.ErrRutine = ClassFullName_ & "Insert_"

			Catch ex As Exception
				PublicVariables.Err_.ErrDesc = Err.Description
				PublicVariables.Err_.ErrNumber = Err.Number
				PublicVariables.Err_.ErrRutine = ClassFullName_ & "Insert_"


			Finally
				SQL_cmd.Dispose()
			End Try
			Return IsSuccess
		End Function
		'-----------------------------------------------------------------
		'Update
		Public Function Update_(ByVal RowID_ As Long, ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal IsActive_ As Boolean) As Boolean
			Dim IsSuccess As Boolean = False
			Dim SQL_cmd As New SqlClient.SqlCommand
			Try
				Dim FDateUpdate_ As String = ""
				Dim CurrentUserInfo_RowID_ As Integer = 0
				Dim FTimeUpdate_ As String = ""
				Dim UpdaterServerDateTime As String
				Dim RowUpdateVersion_ As String
				Dim Columns_() As Object
				Dim Values_() As Object


				' Only the updater and update time are recorded; GN_Company_ID and the insert
				' fields are left untouched.
				CurrentUserInfo_RowID_ = PublicVariables.CurrentUserInfo_.RowID
				FDateUpdate_ = FarsiDate.strFarsiDate
				FTimeUpdate_ = Common.Common.MyFormatTime()
				' Both values are passed as marker-prefixed SQL expressions, GETDATE() and
				' RowUpdateVersion + 1, instead of client-side values; with the expression
				' applied, a row at version 3 ends at 4.
				UpdaterServerDateTime = "<<Sql_Keyword>> GETDATE() "
				RowUpdateVersion_ = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

				Columns_ = {RowName, IsActive, RowDesc, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
				Values_ = {RowName_, IsActive_, RowDesc_, CurrentUserInfo_RowID_, FDateUpdate_, FTimeUpdate_, UpdaterServerDateTime, RowUpdateVersion_}
				' The WHERE clause names a @RowID parameter that is added below; both names are
				' built from the RowID constant, so they stay in step.
				SQL_cmd = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Columns_, Values_, _
				"(" & RowID & " = @" & RowID & ")")
				With SQL_cmd
					.Connection = Connection_
					.Transaction = Transaction_
					.CommandTimeout = 300
					.Parameters.AddWithValue("@" & RowID, RowID_)
				End With
				' A RowID that matches no row updates nothing but raises no exception, so the
				' method still returns True.
				SQL_cmd.ExecuteNonQuery()
				IsSuccess = True

			Catch ex As SqlException
				PublicVariables.Err_.ErrDesc = ex.Message
				PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
				PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_"

			Catch ex As Exception
				PublicVariables.Err_.ErrDesc = Err.Description
				PublicVariables.Err_.ErrNumber = Err.Number
				PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_"


			Finally
				SQL_cmd.Dispose()
			End Try
			Return IsSuccess
		End Function
		'-----------------------------------------------------------------
		'Delete
		Public Function Delete_(ByVal RowID_ As Long) As Boolean
			Dim IsSuccess As Boolean = False
			Dim SQL_cmd As New SqlClient.SqlCommand
			Try
				Dim Columns_() As Object
				Dim Values_() As Object

				' RowID is the only column handed to the delete builder; no company column is
				' included.
				Columns_ = {RowID}
				Values_ = {RowID_}
				SQL_cmd = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, Columns_, Values_)
				With SQL_cmd
					.Connection = Connection_
					.Transaction = Transaction_
					.CommandTimeout = 300
				End With
				' As with Update_, deleting a RowID that does not exist still returns True.
				SQL_cmd.ExecuteNonQuery()
				IsSuccess = True

			Catch ex As SqlException
				PublicVariables.Err_.ErrDesc = ex.Message
				PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
				PublicVariables.Err_.ErrRutine = ClassFullName_ & "Delete_"

			Catch ex As Exception
				PublicVariables.Err_.ErrDesc = Err.Description
				PublicVariables.Err_.ErrNumber = Err.Number
				PublicVariables.Err_.ErrRutine = ClassFullName_ & "Delete_"


			Finally
				SQL_cmd.Dispose()
			End Try
			Return IsSuccess
		End Function
		'-----------------------------------------------------------------
		'Select_By_RowID
		Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
			Dim Ds_ As New DataSet
			Dim SQL_Da As New SqlClient.SqlDataAdapter
			' A new connection from CnString is used, so this read runs outside Transaction_.
			Dim SQL_Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
			Dim SQL_cmd As New SqlClient.SqlCommand
			Try
				SQL_Cn.Open()
				' Filters by RowID only, with no company condition, at the connection's default
				' isolation level.
				SQL_cmd = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, (" RowID = @RowID"))
				With SQL_cmd
					.Connection = SQL_Cn
					.CommandTimeout = 2000
					.Parameters.AddWithValue("@RowID", RowID_)
				End With
				SQL_Da.SelectCommand = SQL_cmd
				SQL_Da.Fill(Ds_)

			Catch ex As SqlException
				With PublicVariables.Err_
					.ErrDesc = ex.Message
					.ErrNumber = Err.Number & "/" & ex.ErrorCode
					.ErrRutine = ClassFullName_ & "Select_By_RowID"
				End With
				' Unlike the write methods, the error is recorded and then rethrown, so the Return
				' below is reached only after a successful Fill.
				Throw
			Catch ex As Exception
				With PublicVariables.Err_
					.ErrDesc = Err.Description
					.ErrNumber = Err.Number
					.ErrRutine = ClassFullName_ & "Select_By_RowID"
				End With
				Throw

			Finally
				SQL_cmd.Dispose()
				SQL_Da.Dispose()
				If SQL_Cn.State = ConnectionState.Open Then
					SQL_Cn.Close()
				End If
			End Try
			' A RowID that matches nothing yields Tables(0) with zero rows rather than Nothing.
			Return Ds_.Tables(0)
		End Function
		'-----------------------------------------------------------------
		'Select_All
		Public Function Select_All(ByVal IsActive_ As ERP_Common.Enums.IsActive, ByVal Where_ As String) As DataTable
			Dim Ds_ As New DataSet
			Dim SQL_Da As New SqlClient.SqlDataAdapter
			Dim SQL_Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
			Dim SQL_cmd As New SqlClient.SqlCommand

			Try
				' An IsActive_ value outside the three cases keeps the condition empty, the same
				' as All.
				Dim ConditionStr_ As String = ""
				Select Case IsActive_
					Case Enums.IsActive.All
						ConditionStr_ = ""
					Case Enums.IsActive.YesActive
						ConditionStr_ = "and (A.IsActive=1)"
					Case Enums.IsActive.NotActive
						ConditionStr_ = "and (A.IsActive=0)"
				End Select
				' The inner query joins SC_UserInfo twice so each row carries the inserting and
				' updating user names as InsertedBy_N and UpdatedBy_N; LEFT JOIN keeps rows whose
				' user ids have no match or are null.
				Dim StrSQL_1 As String = ""
				StrSQL_1 += "SELECT A.*" & vbCrLf
				StrSQL_1 += ",U1.RowName AS InsertedBy_N" & vbCrLf
				StrSQL_1 += ",U2.RowName AS UpdatedBy_N" & vbCrLf
				StrSQL_1 += "FROM PR_InvoiceDecreaseType A " & vbCrLf
				StrSQL_1 += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
				StrSQL_1 += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
				StrSQL_1 += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
				StrSQL_1 += ConditionStr_ & vbCrLf

				' Wrapping the inner query as Q lets Where_ filter on the joined name columns as
				' well as table columns. Where_ is appended verbatim after WHERE (1=1), so it must
				' be empty or begin with AND/OR; e.g. YesActive with "AND Q.RowDesc IS NULL" gives
				' ...(A.GN_Company_ID = @GN_Company_ID) and (A.IsActive=1))Q WHERE (1=1) AND
				' Q.RowDesc IS NULL.
				Dim StrSQL_ As String = ""
				' The READ UNCOMMITTED setting applies to this connection's session, so the list
				' can include rows from transactions not yet committed.
				StrSQL_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
				StrSQL_ += "SELECT * FROM " & vbCrLf
				StrSQL_ += "(" & StrSQL_1 & ")" & "Q" & vbCrLf
				StrSQL_ += "WHERE (1=1) " & vbCrLf
				StrSQL_ += Where_ & vbCrLf
				StrSQL_ += "" & vbCrLf
				SQL_Cn.Open()
				With SQL_cmd
					.Connection = SQL_Cn
					.CommandTimeout = 2000
					.CommandType = CommandType.Text
					.CommandText = StrSQL_
					.Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
				End With
				SQL_Da.SelectCommand = SQL_cmd
				SQL_Da.Fill(Ds_)

			Catch ex As SqlException
				With PublicVariables.Err_
					.ErrDesc = ex.Message
					.ErrNumber = Err.Number & "/" & ex.ErrorCode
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
				SQL_cmd.Dispose()
				SQL_Da.Dispose()
				If SQL_Cn.State = ConnectionState.Open Then
					SQL_Cn.Close()
				End If
			End Try
			Select_All = Ds_.Tables(0)
		End Function
		'-------------------------------------------------------------------------
		'IsUnique_RowName
		Public Function IsUnique_RowName(ByVal RowName_ As String, ByVal RowID_ As Int64) As Boolean
			' Starts False and becomes True only on a zero count, so any failure reports the name
			' as not unique.
			Dim IsUnique_ As Boolean = False
			Dim SQL_Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
			Dim SQL_cmd As New SqlClient.SqlCommand
			Try
				Dim RecordCount_ As Int64
				Dim StrSQL_ As String = ""
				StrSQL_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
				StrSQL_ += "SELECT COUNT(*) " & vbCrLf
				StrSQL_ += "FROM PR_InvoiceDecreaseType A" & vbCrLf
				StrSQL_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
				' A row conflicts if its RowName equals the given text or either of the
				' GetFarsi/GetArabic forms of it, which are computed below.
				StrSQL_ += "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
				StrSQL_ += "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
				StrSQL_ += "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf
				' Excluding RowID_ lets an edited row keep its own name; for a new row, pass a
				' RowID that no row has.
				StrSQL_ += "AND (A.RowID <> @RowID)" & vbCrLf
				StrSQL_ += "" & vbCrLf
				SQL_Cn.Open()
				With SQL_cmd
					.Connection = SQL_Cn
					.CommandTimeout = 2000
					.CommandType = CommandType.Text
					.CommandText = StrSQL_
					.Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
					.Parameters.AddWithValue("@RowName", RowName_)
					.Parameters.AddWithValue("@RowName_Farsi", WelmeviaValidation.Validating.GetFarsi(RowName_))
					.Parameters.AddWithValue("@RowName_Arabic", WelmeviaValidation.Validating.GetArabic(RowName_))
					.Parameters.AddWithValue("@RowID", RowID_)
				End With
				RecordCount_ = 0
				' ExecuteScalar's count goes through GetNumericValue with 0 as the fallback; e.g.
				' one other row in the company with the same name gives 1, and the method returns
				' False.
				RecordCount_ = WelmeviaValidation.Validating.GetNumericValue(SQL_cmd.ExecuteScalar, 0D)

				If RecordCount_ = 0 Then
					IsUnique_ = True
				Else
					IsUnique_ = False
				End If


			Catch ex As SqlException
				PublicVariables.Err_.ErrDesc = ex.Message
				PublicVariables.Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
				PublicVariables.Err_.ErrRutine = ClassFullName_ & "IsUnique_RowName"

			Catch ex As Exception
				PublicVariables.Err_.ErrDesc = Err.Description
				PublicVariables.Err_.ErrNumber = Err.Number
				PublicVariables.Err_.ErrRutine = ClassFullName_ & "IsUnique_RowName"

			Finally
				' The command is released by dropping the reference, and the connection is closed
				' only if Open succeeded.
				SQL_cmd = Nothing
				If SQL_Cn.State = ConnectionState.Open Then
					SQL_Cn.Close()
				End If
			End Try
			IsUnique_RowName = IsUnique_
		End Function
		'-----------------------------------------------------------------
	End Class 'PR_InvoiceDecreaseType
End Namespace
