' Stores and reads the discount rows attached to a sales invoice header in the SL_InvoiceDecrease
' table. Insert_ and Delete_ run on the caller's Connection and Transaction, which must be set
' through the first constructor or the properties beforehand. After each change they ask
' SL_InvoiceD to recalculate the header summary. The select and lookup methods instead open their
' own connection from PublicVariables.CnString and close it in Finally. Every failure is recorded
' in PublicVariables.Err_ under a routine name built from ClassFullName_; the write methods and
' Get_Sum_DecreaseTot then return a failure value, while the other reads rethrow.
Imports ERP_Common

Namespace Sale
Public Class SL_InvoiceDecrease

  ''' <summary>
  ''' Prefix joined to a method name to fill ErrRutine, so the error record shows which routine
  ''' failed.
  ''' </summary>
  Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Sale.SL_InvoiceDecrease."

  Public Const TableName_ As String = "SL_InvoiceDecrease"

  ''' <summary>
  ''' Column name constants, used to build the insert and delete column lists and available to
  ''' callers that read the returned DataTables by column.
  ''' </summary>
  Public Const RowID As String = "RowID"
  Public Const GN_Company_ID As String = "GN_Company_ID"
  Public Const SL_InvoiceH_ID As String = "SL_InvoiceH_ID"
  Public Const SL_InvoiceDecreaseType_ID As String = "SL_InvoiceDecreaseType_ID"
  Public Const SL_Fix_PercentOrPrice_ID As String = "SL_Fix_PercentOrPrice_ID"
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


#Region " Public Property "
  ''' <summary>
  ''' Transaction that Insert_ and Delete_ enlist their commands in; the read methods ignore it and
  ''' use their own connection.
  ''' </summary>
  Public Property Transaction() As System.Data.SqlClient.SqlTransaction 
    Get
      Transaction=Transaction_
    End Get
    Set (ByVal Value As System.Data.SqlClient.SqlTransaction)
      Transaction_ = Value
    End Set
  End Property

  Public Property Connection() As System.Data.SqlClient.SqlConnection 
    Get
      Connection=Connection_
    End Get
    Set (ByVal Value As System.Data.SqlClient.SqlConnection)
      Connection_ = Value
    End Set
  End Property
