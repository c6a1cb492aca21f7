' Keeps a running stock quantity for each company, good and warehouse in the WH_Stock table.
' INCREASE_Stock and DECREASE_Stock first call IsExist_ for the key. If no row exists they insert
' one holding the signed amount. Otherwise they read the current amount with Get_Stock, adjust it
' in memory and write the total back with Update_. Every command runs on the Connection and
' Transaction held by the instance, so the caller supplies them and commits or rolls back itself.
' The company key always comes from PublicVariables.CurrentCompanyInfo_.RowID, and the public
' methods report errors as False, with details recorded in PublicVariables.Err_.
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports System.Data.SqlClient

Namespace Warehouse
''' <summary>
''' موجودی کالا در انبار
''' </summary>
Public Class WH_Stock
	''' <summary>
	''' Prefix joined with a method name to fill ErrRutine, e.g.
	''' "ERP_DatabaseLayer.Warehouse.WH_Stock." followed by "Insert_".
	''' </summary>
	Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Warehouse.WH_Stock."
	''' <summary>
	''' Insert_ and Update_ pass these table and column names to SQL_Builder, while the queries
	''' written out in IsExist_ and Get_Stock spell the same names directly.
	''' </summary>
	Public Const TableName_ As String = "WH_Stock"
	Public Const RowID As String = "RowID"
	Public Const GN_Company_ID As String = "GN_Company_ID"
	Public Const CM_Good_ID As String = "CM_Good_ID"
	Public Const WH_Warehouse_ID As String = "WH_Warehouse_ID"
	Public Const Stock As String = "Stock"
	Public Const RowDesc As String = "RowDesc"
	Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

	''' <summary>
	''' Every command this class builds attaches this transaction, so the existence check, the read
	''' and the write of one call all take part in the caller's transaction.
	''' </summary>
	Public Property Transaction() As SqlTransaction
		Set(ByVal Value As SqlTransaction)
			Transaction_ = Value
		End Set
		Get
			Return Transaction_
		End Get
	End Property
	Dim Transaction_ As SqlTransaction
	Public Property Connection() As SqlConnection
		Set(ByVal Value As SqlConnection)
			Connection_ = Value
		End Set
		Get
			Return Connection_
		End Get
	End Property
	Dim Connection_ As SqlConnection
	Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
		Transaction_ = _Transaction
		Connection_ = _Connection
	End Sub
	''' <summary>
	''' With this constructor Connection and Transaction stay Nothing, so both must be set through
	''' the properties before any stock method runs.
	''' </summary>
	Sub New()
	End Sub
	''' <summary>
	''' Adds Value_ to the stock of one good in one warehouse and returns True only when the insert
	''' or update ran without error. For example, an existing stock of 10 with Value_ 3 is stored as
	''' 13, and with no row yet a new row holding 3 is inserted.
	''' </summary>
	Public Function INCREASE_Stock(ByVal CM_Good_ID_ As Long, ByVal WH_Warehouse_ID_ As Long, ByVal Value_ As Decimal) As Boolean
		Dim Result As Boolean = False
		Try
			If IsExist_(CM_Good_ID_, WH_Warehouse_ID_) = False Then
				' Exit Try leaves Result False, so a failed insert reaches the caller as False,
				' with details already in PublicVariables.Err_.
				If Insert_(CM_Good_ID_, WH_Warehouse_ID_, Value_) = False Then Exit Try

			Else
				' When a transaction is supplied, the UPDLOCK read in Get_Stock makes a second
				' transaction reading the same row wait until this one ends, so two adjustments do
				' not both start from the same old value.
				Dim StockValue As Decimal = Get_Stock(CM_Good_ID_, WH_Warehouse_ID_)
				'افزایش 
				StockValue += Value_
				If Update_(CM_Good_ID_, WH_Warehouse_ID_, StockValue) = False Then Exit Try
			End If

			Result = True

		Catch Ex As SqlException
			With PublicVariables.Err_
				.ErrDesc = Ex.Message
				.ErrNumber = Err.Number & "/" & Ex.ErrorCode
				.ErrRutine = ClassFullName_ & "INCREASE_Stock"
			End With

		Catch ex As Exception
			With PublicVariables.Err_
				.ErrDesc = Err.Description
				.ErrNumber = Err.Number
				.ErrRutine = ClassFullName_ & "INCREASE_Stock"
			End With

		Finally
		End Try
		Return Result
	End Function
	''' <summary>
	''' Subtracts Value_ and checks no lower bound, so a stock of 2 minus 5 is stored as -3.
	''' </summary>
	Public Function DECREASE_Stock(ByVal CM_Good_ID_ As Long, ByVal WH_Warehouse_ID_ As Long, ByVal Value_ As Decimal) As Boolean
		Dim Result As Boolean = False
		Try
			If IsExist_(CM_Good_ID_, WH_Warehouse_ID_) = False Then
				' With no row yet, the new row starts at the negated amount, e.g. Value_ 5 inserts
				' -5, the same result the subtraction would give from zero.
				Value_ = -Value_
				If Insert_(CM_Good_ID_, WH_Warehouse_ID_, Value_) = False Then Exit Try

			Else
				Dim StockValue As Decimal = Get_Stock(CM_Good_ID_, WH_Warehouse_ID_)
				StockValue -= Value_
				'کاهش
				If Update_(CM_Good_ID_, WH_Warehouse_ID_, StockValue) = False Then Exit Try
			End If

			Result = True

		Catch Ex As SqlException
			With PublicVariables.Err_
				.ErrDesc = Ex.Message
				.ErrNumber = Err.Number & "/" & Ex.ErrorCode
				.ErrRutine = ClassFullName_ & "DECREASE_Stock"
			End With

		Catch ex As Exception
			With PublicVariables.Err_
				.ErrDesc = Err.Description
				.ErrNumber = Err.Number
				.ErrRutine = ClassFullName_ & "DECREASE_Stock"
			End With

		Finally
		End Try
		Return Result
	End Function
	''' <summary>
	''' Creates the row for the current company with the given signed amount and returns True once
	''' ExecuteNonQuery completes.
	''' </summary>
	Private Function Insert_(ByVal CM_Good_ID_ As Long, ByVal WH_Warehouse_ID_ As Long, ByVal Stock_ As Decimal) As Boolean
		Dim Result As Boolean = False
		Dim cmd As New SqlCommand
		Try
			' The two arrays are paired by position, so a column added to Fields needs its value
			' at the same index in FieldsValue.
			Dim Fields() As Object = {GN_Company_ID, CM_Good_ID, WH_Warehouse_ID, Stock}
			Dim FieldsValue() As Object = {CInt(PublicVariables.CurrentCompanyInfo_.RowID), CM_Good_ID_, WH_Warehouse_ID_, Stock_}
			cmd = SQL_Builder.Build_Insert_Command(TableName_, Fields, FieldsValue)
			With cmd
				.Connection = Connection_
				.Transaction = Transaction_
				' CommandTimeout is in seconds.
				.CommandTimeout = 300
			End With
			cmd.ExecuteNonQuery()

			Result = True

		Catch Ex As SqlException
			With PublicVariables.Err_
				.ErrDesc = Ex.Message
				.ErrNumber = Err.Number & "/" & Ex.ErrorCode
				.ErrRutine = ClassFullName_ & "Insert_"
			End With

		Catch ex As Exception
			With PublicVariables.Err_
				.ErrDesc = Err.Description
				.ErrNumber = Err.Number
				.ErrRutine = ClassFullName_ & "Insert_"
			End With

		Finally
			cmd.Dispose()
		End Try
		Return Result
	End Function
	''' <summary>
	''' Overwrites the stored amount with the total Stock_ already computed by the caller, not with
	''' a change to apply.
	''' </summary>
	Private Function Update_(ByVal CM_Good_ID_ As Long, ByVal WH_Warehouse_ID_ As Long, ByVal Stock_ As Decimal) As Boolean
		Dim Result As Boolean = False
		Dim cmd As New SqlCommand
		Try
			Dim Fields() As Object = {Stock}
			Dim FieldsValue() As Object = {Stock_}
			' The WHERE text names three parameters that are added to the command below, so their
			' names there must match these exactly.
			cmd = SQL_Builder.Build_Update_Command(TableName_, Fields, FieldsValue, "(GN_Company_ID = @GN_Company_ID) and (CM_Good_ID = @CM_Good_ID) and (WH_Warehouse_ID = @WH_Warehouse_ID)")
			With cmd
				.Connection = Connection_
				.Transaction = Transaction_
				.CommandTimeout = 300
				.Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
				.Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
				.Parameters.AddWithValue("@WH_Warehouse_ID", WH_Warehouse_ID_)

			End With
			cmd.ExecuteNonQuery()

			Result = True

		Catch Ex As SqlException
			With PublicVariables.Err_
				.ErrDesc = Ex.Message
				.ErrNumber = Err.Number & "/" & Ex.ErrorCode
				.ErrRutine = ClassFullName_ & "Update_"
			End With

		Catch ex As Exception
			With PublicVariables.Err_
				.ErrDesc = Err.Description
				.ErrNumber = Err.Number
				.ErrRutine = ClassFullName_ & "Update_"
			End With

		Finally
			cmd.Dispose()
		End Try
		Return Result
	End Function

	Private Function IsExist_(ByVal CM_Good_ID_ As Long, ByVal WH_Warehouse_ID_ As Long) As Boolean
		Dim Result As Boolean = False
		Dim cmd As New SqlCommand
		Try
			Dim Strsql As String = ""
			' Runs on the caller's connection and transaction, so it sees the rows that
			' transaction has written, and no other transaction's uncommitted rows.
			Strsql &= "SELECT COUNT(*) " & vbCrLf
			Strsql &= "FROM WH_Stock A" & vbCrLf
			Strsql &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
			Strsql &= "AND (A.CM_Good_ID =  @CM_Good_ID)" & vbCrLf
			Strsql &= "AND (A.WH_Warehouse_ID =  @WH_Warehouse_ID)" & vbCrLf
			Strsql &= "" & vbCrLf

			With cmd
				.Connection = Connection_
				.Transaction = Transaction_
				.CommandTimeout = 2000
				.CommandType = CommandType.Text
				.CommandText = Strsql
				.Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
				.Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
				.Parameters.AddWithValue("@WH_Warehouse_ID", WH_Warehouse_ID_)

			End With
			' COUNT(*) is compared with zero, so duplicate rows for the same key still count as
			' one existing record.
			Dim RowCount As Long = CLng(Validating.GetNumericValue(cmd.ExecuteScalar, 0D))
			If RowCount > 0 Then
				Result = True
			Else
				Result = False
			End If

		Catch Ex As SqlException
			' Any error is recorded and passed on, so a failed lookup is not taken as "no record".
			With PublicVariables.Err_
				.ErrDesc = Ex.Message
				.ErrNumber = Err.Number & "/" & Ex.ErrorCode
				.ErrRutine = ClassFullName_ & "IsExist_"
			End With
			Throw

		Catch ex As Exception
			With PublicVariables.Err_
				.ErrDesc = Err.Description
				.ErrNumber = Err.Number
				.ErrRutine = ClassFullName_ & "IsExist_"
			End With
			Throw

		Finally
			cmd = Nothing
		End Try
		Return Result
	End Function
	''' <summary>
	''' Returns the stored amount for the key, and both public methods call it only after IsExist_
	''' has found a row.
	''' </summary>
	Private Function Get_Stock(ByVal CM_Good_ID_ As Long, ByVal WH_Warehouse_ID_ As Long) As Decimal
		Dim Result As Decimal = 0
		Dim cmd As New SqlCommand
		Try
			Dim Strsql As String = ""
			' This reads on the caller's connection and transaction under an update lock, so the
			' value includes changes made earlier in the caller's transaction.
			Strsql &= "SELECT A.Stock " & vbCrLf
			Strsql &= "FROM WH_Stock A WITH (UPDLOCK)" & vbCrLf
			Strsql &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
			Strsql &= "AND (A.CM_Good_ID =  @CM_Good_ID)" & vbCrLf
			Strsql &= "AND (A.WH_Warehouse_ID =  @WH_Warehouse_ID)" & vbCrLf
			Strsql &= "" & vbCrLf

			With cmd
				.Connection = Connection_
				.Transaction = Transaction_
				.CommandTimeout = 2000
				.CommandType = CommandType.Text
				.CommandText = Strsql
				.Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
				.Parameters.AddWithValue("@CM_Good_ID", CM_Good_ID_)
				.Parameters.AddWithValue("@WH_Warehouse_ID", WH_Warehouse_ID_)

			End With
			' ExecuteScalar takes the first column of the first row, so if several rows shared the
			' key only one of their amounts would be read.
			Result = Validating.GetNumericValue(cmd.ExecuteScalar, 0D)


		Catch Ex As SqlException
			' On error the failure is recorded and passed on to the caller.
			With PublicVariables.Err_
				.ErrDesc = Ex.Message
				.ErrNumber = Err.Number & "/" & Ex.ErrorCode
				.ErrRutine = ClassFullName_ & "Get_Stock"
			End With
			Throw

		Catch ex As Exception
			With PublicVariables.Err_
				.ErrDesc = Err.Description
				.ErrNumber = Err.Number
				.ErrRutine = ClassFullName_ & "Get_Stock"
			End With
			Throw

		Finally
			cmd = Nothing
		End Try
		Return Result
	End Function

End Class
End Namespace
