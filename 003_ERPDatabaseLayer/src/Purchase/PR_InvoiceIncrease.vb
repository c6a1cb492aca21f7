' Reads and writes the additional-charge rows attached to a purchase invoice header in the
' PR_InvoiceIncrease table, using SQL commands produced by SQL_Builder. Insert_ and Delete_ run on
' the connection and transaction held by the instance, and each then asks PR_InvoiceD to recompute
' the header totals on that same transaction. The select and lookup methods instead open their own
' short-lived connection from PublicVariables.CnString. Every method records failures in
' PublicVariables.Err_; the writers and lookups swallow the exception, while the selects rethrow
' it.
Imports ERP_Common
Namespace Purchase
Public Class PR_InvoiceIncrease

	''' <summary>
	''' Prefixed to a method name to fill ErrRutine, e.g. "...PR_InvoiceIncrease.Insert_".
	''' </summary>
	Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.PR_InvoiceIncrease."
	Public Const TableName_ As String = "PR_InvoiceIncrease"
	Public Const RowID As String = "RowID"
	''' <summary>
	''' Column-name constants; they feed the builder arrays and the "@" parameter names, so each
	''' must match the table column exactly.
	''' </summary>
	Public Const GN_Company_ID As String = "GN_Company_ID", PR_InvoiceH_ID As String = "PR_InvoiceH_ID", PR_InvoiceIncreaseType_ID As String = "PR_InvoiceIncreaseType_ID", PR_Fix_PercentOrPrice_ID As String = "PR_Fix_PercentOrPrice_ID",IncreasePercent As String = "IncreasePercent", IncreaseTot As String = "IncreaseTot"
	Public Const RowDesc As String = "RowDesc", InsertedBy As String = "InsertedBy", UpdatedBy As String = "UpdatedBy", FDateInsert As String = "FDateInsert", FDateUpdate As String = "FDateUpdate"
	Public Const FTimeInsert As String = "FTimeInsert", FTimeUpdate As String = "FTimeUpdate", InsertServerDateTime As String = "InsertServerDateTime"
	Public Const UpdateServerDateTime As String = "UpdateServerDateTime", RowUpdateVersion As String = "RowUpdateVersion", UniqueIdentifierValue As String = "UniqueIdentifierValue"
	Private Transaction_ As SqlClient.SqlTransaction
	Private Connection_ As SqlClient.SqlConnection
	Public Property Transaction As SqlClient.SqlTransaction
		Get
			Return Transaction_
		End Get
		Set(value As SqlClient.SqlTransaction)
			Transaction_ = value
		End Set
	End Property
	Public Property Connection As SqlClient.SqlConnection
		Get
			Return Connection_
		End Get
		Set(value As SqlClient.SqlConnection)
			Connection_ = value
		End Set
	End Property
	''' <summary>
	''' Insert_ and Delete_ need both values; the parameterless constructor leaves them Nothing
	''' until the properties are set.
	''' </summary>
	Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
		Me.Transaction_ = _Transaction
		Me.Connection_ = _Connection
	End Sub
	Public Sub New()
	End Sub
	''' <summary>
	''' Returns True only when both the insert and the header recalculation succeed; on any
	''' exception it returns False with the details left in PublicVariables.Err_.
	''' </summary>
	Public Function Insert_(ByVal PR_InvoiceH_ID_ As Int64, ByVal PR_InvoiceIncreaseType_ID_ As Int64, ByVal PR_Fix_PercentOrPrice_ID_ As Integer, ByVal IncreasePercent_ As Decimal, ByVal IncreaseTot_ As Decimal, ByVal RowDesc_ As String, UniqueIdentifierValue_ As String) As Boolean
		Dim R As Boolean = False
		Dim Cmd As New SqlClient.SqlCommand
		Try

			' Company and inserting user come from the current session, not from the caller.
			Dim CompanyID_ As Integer = PublicVariables.CurrentCompanyInfo_.RowID
			Dim UserID_ As Integer = PublicVariables.CurrentUserInfo_.RowID
			Dim FDateInsert_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
			Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime
			' ArgCol and ArgVl are matched by position, so a column added to one array must go at
			' the same index in the other.
			Dim ArgCol() As Object = {GN_Company_ID, PR_InvoiceH_ID, PR_InvoiceIncreaseType_ID, PR_Fix_PercentOrPrice_ID,IncreasePercent, IncreaseTot, RowDesc, _
						 InsertedBy, FDateInsert, FTimeInsert, UniqueIdentifierValue}
			Dim ArgVl() As Object = {CompanyID_, PR_InvoiceH_ID_, PR_InvoiceIncreaseType_ID_, PR_Fix_PercentOrPrice_ID_, IncreasePercent_, IncreaseTot_, RowDesc_, _
						 UserID_, FDateInsert_, FTimeInsert_, UniqueIdentifierValue_}
			' The builder replaces the command created above; the Finally block disposes whichever
			' command Cmd holds at that point.
			Cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, ArgCol, ArgVl)
			With Cmd
				.Connection = Me.Connection_
				.Transaction = Me.Transaction_
				.CommandTimeout = 300
			End With
			Cmd.ExecuteNonQuery()

			'=================================================
			'محاسبه و آپدیت فرم عمده
			'=================================================
			Dim InvoiceD As New PR_InvoiceD(Me.Transaction_, Me.Connection_)

			' Runs on the same transaction, so the recalculation includes the row just written; a
			' False result skips R = True without raising an error.
			If Not InvoiceD.Update_SummurizeInHeader(PR_InvoiceH_ID_) Then Exit Try
			R = True
		Catch SqlExp As SqlClient.SqlException
			With PublicVariables.Err_
				.ErrDesc = SqlExp.Message
				.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
				.ErrRutine = ClassFullName_ & "Insert_"
			End With
		Catch Exp As Exception
			With PublicVariables.Err_
				.ErrDesc = Err.Description
				.ErrNumber = Err.Number
				.ErrRutine = ClassFullName_ & "Insert_"
			End With
		Finally
			Cmd.Dispose()
		End Try
		Return R
	End Function
	''' <summary>
	''' Deletes one row by RowID and then recomputes the totals of the invoice that owned it;
	''' returns False on failure, like Insert_.
	''' </summary>
	Public Function Delete_(ByVal RowID_ As Int64) As Boolean
		Dim R As Boolean = False
		Dim Cmd As New SqlClient.SqlCommand
		Try
			'================================================

			Dim ArgCol() As Object = {RowID}
			Dim ArgVl() As Object = {RowID_}
			Cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, ArgCol, ArgVl)
			With Cmd
				.Connection = Me.Connection_
				.Transaction = Me.Transaction_
				.CommandTimeout = 300
			End With
			'--------------------------------
			Dim PR_InvoiceH_ID_ As Int64 = Get_PR_InvoiceH_ID(RowID_)

			' The owning invoice id is looked up before this delete runs, because once the row is
			' gone the lookup can no longer find it. The lookup uses its own connection at READ
			' UNCOMMITTED, so it can still see rows written on this instance's open transaction.
			Cmd.ExecuteNonQuery()

			'=================================================
			'محاسبه و آپدیت فرم عمده
			'=================================================
			Dim InvoiceD As New PR_InvoiceD(Me.Transaction_, Me.Connection_)

			' A deleted RowID that did not exist still triggers the recalculation, using the id
			' that Get_PR_InvoiceH_ID returned for it.
			If Not InvoiceD.Update_SummurizeInHeader(PR_InvoiceH_ID_) Then Exit Try
			R = True
		Catch SqlExp As SqlClient.SqlException
			With PublicVariables.Err_
				.ErrDesc = SqlExp.Message
				.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
				.ErrRutine = ClassFullName_ & "Delete_"
			End With
		Catch Exp As Exception
			With PublicVariables.Err_
				.ErrDesc = Err.Description
				.ErrNumber = Err.Number
				.ErrRutine = ClassFullName_ & "Delete_"
			End With
		Finally
			Cmd.Dispose()
		End Try
		Return R
	End Function
	''' <summary>
	''' Opens a separate connection rather than the instance transaction and returns the first table
	''' of the result. On failure it records the error and rethrows.
	''' </summary>
	Public Function Select_By_RowID(RowID_ As Int64) As DataTable
		Dim DS As New DataSet
		Dim DA As New SqlClient.SqlDataAdapter
		Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
		Dim Cmd As New SqlClient.SqlCommand
		Try
			Cn.Open()

			' The filter uses the parameter name "@RowID", which the AddWithValue call below must
			' supply.
			Cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)
			With Cmd
				.Connection = Cn
				.CommandTimeout = 2000
				.Parameters.AddWithValue("@" & RowID, RowID_)
			End With
			DA.SelectCommand = Cmd
			DA.Fill(DS)

		Catch SqlExp As SqlClient.SqlException
			With PublicVariables.Err_
				.ErrDesc = SqlExp.Message
				.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
				.ErrRutine = ClassFullName_ & "Select_By_RowID"
			End With
			Throw
		Catch Exp As Exception
			With PublicVariables.Err_
				.ErrDesc = Err.Description
				.ErrNumber = Err.Number
				.ErrRutine = ClassFullName_ & "Select_By_RowID"
			End With
			Throw
		Finally
			Cmd.Dispose()
			DA.Dispose()
			If Cn.State = ConnectionState.Open Then Cn.Close()
		End Try
		Return DS.Tables(0)
	End Function
	''' <summary>
	''' Returns the increase rows of one invoice together with the display names of their type and
	''' fix/percent lookups. Where_ is appended as raw SQL after the fixed filter.
	''' </summary>
	Public Function Select_All(PR_InvoiceH_ID_ As Int64, Where_ As String) As DataTable
		Dim DS As New DataSet
		Dim DA As New SqlClient.SqlDataAdapter
		Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
		Dim Cmd As New SqlClient.SqlCommand
		Try
			Dim FldSt As String, QSqlSt As String, SqlSt As String
			FldSt = ""

			QSqlSt = ""
			' The inner joins drop any row whose type or fix id has no matching lookup row.
			QSqlSt &= "SELECT A.*" & vbNewLine
			QSqlSt &= ",IIT.RowName AS PR_InvoiceIncreaseType_ID_N" & vbNewLine
			QSqlSt &= ",FPOP.RowName AS PR_Fix_PercentOrPrice_ID_N" & vbNewLine
			QSqlSt &= "FROM PR_InvoiceIncrease A " & vbNewLine
			QSqlSt &= "INNER JOIN PR_InvoiceIncreaseType IIT ON A.PR_InvoiceIncreaseType_ID = IIT.RowID" & vbNewLine
			QSqlSt &= "INNER JOIN PR_Fix_PercentOrPrice FPOP ON A.PR_Fix_PercentOrPrice_ID = FPOP.RowID" & vbNewLine
			QSqlSt &= "WHERE (A.PR_InvoiceH_ID = @PR_InvoiceH_ID)" & vbNewLine
			QSqlSt &= "" & vbNewLine
			'--------------------------------
			SqlSt = ""
			SqlSt &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
			SqlSt &= FldSt & vbNewLine
			SqlSt &= "SELECT * FROM " & vbNewLine
			' The query is wrapped as derived table Q so that Where_ can also filter on the
			' computed _N name columns.
			SqlSt &= "(" & QSqlSt & ")Q" & vbNewLine
			SqlSt &= "WHERE (1=1) " & vbNewLine
			' Because this follows WHERE (1=1), Where_ must be empty or begin with a connector,
			' e.g. "AND IncreaseTot > 0".
			SqlSt &= Where_ & vbNewLine
			SqlSt &= "" & vbNewLine
			'--------------------------------
			Cn.Open()
			With Cmd
				.Connection = Cn
				.CommandTimeout = 2000
				.CommandType = CommandType.Text
				.CommandText = SqlSt
				' Supplies the @PR_InvoiceH_ID placeholder used inside the inner query.
				.Parameters.AddWithValue("@" & PR_InvoiceH_ID, PR_InvoiceH_ID_)
			End With
			DA.SelectCommand = Cmd
			DA.Fill(DS)
		Catch SqlExp As SqlClient.SqlException
			With PublicVariables.Err_
				.ErrDesc = SqlExp.Message
				.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
				.ErrRutine = ClassFullName_ & "Select_All"
			End With
			Throw
		Catch Exp As Exception
			With PublicVariables.Err_
				.ErrDesc = Err.Description
				.ErrNumber = Err.Number
				.ErrRutine = ClassFullName_ & "Select_All"
			End With
			Throw
		Finally
			Cmd.Dispose()
			DA.Dispose()
			If Cn.State = ConnectionState.Open Then Cn.Close()
		End Try
		Return DS.Tables(0)
	End Function
	''' <summary>
	''' Returns the PR_InvoiceH_ID of one increase row. R starts at -1 and keeps that value if the
	''' query throws.
	''' </summary>
	Public Function Get_PR_InvoiceH_ID(ByVal RowID_ As Int64) As Int64
		Dim R As Int64 = -1
		Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
		Dim Cmd As New SqlClient.SqlCommand
		Try

			Dim SqlSt As String = ""
			' READ UNCOMMITTED on this separate connection lets Delete_ read a row that the
			' caller's transaction has written but not yet committed.
			SqlSt &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
			SqlSt &= "SELECT PR_InvoiceH_ID " & vbNewLine
			SqlSt &= "FROM PR_InvoiceIncrease A" & vbNewLine
			SqlSt &= "WHERE (A.RowID = @RowID)" & vbNewLine
			SqlSt &= "" & vbNewLine
			'--------------------------------
			Cn.Open()
			With Cmd
				.Connection = Cn
				.CommandTimeout = 2000
				.CommandType = CommandType.Text
				.CommandText = SqlSt
				.Parameters.AddWithValue("@" & RowID, RowID_)
			End With
			R = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, -1)
		Catch SqlExp As SqlClient.SqlException
			With PublicVariables.Err_
				.ErrDesc = SqlExp.Message
				.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
				.ErrRutine = ClassFullName_ & "Get_PR_InvoiceH_ID"
			End With
		Catch Exp As Exception
			With PublicVariables.Err_
				.ErrDesc = Err.Description
				.ErrNumber = Err.Number
				.ErrRutine = ClassFullName_ & "Get_PR_InvoiceH_ID"
			End With
		Finally
			Cmd = Nothing
			If Cn.State = ConnectionState.Open Then Cn.Close()
		End Try
		Return R
	End Function
	''' <summary>
	''' Totals IncreaseTot for one invoice header. It yields -1 when the query fails, which callers
	''' can tell apart from a genuine total.
	''' </summary>
	Public Function Get_Sum_IncreaseTot(PR_InvoiceH_ID_ As Int64) As Decimal
		Dim R As Decimal = -1
		Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
		Dim Cmd As New SqlClient.SqlCommand
		Try

			Dim SqlSt As String = ""
			SqlSt &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
			' ISNULL turns the empty-set SUM into 0, so an invoice with no increase rows returns 0
			' rather than NULL, e.g. no rows gives 0 and rows of 100 and 250 give 350.
			SqlSt &= "SELECT ISNULL(SUM(A.IncreaseTot),0) " & vbNewLine
			SqlSt &= "FROM PR_InvoiceIncrease A" & vbNewLine
			SqlSt &= "WHERE (A.PR_InvoiceH_ID = @PR_InvoiceH_ID)" & vbNewLine
			SqlSt &= "" & vbNewLine
			'--------------------------------
			Cn.Open()
			With Cmd
				.Connection = Cn
				.CommandType = CommandType.Text
				.CommandText = SqlSt
				.Parameters.AddWithValue("@" & PR_InvoiceH_ID, PR_InvoiceH_ID_)
			End With
			R = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, 0)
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
			Cmd = Nothing
			If Cn.State = ConnectionState.Open Then Cn.Close()
		End Try
		Return R
	End Function
End Class
End Namespace