#End Region

  Private Transaction_ As SqlClient.SqlTransaction
  Private Connection_ As SqlClient.SqlConnection
  Public Sub New (ByVal _Transaction As SqlClient.SqlTransaction,
                  ByVal _Connection As SqlClient.SqlConnection)
    Transaction_ = _Transaction
    Connection_ = _Connection
  End Sub

  ''' <summary>
  ''' Leaves Connection_ and Transaction_ as Nothing, so both properties have to be set before
  ''' Insert_ or Delete_ can execute.
  ''' </summary>
  Public Sub New ()
    MyBase.New
  End Sub

  Public Function Insert_( _
      ByVal SL_InvoiceH_ID_ As Int64,
      ByVal SL_InvoiceDecreaseType_ID_ As Int64,
      ByVal SL_Fix_PercentOrPrice_ID_ As Int32,
      ByVal DecreasePercent_ As Decimal,
      ByVal DecreaseTot_ As Decimal,
      ByVal RowDesc_ As String,
      ByVal UniqueIdentifierValue_ As String) As Boolean


    ' Stays False unless the insert and the header recalculation both succeed. It is also what the
    ' caller sees on any failure, since exceptions here are recorded but not rethrown.
    Dim IsOK As Boolean = False
    Dim cmd_Insert_ As New SqlClient.SqlCommand()
    Try
      ' Company, inserting user, date and time are taken from shared state rather than parameters,
      ' so the caller cannot supply them.
      Dim CurrentCompanyRowID As Int32 = PublicVariables.CurrentCompanyInfo_.RowID
      Dim CurrentUserRowID As Int32 = PublicVariables.CurrentUserInfo_.RowID
      Dim CurrentFarsiDate As String = WelmeviaLibrary.FarsiDate.strFarsiDate
      Dim CurrentMyTime As String = WelmeviaLibrary.Common.Common.MyFormatTime
      ' The two arrays are paired by position, so a column added to one must be added at the same
      ' index in the other; for instance the eleventh entries pair UniqueIdentifierValue with its
      ' argument.
      Dim ColumnName_() As Object = {GN_Company_ID , SL_InvoiceH_ID , SL_InvoiceDecreaseType_ID , SL_Fix_PercentOrPrice_ID , DecreasePercent , DecreaseTot , RowDesc , InsertedBy , FDateInsert , FTimeInsert, UniqueIdentifierValue}
      Dim ColumnValue_() As Object = {CurrentCompanyRowID , SL_InvoiceH_ID_ , SL_InvoiceDecreaseType_ID_ , SL_Fix_PercentOrPrice_ID_ , DecreasePercent_ , DecreaseTot_ , RowDesc_ , CurrentUserRowID , CurrentFarsiDate , CurrentMyTime, UniqueIdentifierValue_}
      Cmd_Insert_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, ColumnName_, ColumnValue_)
      With cmd_Insert_
        .Connection = Connection_
        .Transaction = Transaction_
        .CommandTimeout = 300
      End With
      ' Runs inside the caller's transaction, so the row is only permanent once the caller
      ' commits.
      cmd_Insert_.ExecuteNonQuery()

      Dim CLS_SL_InvoiceD As New SL_InvoiceD(Transaction_, Connection_)
      ' Recomputes the header totals for the invoice just changed; if that returns False, Exit
      ' Function leaves IsOK False and Finally still disposes the command.
      If Not CLS_SL_InvoiceD.Update_SummurizeInHeader(SL_InvoiceH_ID_) Then Exit Function

      IsOK = True


    Catch ex As SqlClient.SqlException
      With PublicVariables.Err_
        .ErrDesc = ex.Message
        .ErrNumber = Err.Number.ToString & "/" & ex.ErrorCode.ToString
        .ErrRutine = ClassFullName_ & "Insert_"
      End With

    Catch ex As Exception
      With PublicVariables.Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number.ToString
        .ErrRutine = ClassFullName_ & "Insert_"
      End With
    Finally
      cmd_Insert_.Dispose()
    End Try
    Return IsOK
  End Function

  Public Function Delete_( _
    ByVal RowID_ As Int64) As Boolean

    Dim IsOK As Boolean = False
    Dim Cmd_ As New SqlClient.SqlCommand()

    Try
      ' Deletes by RowID alone; a RowID that does not exist deletes nothing, and the header lookup
      ' below then yields -1.
      Dim ColumnName_() As Object = {RowID}
      Dim ColumnValue_() As Object = {RowID_}
      Cmd_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, ColumnName_, ColumnValue_)
      With Cmd_
        .Connection = Connection_
        .Transaction = Transaction_
        .CommandTimeout = 300
      End With
      
      ' Must run before the delete, because once the row is gone this lookup finds nothing and
      ' returns -1. For example, deleting row 17 of header 42 reads 42 here, deletes, then
      ' recalculates header 42. The lookup uses its own connection outside Transaction_, and its
      ' READ UNCOMMITTED setting lets it see rows the open transaction has written but not
      ' committed.
      Dim SL_InvoiceH_ID_ As Int64 = Get_SL_InvoiceH_ID(RowID_)
      Cmd_.ExecuteNonQuery()
      Dim CLS_SL_InvoiceD As New SL_InvoiceD(Transaction_, Connection_)
      If Not CLS_SL_InvoiceD.Update_SummurizeInHeader(SL_InvoiceH_ID_) Then Exit Function

      IsOK = True


    Catch ex As SqlClient.SqlException
      With PublicVariables.Err_
        .ErrDesc = ex.Message
        .ErrNumber = Err.Number.ToString & "/" & ex.ErrorCode.ToString
        .ErrRutine = ClassFullName_ & "Delete_"
      End With

    Catch ex As Exception
      With PublicVariables.Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number.ToString
        .ErrRutine = ClassFullName_ & "Delete_"
      End With
    Finally
      Cmd_.Dispose()
    End Try

    Return IsOK

  End Function

  Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
    Dim MyDS As New DataSet
    Dim MyDA As New SqlClient.SqlDataAdapter
    Dim MyCN As New SqlClient.SqlConnection(PublicVariables.CnString)
    Dim MyCM As New SqlClient.SqlCommand

    Try
      MyCN.Open()
      ' The filter text names @RowID, which is supplied as a parameter below rather than
      ' concatenated into the command.
      MyCM = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
      With MyCM
        .Connection = MyCN
        .CommandTimeout = 2000
        .Parameters.AddWithValue("@RowID", RowID_)
      End With
      MyDA.SelectCommand = MyCM
      MyDA.Fill(MyDS)

    Catch ex As SqlClient.SqlException
      With PublicVariables.Err_
        .ErrDesc = ex.Message
        .ErrNumber = Err.Number.ToString & "/" & ex.ErrorCode.ToString
        .ErrRutine = ClassFullName_ & "Select_By_RowID"
      End With
      Throw

    Catch ex As Exception
      With PublicVariables.Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number.ToString
        .ErrRutine = ClassFullName_ & "Select_By_RowID"
      End With
      Throw
    Finally
      MyCM.Dispose()
      MyDA.Dispose()
      If MyCN.State = ConnectionState.Open Then MyCN.Close()
    End Try
    ' Returns the first table the fill produced; errors never reach here because both catch blocks
    ' rethrow.
    Return MyDS.Tables(0)
  End Function
  Public Function Select_All( _
      ByVal SL_InvoiceH_ID_ As Int64, _
    ByVal Where_ As String) As DataTable

    Dim MyDS As New DataSet
    Dim MyDA As New SqlClient.SqlDataAdapter
    Dim MyCN As New SqlClient.SqlConnection(PublicVariables.CnString)
    Dim MyCM As New SqlClient.SqlCommand

    Try
      Dim Str_ColNames As String
      Dim SQLQ_ As String
      Dim SQLC_ As String
      
      Str_ColNames = ""
      SQLQ_ = ""
      ' The inner query adds the display names of the decrease type and the percent-or-price
      ' choice as the _N columns. Because both are INNER JOINs, a discount row whose lookup id has
      ' no match is left out.
      SQLQ_ &= "SELECT A.*" & vbNewLine
      SQLQ_ &= ",IDT.RowName AS SL_InvoiceDecreaseType_ID_N" & vbNewLine
      SQLQ_ &= ",FPOP.RowName AS SL_Fix_PercentOrPrice_ID_N" & vbNewLine
      SQLQ_ &= "FROM SL_InvoiceDecrease A " & vbNewLine
      SQLQ_ &= "INNER JOIN SL_InvoiceDecreaseType IDT ON A.SL_InvoiceDecreaseType_ID = IDT.RowID" & vbNewLine
      SQLQ_ &= "INNER JOIN SL_Fix_PercentOrPrice FPOP ON A.SL_Fix_PercentOrPrice_ID = FPOP.RowID" & vbNewLine
      SQLQ_ &= "WHERE (A.SL_InvoiceH_ID = @SL_InvoiceH_ID)" & vbNewLine
      SQLQ_ &= "" & vbNewLine

      SQLC_ = ""
      SQLC_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
      ' Str_ColNames is empty here, so this contributes only a blank line.
      SQLC_ &= Str_ColNames & vbNewLine
      SQLC_ &= "SELECT * FROM " & vbNewLine
      ' Wrapping the inner query as Q lets Where_ filter on the joined _N aliases as well as on
      ' the table's own columns.
      SQLC_ &= "(" & SQLQ_ & ")Q" & vbNewLine
      SQLC_ &= "WHERE (1=1) " & vbNewLine
      ' Appended after WHERE (1=1), so Where_ must be empty or start with a connector, for example
      ' "AND DecreaseTot > 0".
      SQLC_ &= Where_ & vbNewLine
      SQLC_ &= "" & vbNewLine

      MyCN.Open()
      With MyCM
        .Connection = MyCN
        .CommandTimeout = 2000
        .CommandType = CommandType.Text
        .CommandText = SQLC_
        .Parameters.AddWithValue("@SL_InvoiceH_ID", SL_InvoiceH_ID_)
      End With
      MyDA.SelectCommand = MyCM
      MyDA.Fill(MyDS)

    Catch ex As SqlClient.SqlException
      With PublicVariables.Err_
        .ErrDesc = ex.Message
        .ErrNumber = Err.Number.ToString & "/" & ex.ErrorCode.ToString
        .ErrRutine = ClassFullName_ & "Select_All"
      End With
      Throw

    Catch ex As Exception
      With PublicVariables.Err_
        .ErrDesc = Err.Description
        .ErrNumber = Err.Number.ToString
        .ErrRutine = ClassFullName_ & "Select_All"
      End With
      Throw
    Finally
      MyCM.Dispose()
      MyDA.Dispose()
      If MyCN.State = ConnectionState.Open Then MyCN.Close()
    End Try
    Return MyDS.Tables(0)
  End Function

	Public Function Get_SL_InvoiceH_ID(RowID_ as Int64) As Int64
		Dim Cmd_ as New SQLClient.SQLCommand
    Dim MyCN As New SqlClient.SqlConnection(PublicVariables.CnString)
    ' -1 marks "no invoice found"; it is also the fallback handed to GetNumericValue when
    ' ExecuteScalar yields no value.
    Dim GetValue As Int64 = -1
			Try
        Dim SQLC_ As String
        SQLC_ = ""
        SQLC_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
        SQLC_ &= "SELECT SL_InvoiceH_ID " & vbNewLine
        SQLC_ &= "FROM SL_InvoiceDecrease A" & vbNewLine
        SQLC_ &= "WHERE (A.RowID = @RowID)" & vbNewLine
        SQLC_ &= "" & vbNewLine
        
        MyCN.Open()
        With Cmd_
          .Connection = MyCN
          .CommandTimeout = 2000
          .CommandType = CommandType.Text
          .CommandText = SQLC_
          .Parameters.AddWithValue("@RowID", RowID_)
        End With
        ' ExecuteScalar returns the first column of the first row, so a missing RowID gives no
        ' value and the -1 fallback applies.
        GetValue = Convert.ToInt64(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd_.ExecuteScalar(), Decimal.MinusOne))

      Catch ex As  SqlClient.SqlException
				With  PublicVariables.Err_
					.ErrDesc = ex.Message
          .ErrNumber = Err.Number.ToString  & "/" & ex.ErrorCode.ToString
					.ErrRutine = ClassFullName_ & "Get_SL_InvoiceH_ID"
				End With
				Throw
			Catch ex As  Exception
				With  PublicVariables.Err_
					.ErrDesc = Err.Description
					.ErrNumber = Err.Number.ToString 
					.ErrRutine = ClassFullName_ &  "Get_SL_InvoiceH_ID"
				End With
				Throw
    Finally
      ' The command is only dropped here; closing MyCN is what releases the connection.
      Cmd_ = Nothing
      If MyCN.State = ConnectionState.Open Then MyCN.Close()
			End Try
				Return GetValue
	End Function

	Public Function Get_Sum_DecreaseTot(SL_InvoiceH_ID_ as Int64) As Decimal
		Dim Cmd_ as New SQLClient.SQLCommand
    Dim MyCN As New SqlClient.SqlConnection(PublicVariables.CnString)
    ' Starts at -1, and because the catch blocks below do not rethrow, -1 is what the caller gets
    ' when the query fails.
    Dim GetValue As Decimal = -1
			Try
        Dim SQLC_ As String
        SQLC_ = ""
        SQLC_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
        ' ISNULL turns the NULL sum of an invoice with no discounts into 0; rows of 100 and 250
        ' give 350.
        SQLC_ &= "SELECT ISNULL(SUM(A.DecreaseTot),0) " & vbNewLine
        SQLC_ &= "FROM SL_InvoiceDecrease A" & vbNewLine
        SQLC_ &= "WHERE (A.SL_InvoiceH_ID = @SL_InvoiceH_ID)" & vbNewLine
        SQLC_ &= "" & vbNewLine
        
        ' No CommandTimeout is set, so the SqlCommand default applies, unlike the explicit
        ' timeouts in the other methods.
        MyCN.Open()
        With Cmd_
          .Connection = MyCN
          .CommandType = CommandType.Text
          .CommandText = SQLC_
          .Parameters.AddWithValue("@SL_InvoiceH_ID", SL_InvoiceH_ID_)
        End With
        GetValue = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd_.ExecuteScalar(), Decimal.Zero)

      Catch ex As  SqlClient.SqlException
				With  PublicVariables.Err_
					.ErrDesc = ex.Message
          .ErrNumber = Err.Number.ToString  & "/" & ex.ErrorCode.ToString
					.ErrRutine = ClassFullName_ & "Get_Sum_DecreaseTot"
				End With
			Catch ex As  Exception
				With  PublicVariables.Err_
					.ErrDesc = Err.Description
					.ErrNumber = Err.Number.ToString 
					.ErrRutine = ClassFullName_ &  "Get_Sum_DecreaseTot"
				End With
    Finally
      Cmd_ = Nothing
      If MyCN.State = ConnectionState.Open Then MyCN.Close()
			End Try
				Return GetValue
	End Function


End Class
End Namespace
