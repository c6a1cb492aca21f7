' Provides data access for the HO_OrganizationChartPath table, with its column-name constants
' passed to SQL_Builder to build the insert, delete and select commands. Insert_ and Delete_ run
' on the caller's Connection and Transaction, so those must be set through the constructor or the
' properties before either is called. Select_By_RowID ignores both and opens its own connection
' from CnString. Errors are not rethrown: each method writes the message, number and routine name
' into the shared Err_ object. On failure Insert_ and Delete_ return False, and the select returns
' whatever table it has.
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary.WelmeviaSQL
Imports System.Data.SqlClient

Namespace HumanAndOrganization

Public Class HO_OrganizationChartPath

	''' <summary>
	''' Each method adds its own name to this prefix to build Err_.ErrRutine, so an error record
	''' names the routine that failed.
	''' </summary>
	Private Const ClassFullName_ As String = "ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChartPath."
	'#Generator TableName
	Public Const TableName_ As String = "HO_OrganizationChartPath"
	''' <summary>
	''' RowID is the key used by Delete_ and Select_By_RowID; Insert_ never supplies it.
	''' </summary>
	Public Const RowID As String = "RowID"
	Public Const HO_OrganizationChart_ID As String = "HO_OrganizationChart_ID"
	Public Const RowLevel As String = "RowLevel"
	Public Const HO_OrganizationChart_ID_RowLevel As String = "HO_OrganizationChart_ID_RowLevel"
	Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

	'#Generator EndTableName

#Region "Constractors And Propertices"


	Public Property Transaction() As SqlTransaction
		Get
			Return Transaction_
		End Get
		Set(ByVal Value As SqlTransaction)
			Transaction_ = Value
		End Set
	End Property

	Private Transaction_ As SqlTransaction


	Public Property Connection() As SqlConnection
		Get
			Return Connection_
		End Get
		Set(ByVal Value As SqlConnection)
			Connection_ = Value
		End Set
	End Property

	Private Connection_ As SqlConnection


	Public Sub New(ByVal _Transaction As SqlTransaction, _
					ByVal _Connection As SqlConnection)
		Transaction_ = _Transaction
		Connection_ = _Connection
	End Sub

	Public Sub New()

	End Sub


#End Region

#Region "Insert"

	Public Function Insert_(	ByVal HO_OrganizationChart_ID_ As Long, _
					ByVal RowLevel_ As Integer, _
					ByVal HO_OrganizationChart_ID_RowLevel_ As Long, _
					ByVal UniqueIdentifierValue_ As String) As Boolean

		' The result stays False unless ExecuteNonQuery completes, so a False return means Err_
		' holds the cause.
		Insert_ = False

		Dim DBCommand As New SqlCommand

		Try

			' The column array and the value array are listed in the same order, so keep them
			' aligned when a column is added.
			Dim FieldsBase() As Object = {	HO_OrganizationChart_ID, _
				RowLevel, _
				HO_OrganizationChart_ID_RowLevel, _
				UniqueIdentifierValue}
			Dim ValuesBase() As Object = {	HO_OrganizationChart_ID_, _
				RowLevel_, _
				HO_OrganizationChart_ID_RowLevel_, _
				UniqueIdentifierValue_}
			DBCommand = SQL_Builder.Build_Insert_Command(TableName_, FieldsBase, ValuesBase)

			With DBCommand
				' Both come from the instance; if no connection is set, ExecuteNonQuery throws and
				' the catch records the error.
				.Connection = Connection_
				.Transaction = Transaction_
				.CommandTimeout = 300
			End With

			DBCommand.ExecuteNonQuery()

			Insert_ = True

		Catch ex As SqlException
			Err_.ErrDesc = ex.Message
			' The number is built as the VB Err.Number, a slash, and the SqlException ErrorCode.
			Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
			Err_.ErrRutine = ClassFullName_ & "Insert_"
		Catch ex As Exception
			Err_.ErrDesc = Err.Description
			Err_.ErrNumber = Err.Number
			Err_.ErrRutine = ClassFullName_ & "Insert_"
		Finally
			' The command is disposed on both success and failure, but the shared connection is
			' left open for the caller.
			DBCommand.Dispose()
		End Try

	End Function

#End Region

#Region "Delete"

	Public Function Delete_(ByVal RowID_ As Long) As Boolean

		Delete_ = False

		Dim DBCommand As New SqlCommand

		Try

			Dim FieldsBase() As Object = {RowID}
			Dim ValuesBase() As Object = {RowID_}
			DBCommand = SQL_Builder.Build_Delete_Command(TableName_, FieldsBase, ValuesBase)

			With DBCommand
				.Connection = Connection_
				.Transaction = Transaction_
				.CommandTimeout = 300
			End With

			' The affected-row count is ignored, so a RowID that matches no row still returns
			' True.
			DBCommand.ExecuteNonQuery()

			Delete_ = True

		Catch ex As SqlException
			Err_.ErrDesc = ex.Message
			Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
			Err_.ErrRutine = ClassFullName_ & "Delete_"
		Catch ex As Exception
			Err_.ErrDesc = Err.Description
			Err_.ErrNumber = Err.Number
			Err_.ErrRutine = ClassFullName_ & "Delete_"
		Finally
			DBCommand.Dispose()
		End Try

	End Function

#End Region


#Region "Select"

	Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable

		Dim ds As New DataSet
		Dim da As New SqlDataAdapter
		' This private connection means the read runs outside the instance's Connection and
		' Transaction.
		Dim cnn As New SqlConnection(CnString)
		Dim DBCommand As New SqlCommand
		Try

			cnn.Open()

			DBCommand = SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @RowID")

			With DBCommand
				.Connection = cnn
				.CommandTimeout = 2000
				' The RowID is bound as a parameter, not pasted into the filter text.
				.Parameters.AddWithValue("@RowID", RowID_)

			End With

			da.SelectCommand = DBCommand
			da.Fill(ds)

		Catch ex As SqlException
			Err_.ErrDesc = ex.Message
			Err_.ErrNumber = Err.Number & "/" & ex.ErrorCode
			Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
		Catch ex As Exception
			Err_.ErrDesc = Err.Description
			Err_.ErrNumber = Err.Number
			Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
		Finally
			DBCommand.Dispose()
			da.Dispose()

			' Only the connection this method opened is closed here.
			If cnn.State = ConnectionState.Open Then cnn.Close()
		End Try

		' If the fill failed before creating a table, an empty table named TableName_ is returned
		' instead of Nothing. A missing row gives a table with zero rows.
		If ds.Tables.Count = 0 Then Return New DataTable(TableName_)
		Return ds.Tables(0)
	End Function

#End Region


End Class
End Namespace
