' Reads and writes rows of the TR_BankTransaction table and decides whether a row may still be
' edited or deleted, given the accounting document generated from it. Insert_, Update_ and Delete_
' run on the SqlConnection and SqlTransaction held by the instance, so a caller can group several
' writes in one transaction. Every read opens and closes its own connection from
' PublicVariables.CnString instead. Company, user and financial year come from PublicVariables.
' Methods with a Try block do not rethrow: they record the failure in PublicVariables.Err_ and
' return False, an empty table or a default number. CanEdit and CanDelete use Select_By_RowID and
' the AC_DocD and AC_DocH classes to find the linked document header, its lock state and its
' financial year.
Imports ERP_Common
Imports WelmeviaLibrary

Namespace Treasury
Public Class TR_BankTransaction

	''' <summary>
	''' Prefix for the ErrRutine value written in every catch block; the method name is appended to
	''' it.
	''' </summary>
	Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_BankTransaction."

#Region "TR_BankTransaction - Constants"
    ''' <summary>
    ''' Column names of the table. The write methods pair these names by position with value arrays,
    ''' and the permission checks use them to read fields out of a DataRow.
    ''' </summary>
    Public Const TableName_ As String = "TR_BankTransaction"
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const TR_Coffer_ID As String = "TR_Coffer_ID"
    Public Const TR_Fix_BankTransactionType_ID As String = "TR_Fix_BankTransactionType_ID"
    Public Const TR_BankAccount_ID As String = "TR_BankAccount_ID"
    Public Const TR_RecPayH_ID As String = "TR_RecPayH_ID"
    Public Const DocNo As String = "DocNo"
    Public Const Tot As String = "Tot"
    Public Const FDate As String = "FDate"
    Public Const Babat As String = "Babat"
    Public Const FDate2 As String = "FDate2"
    Public Const FishNo As String = "FishNo"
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
	''' Shared by Insert_, Update_ and Delete_ only. The select methods ignore both fields and use
	''' their own connection.
	''' </summary>
	Private Transaction_ As System.Data.SqlClient.SqlTransaction
	Private Connection_ As System.Data.SqlClient.SqlConnection

	Public Property Transaction() As System.Data.SqlClient.SqlTransaction
		Get
			Return Transaction_
		End Get
		Set(ByVal value As System.Data.SqlClient.SqlTransaction)
			Transaction_ = value
		End Set
	End Property

	Public Property Connection() As System.Data.SqlClient.SqlConnection
		Get
			Return Connection_
		End Get
		Set(ByVal value As System.Data.SqlClient.SqlConnection)
			Connection_ = value
		End Set
	End Property

	''' <summary>
	''' Use this constructor when the writes must join an open transaction. The caller keeps
	''' ownership of the connection and transaction; this class never opens, commits or closes them.
	''' </summary>
	Public Sub New(ByVal _Transaction As System.Data.SqlClient.SqlTransaction, ByVal _Connection As System.Data.SqlClient.SqlConnection)
		Transaction_ = _Transaction
		Connection_ = _Connection
	End Sub

	''' <summary>
	''' Leaves Connection and Transaction as Nothing. Set them before calling a write method;
	''' otherwise ExecuteNonQuery throws, the catch records the error and the method returns False.
	''' </summary>
	Public Sub New()
	End Sub


    ''' <summary>
    ''' Returns True only when at least one row was inserted. On any exception it returns False and
    ''' fills PublicVariables.Err_ instead of throwing. Company, inserting user and insert date and
    ''' time are filled in here, not passed by the caller.
    ''' </summary>
    Public Function Insert_(ByVal TR_Fix_BankTransactionType_ID_ As ERP_Common.Enums.TR_Fix_BankTransactionType, ByVal TR_BankAccount_ID_ As Int64, ByVal TR_Coffer_ID_ As Int64, ByVal Tot_ As Decimal, ByVal Babat_ As String, ByVal FDate_ As String, ByVal DocNo_ As Int64, ByVal FDate2_ As String, ByVal FishNo_ As String, ByVal RowDesc_ As String, ByVal TR_RecPayH_ID_ As Object, ByVal UniqueIdentifierValue_ As String) As Boolean
		Dim cmd As New SqlClient.SqlCommand
		Dim ReturnValue As Boolean = False

		Try

			' -1 is the "no linked TR_RecPayH" sentinel, the same value Get_TR_RecPayH returns. It
			' is turned into DBNull so the column is stored as NULL rather than -1.
			If TR_RecPayH_ID_ = -1 Then TR_RecPayH_ID_ = DBNull.Value

			' Current company and user are read from global state, so every inserted row belongs
			' to whichever company and user are active at call time.
			Dim _GN_Company_ID As Integer = CInt(PublicVariables.CurrentCompanyInfo_.RowID)
			Dim _InsertedBy As Integer = CInt(PublicVariables.CurrentUserInfo_.RowID)
			Dim _FDateInsert As String = FarsiDate.strFarsiDate
			Dim _FTimeInsert As String = WelmeviaLibrary.Common.Common.MyFormatTime()

			' The two arrays are matched by index: the name at position n receives the value at
			' position n. Adding a column means inserting into both arrays at the same position,
			' or values land in the wrong columns.
			Dim ArgumentsCollection() As Object = {GN_Company_ID, TR_BankAccount_ID, TR_Coffer_ID, TR_Fix_BankTransactionType_ID, Tot, Babat, FDate, DocNo, RowDesc, UniqueIdentifierValue, TR_RecPayH_ID, FDate2, FishNo, InsertedBy, FDateInsert, FTimeInsert}
			Dim ValueArray() As Object = {_GN_Company_ID, TR_BankAccount_ID_, TR_Coffer_ID_, TR_Fix_BankTransactionType_ID_, Tot_, Babat_, FDate_, DocNo_, RowDesc_, UniqueIdentifierValue_, TR_RecPayH_ID_, FDate2_, FishNo_, _InsertedBy, _FDateInsert, _FTimeInsert}

			' The builder replaces the empty command created above, and the Finally block disposes
			' this built command.
			cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, ArgumentsCollection, ValueArray)
			With cmd
				.Connection = Connection_
				.Transaction = Transaction_

				' ExecuteNonQuery returns the affected row count. A single-row insert gives 1,
				' which makes ReturnValue True.
				Dim Scope As Integer = cmd.ExecuteNonQuery()
				If Scope > 0 Then ReturnValue = True
			End With

		Catch SqlExp As SqlClient.SqlException
			' SqlExceptions store both the VB Err number and the provider ErrorCode, joined with a
			' slash, so the two codes can be told apart later.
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
			cmd.Dispose()

		End Try

		Return ReturnValue

	End Function

    ''' <summary>
    ''' Changes only the editable columns; company, transaction type, TR_RecPayH link and insert
    ''' audit fields are left as stored. Returns True only if a row with RowID_ was updated, and
    ''' False for a missing row or on error.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Int64, ByVal TR_BankAccount_ID_ As Int64, ByVal TR_Coffer_ID_ As Int64, ByVal Tot_ As Decimal, ByVal Babat_ As String, ByVal FDate_ As String, ByVal DocNo_ As Int64, ByVal FDate2_ As String, ByVal FishNo_ As String, ByVal RowDesc_ As String) As Boolean
        Dim cmd As New SqlClient.SqlCommand
        Dim ReturnValue As Boolean = False

        Try
            Dim _UpdatedBy As Integer = CInt(PublicVariables.CurrentUserInfo_.RowID)
            Dim _FDateUpdate As String = FarsiDate.strFarsiDate
            Dim _FTimeUpdate As String = WelmeviaLibrary.Common.Common.MyFormatTime()
            ' These two values are SQL expressions tagged with the <<Sql_Keyword>> marker, not
            ' literal data. RowUpdateVersion + 1 raises the stored version by one on each update,
            ' for example from 3 to 4.
            Dim _UpdateServerDateTime As String = "<<Sql_Keyword>> GETDATE() "
            Dim _RowUpdateVersion As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            ' Names and values are again paired by index, exactly as in Insert_.
            Dim ArgumentsCollection() As Object = {TR_BankAccount_ID, TR_Coffer_ID, Tot, Babat, FDate, FDate2, FishNo, DocNo, RowDesc, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
            Dim ValueArray() As Object = {TR_BankAccount_ID_, TR_Coffer_ID_, Tot_, Babat_, FDate_, FDate2_, FishNo_, DocNo_, RowDesc_, _UpdatedBy, _FDateUpdate, _FTimeUpdate, _UpdateServerDateTime, _RowUpdateVersion}

            ' The WHERE text refers to @RowID, which is passed to the builder only as text, so the
            ' parameter is added separately below.
            cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, ArgumentsCollection, ValueArray, "(RowID = @RowID)")

            With cmd
                .Connection = Connection_
                .Transaction = Transaction_
                ' Adds the value for the @RowID placeholder used in the WHERE text given to the
                ' builder.
                .Parameters.AddWithValue("@RowID", RowID_)

                Dim Scope As Integer = cmd.ExecuteNonQuery()
                If Scope > 0 Then ReturnValue = True
            End With

        Catch SqlExp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With

        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
            End With

        Finally
            cmd.Dispose()

        End Try

        Return ReturnValue

	End Function

	''' <summary>
	''' Deletes by RowID alone, with no company or type filter. Returns False when no row matched or
	''' an error was recorded.
	''' </summary>
	Public Function Delete_(ByVal RowID_ As Int64) As Boolean
		Dim cmd As New SqlClient.SqlCommand
		Dim ReturnValue As Boolean = False

		Try
			Dim ArgumentsCollection() As Object = {RowID}
			Dim ValueArray() As Object = {RowID_}

			' The single name/value pair acts as the key for the delete.
			cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, ArgumentsCollection, ValueArray)
			With cmd
				.Connection = Connection_
				.Transaction = Transaction_

				Dim Scope As Integer = cmd.ExecuteNonQuery()
				If Scope > 0 Then ReturnValue = True
			End With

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
			cmd.Dispose()

		End Try

		Return ReturnValue

	End Function

    ''' <summary>
    ''' Returns the full row as a one-row table, or an empty table when nothing matches. CanEdit,
    ''' CanDelete and Get_TR_RecPayH rely on Rows.Count to tell these cases apart.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
        Dim ds As New DataSet
        Dim sqlDataAdp1 As New SqlClient.SqlDataAdapter
        ' Uses a fresh connection from the global connection string, not Connection_, so this read
        ' does not take part in the instance's transaction.
        Dim cnSelect As SqlClient.SqlConnection = New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim selectCMD As New SqlClient.SqlCommand

        Try
            cnSelect.Open()

            selectCMD = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With selectCMD
                .Connection = cnSelect
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            sqlDataAdp1.SelectCommand = selectCMD
            sqlDataAdp1.Fill(ds)

        Catch SqlExp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With

        Catch Exception As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With

        Finally
            selectCMD.Dispose()
            sqlDataAdp1.Dispose()
            If cnSelect.State = ConnectionState.Open Then cnSelect.Close()

        End Try

        ' If Fill never ran because of an exception, the DataSet has no tables. Returning a new
        ' empty DataTable lets callers check Rows.Count without a Nothing check.
        If ds.Tables.Count = 0 Then Return New DataTable
        Return ds.Tables(0)

	End Function

    ''' <summary>
    ''' Lists transactions of one type for the current company whose FDate lies between FDate1_ and
    ''' FDate2_, both ends inclusive. Each row carries display names, the linked receive/pay
    ''' document text and any generated accounting document. TR_BankAccount_ID_ of -1 or less means
    ''' all accounts. Where_ is appended verbatim to the outer query and may refer to any column the
    ''' inner query produces.
    ''' </summary>
    Public Function Select_All(ByVal TR_Fix_BankTransactionType_ID_ As ERP_Common.Enums.TR_Fix_BankTransactionType, ByVal TR_BankAccount_ID_ As Int64, ByVal FDate1_ As String, ByVal FDate2_ As String, ByVal Where_ As String) As DataTable
        Dim ds As New DataSet
        Dim sqlDataAdp1 As New SqlClient.SqlDataAdapter
        Dim cnSelect As SqlClient.SqlConnection = New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim selectCMD As New SqlClient.SqlCommand

        Try
            Dim SQL_Select_Query As String = ""
            SQL_Select_Query &= "SELECT A.*" & vbCrLf
            SQL_Select_Query &= ",C.RowName AS TR_Coffer_ID_N" & vbCrLf
            SQL_Select_Query &= ",BA.RowCode AS TR_BankAccount_ID_C" & vbCrLf
            SQL_Select_Query &= ",BA.RowName AS TR_BankAccount_ID_N" & vbCrLf
            SQL_Select_Query &= ",FRPT.RowName + N' ' + CAST(RPH.DocNo AS NVARCHAR(100)) AS TR_RecPayH_DocNo " & vbCrLf
            SQL_Select_Query &= "" & vbCrLf
            SQL_Select_Query &= ",DD.AC_DocH_ID " & vbCrLf
            SQL_Select_Query &= ",DH.DocNo AS DocH_DocNo" & vbCrLf
            SQL_Select_Query &= ",FY.RowName AS AC_FinancialYear_ID_N" & vbCrLf
            SQL_Select_Query &= ",DH.AC_FinancialYear_ID" & vbCrLf
            SQL_Select_Query &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            SQL_Select_Query &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
            SQL_Select_Query &= "FROM TR_BankTransaction A " & vbCrLf
            SQL_Select_Query &= "LEFT JOIN TR_Coffer C ON A.TR_Coffer_ID = C.RowID" & vbCrLf
            SQL_Select_Query &= "LEFT JOIN TR_BankAccount BA ON A.TR_BankAccount_ID = BA.RowID" & vbCrLf
            SQL_Select_Query &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            SQL_Select_Query &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            SQL_Select_Query &= "LEFT JOIN TR_RecPayH RPH ON A.TR_RecPayH_ID = RPH.RowID" & vbCrLf
            SQL_Select_Query &= "LEFT JOIN TR_Fix_RecPayType FRPT ON RPH.TR_Fix_RecPayType_ID = FRPT.RowID" & vbCrLf

            ' Only BankPayment and BankReceive add the DD join. Later lines select DD.AC_DocH_ID
            ' and join DH on DD, so the type must be one of these two; with any other type the
            ' query fails, the error is recorded and an empty table is returned.
            Select Case CType(TR_Fix_BankTransactionType_ID_, ERP_Common.Enums.TR_Fix_BankTransactionType)
                Case ERP_Common.Enums.TR_Fix_BankTransactionType.BankPayment
                    SQL_Select_Query &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 23 AND DD.AutoDoc_Recognition = 1" & vbCrLf

                Case ERP_Common.Enums.TR_Fix_BankTransactionType.BankReceive
                    SQL_Select_Query &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 24 AND DD.AutoDoc_Recognition = 1" & vbCrLf

            End Select

            SQL_Select_Query &= "LEFT JOIN AC_DocH DH ON DD.AC_DocH_ID = DH.RowID" & vbCrLf
            SQL_Select_Query &= "LEFT JOIN AC_FinancialYear FY ON DH.AC_FinancialYear_ID = FY.RowID" & vbCrLf
            SQL_Select_Query &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SQL_Select_Query &= "AND (A.TR_Fix_BankTransactionType_ID = @TR_Fix_BankTransactionType_ID)" & vbCrLf
            SQL_Select_Query &= "AND (A.FDate BETWEEN @FDate1 AND @FDate2)" & vbCrLf
            ' The account filter is added only for a real account id. A value of -1 leaves the
            ' listing across all bank accounts.
            If TR_BankAccount_ID_ > -1 Then SQL_Select_Query &= "AND (A.TR_BankAccount_ID = @TR_BankAccount_ID)" & vbCrLf
            SQL_Select_Query &= "" & vbCrLf

            ' Wrapping the inner query as derived table Q lets Where_ filter on computed aliases
            ' such as TR_BankAccount_ID_N or DocH_DocNo, which the inner WHERE could not see. READ
            ' UNCOMMITTED keeps the listing from waiting on rows locked by other writers, at the
            ' cost of possibly reading uncommitted data.
            Dim SQL_Outer_Query As String = ""
            SQL_Outer_Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL_Outer_Query &= "SELECT * FROM " & vbCrLf
            SQL_Outer_Query &= "(" & SQL_Select_Query & ")Q" & vbCrLf
            ' (1=1) gives Where_ something to attach to, so Where_ is expected to be empty or
            ' start with AND, for example "AND (DocH_DocNo IS NULL)".
            SQL_Outer_Query &= "WHERE (1=1) " & vbCrLf
            SQL_Outer_Query &= Where_ & vbCrLf
            SQL_Outer_Query &= "" & vbCrLf

            cnSelect.Open()

            With selectCMD
                .Connection = cnSelect
                .CommandType = CommandType.Text
                .CommandText = SQL_Outer_Query
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@TR_Fix_BankTransactionType_ID", TR_Fix_BankTransactionType_ID_)
                ' Always added, even when the account filter line above was skipped and the text
                ' does not reference it.
                .Parameters.AddWithValue("@TR_BankAccount_ID", TR_BankAccount_ID_)
                .Parameters.AddWithValue("@FDate1", FDate1_)
                .Parameters.AddWithValue("@FDate2", FDate2_)
            End With

            sqlDataAdp1.SelectCommand = selectCMD
            sqlDataAdp1.Fill(ds)

        Catch SqlExp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With

        Catch Exception As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
            End With

        Finally
            selectCMD.Dispose()
            sqlDataAdp1.Dispose()
            If cnSelect.State = ConnectionState.Open Then cnSelect.Close()

        End Try

        If ds.Tables.Count = 0 Then Return New DataTable
        Return ds.Tables(0)

	End Function

    ''' <summary>
    ''' Finds transactions of one type for the current company that still have no matching
    ''' accounting document line and no linked TR_RecPayH. There is no date filter; Where_ is
    ''' applied on the outer query as in Select_All.
    ''' </summary>
    Public Function Select_For_AutoDoc(ByVal TR_Fix_BankTransactionType_ID_ As ERP_Common.Enums.TR_Fix_BankTransactionType, ByVal Where_ As String) As DataTable
        Dim ds As New DataSet
        Dim sqlDataAdp1 As New SqlClient.SqlDataAdapter
        Dim cnSelect As SqlClient.SqlConnection = New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim selectCMD As New SqlClient.SqlCommand

        Try
            Dim SQL_Select_Query As String = ""
            SQL_Select_Query &= "SELECT A.*" & vbCrLf
            SQL_Select_Query &= ",C.RowName AS TR_Coffer_ID_N" & vbCrLf
            SQL_Select_Query &= ",BA.RowCode AS TR_BankAccount_ID_C" & vbCrLf
            SQL_Select_Query &= ",BA.RowName AS TR_BankAccount_ID_N" & vbCrLf
            SQL_Select_Query &= "" & vbCrLf
            SQL_Select_Query &= ",DD.AC_DocH_ID " & vbCrLf
            SQL_Select_Query &= ",DH.DocNo AS DocH_DocNo" & vbCrLf
            SQL_Select_Query &= ",FY.RowName AS AC_FinancialYear_ID_N" & vbCrLf
            SQL_Select_Query &= ",DH.AC_FinancialYear_ID" & vbCrLf
            SQL_Select_Query &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            SQL_Select_Query &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
            SQL_Select_Query &= "FROM TR_BankTransaction A " & vbCrLf
            SQL_Select_Query &= "LEFT JOIN TR_Coffer C ON A.TR_Coffer_ID = C.RowID" & vbCrLf
            SQL_Select_Query &= "LEFT JOIN TR_BankAccount BA ON A.TR_BankAccount_ID = BA.RowID" & vbCrLf
            SQL_Select_Query &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            SQL_Select_Query &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            Select Case CType(TR_Fix_BankTransactionType_ID_, ERP_Common.Enums.TR_Fix_BankTransactionType)
                Case ERP_Common.Enums.TR_Fix_BankTransactionType.BankPayment
                    SQL_Select_Query &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 23 AND DD.AutoDoc_Recognition = 1" & vbCrLf

                Case ERP_Common.Enums.TR_Fix_BankTransactionType.BankReceive
                    SQL_Select_Query &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 24 AND DD.AutoDoc_Recognition = 1" & vbCrLf

            End Select
            SQL_Select_Query &= "LEFT JOIN AC_DocH DH ON DD.AC_DocH_ID = DH.RowID" & vbCrLf
            SQL_Select_Query &= "LEFT JOIN AC_FinancialYear FY ON DH.AC_FinancialYear_ID = FY.RowID" & vbCrLf
            ' With a LEFT JOIN, DD.RowID is NULL exactly when no document line matched, so only
            ' transactions without such a line are returned.
            SQL_Select_Query &= "WHERE (DD.RowID IS NULL)" & vbCrLf
            SQL_Select_Query &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SQL_Select_Query &= "AND (A.TR_Fix_BankTransactionType_ID = @TR_Fix_BankTransactionType_ID)" & vbCrLf

            ' Rows linked to a receive/pay header are excluded, as are rows whose DD join found a
            ' document line.
            SQL_Select_Query &= "AND (A.TR_RecPayH_ID IS NULL)" & vbCrLf
            SQL_Select_Query &= "" & vbCrLf

            Dim SQL_Outer_Query As String = ""
            SQL_Outer_Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL_Outer_Query &= "SELECT * FROM " & vbCrLf
            SQL_Outer_Query &= "(" & SQL_Select_Query & ")Q" & vbCrLf
            SQL_Outer_Query &= "WHERE (1=1) " & vbCrLf
            SQL_Outer_Query &= Where_ & vbCrLf
            SQL_Outer_Query &= "" & vbCrLf

            cnSelect.Open()

            With selectCMD
                .Connection = cnSelect
                .CommandType = CommandType.Text
                .CommandText = SQL_Outer_Query
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@TR_Fix_BankTransactionType_ID", TR_Fix_BankTransactionType_ID_)
            End With

            sqlDataAdp1.SelectCommand = selectCMD
            sqlDataAdp1.Fill(ds)

        Catch SqlExp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
            End With

        Catch Exception As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
            End With

        Finally
            selectCMD.Dispose()
            sqlDataAdp1.Dispose()
            If cnSelect.State = ConnectionState.Open Then cnSelect.Close()

        End Try

        If ds.Tables.Count = 0 Then Return New DataTable
        Return ds.Tables(0)

    End Function

    ''' <summary>
    ''' Returns the stored transaction type of a row. It returns 0 when the row is missing, the
    ''' value is not numeric, or the query failed.
    ''' </summary>
    Public Function Get_TR_Fix_BankTransactionType_ID(ByVal RowID_ As Int64) As Integer
        Dim Value As Int64 = 0
        Dim cnSelect As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim selectCMD As New SqlClient.SqlCommand

        Try
            Dim SQL_Query As String = ""
            SQL_Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL_Query &= "SELECT A.TR_Fix_BankTransactionType_ID " & vbCrLf
            SQL_Query &= "FROM TR_BankTransaction A" & vbCrLf
            SQL_Query &= "WHERE (A.RowID = @RowID)" & vbCrLf
            SQL_Query &= "" & vbCrLf

            cnSelect.Open()

            With selectCMD
                .Connection = cnSelect
                .CommandType = CommandType.Text
                .CommandText = SQL_Query
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            ' ExecuteScalar gives Nothing when no row matches; GetNumericValue is given 0 as its
            ' fallback.
            Value = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(selectCMD.ExecuteScalar, 0))

        Catch SqlExp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_TR_Fix_BankTransactionType_ID"
            End With

        Catch Exception As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_TR_Fix_BankTransactionType_ID"
            End With

        Finally
            selectCMD = Nothing
            If cnSelect.State = ConnectionState.Open Then cnSelect.Close()

        End Try

        Return CInt(Value)

    End Function

    ''' <summary>
    ''' Proposes the next document number per transaction type and company: MAX(DocNo) + 1, or 1
    ''' when no rows exist. For example, existing numbers 1, 2 and 7 give 8. The value is only a
    ''' proposal; uniqueness is checked separately by IsUnique_DocNo.
    ''' </summary>
    Public Function Get_New_DocNo(ByVal TR_Fix_BankTransactionType_ID_ As ERP_Common.Enums.TR_Fix_BankTransactionType) As Int64
        Dim Value As Int64 = 1
        Dim cnSelect As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim selectCMD As New SqlClient.SqlCommand

        Try
            Dim SQL_Query As String = ""
            SQL_Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            ' ISNULL turns the NULL MAX of an empty set into 0, so the first document of a type
            ' gets 1.
            SQL_Query &= "SELECT ISNULL(MAX(A.DocNo),0) + 1" & vbCrLf
            SQL_Query &= "FROM TR_BankTransaction A" & vbCrLf
            SQL_Query &= "WHERE (A.TR_Fix_BankTransactionType_ID = @TR_Fix_BankTransactionType_ID)" & vbCrLf
            SQL_Query &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf

            SQL_Query &= "" & vbCrLf

            cnSelect.Open()

            With selectCMD
                .Connection = cnSelect
                .CommandType = CommandType.Text
                .CommandText = SQL_Query
                .Parameters.AddWithValue("@TR_Fix_BankTransactionType_ID", TR_Fix_BankTransactionType_ID_)
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
            End With

            ' On error, Value keeps its initial 1, the same as the empty-table case.
            Value = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(selectCMD.ExecuteScalar, 1))

        Catch SqlExp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_New_DocNo"
            End With

        Catch Exception As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_New_DocNo"
            End With

        Finally
            selectCMD = Nothing
            If cnSelect.State = ConnectionState.Open Then cnSelect.Close()

        End Try

        Return Value

    End Function

    ''' <summary>
    ''' True when no other row of the same type and company already uses DocNo_. RowID_ excludes the
    ''' row being edited from the count; for a new record pass an id no row has, such as -1. On
    ''' error it returns False.
    ''' </summary>
    Public Function IsUnique_DocNo(ByVal TR_Fix_BankTransactionType_ID_ As ERP_Common.Enums.TR_Fix_BankTransactionType, ByVal DocNo_ As Int64, ByVal RowID_ As Int64) As Boolean
        Dim Value As Boolean = False
        Dim cnSelect As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim selectCMD As New SqlClient.SqlCommand

        Try
            Dim SQL_Query As String = ""
            SQL_Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL_Query &= "SELECT COUNT(*) " & vbCrLf
            SQL_Query &= "FROM TR_BankTransaction A" & vbCrLf
            SQL_Query &= "WHERE (A.TR_Fix_BankTransactionType_ID = @TR_Fix_BankTransactionType_ID)" & vbCrLf
            SQL_Query &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SQL_Query &= "AND (A.DocNo = @DocNo)" & vbCrLf
            ' Excluding RowID_ lets an edited row keep its own number. Editing row 10 with DocNo 5
            ' passes, but if row 12 also has DocNo 5 the count is 1 and the result is False.
            SQL_Query &= "AND (A.RowID <> @RowID)" & vbCrLf
            SQL_Query &= "" & vbCrLf

            cnSelect.Open()

            With selectCMD
                .Connection = cnSelect
                .CommandType = CommandType.Text
                .CommandText = SQL_Query
                .Parameters.AddWithValue("@TR_Fix_BankTransactionType_ID", TR_Fix_BankTransactionType_ID_)
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@DocNo", DocNo_)
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

			Dim ResultValue As Int64 = 0
            ' COUNT(*) always returns one row, so the fallback 0 applies only if the scalar is not
            ' numeric.
            ResultValue = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(selectCMD.ExecuteScalar, 0))
            If ResultValue = 0 Then
                Value = True
            Else
                Value = False
            End If

        Catch SqlExp As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
            End With

        Catch Exception As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
            End With

        Finally
            selectCMD = Nothing
            If cnSelect.State = ConnectionState.Open Then cnSelect.Close()

        End Try

        Return Value

	End Function

    ''' <summary>
    ''' Returns the row's TR_RecPayH_ID, or -1 when the row is missing or the column is not numeric.
    ''' This mirrors the -1 that Insert_ stores as NULL.
    ''' </summary>
    Public Function Get_TR_RecPayH(ByVal RowID_ As Int64) As Int64
        Dim Value As Int64 = -1
        Dim BankTransactionTable As DataTable = Me.Select_By_RowID(RowID_)
        If BankTransactionTable.Rows.Count > 0 Then
            ' A NULL link in the row is passed to GetNumericValue with -1 as its fallback.
            Value = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(BankTransactionTable.Rows(0)(TR_RecPayH_ID), -1))
        End If
        Return Value
	End Function

    ''' <summary>
    ''' Allows editing unless the row is missing, or the accounting document generated from it is
    ''' locked or belongs to another financial year. With no generated document the edit is allowed.
    ''' When IsShowErrMsg_ is True a refusal is also shown through Err_.MsgErr.
    ''' </summary>
    Public Function CanEdit(ByVal RowID_ As Int64, ByVal IsShowErrMsg_ As Boolean) As Boolean
        Dim Result As Boolean = False
        ' Cleared first so a stale description from an earlier call is not shown when this check
        ' passes or fails.
        PublicVariables.Err_.ClearErr()

        Dim TR_BankTransactionTable As DataTable = Me.Select_By_RowID(RowID_)
        Dim TR_Fix_BankTransactionType_ID_ As Integer = -1
        If TR_BankTransactionTable.Rows.Count > 0 Then
            TR_Fix_BankTransactionType_ID_ = CInt(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(TR_BankTransactionTable.Rows(0)(TR_Fix_BankTransactionType_ID), -1))
        Else
            PublicVariables.Err_.ErrDesc = "برگه انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد"
            GoTo Finish
        End If

        Dim AC_DocD_Class As New ERP_DatabaseLayer.Accounting.AC_DocD
        Dim AC_DocH_Class As New ERP_DatabaseLayer.Accounting.AC_DocH

        'Central AC_DocH_ID
        Dim CentralAC_DocH_ID_ As Int64 = -1
        ' The transaction type decides which AutoDoc kind is searched. Get_AC_DocH_ID returning -1
        ' means no document was generated, and the checks below are skipped.
        Select Case CType(TR_Fix_BankTransactionType_ID_, ERP_Common.Enums.TR_Fix_BankTransactionType)
            Case ERP_Common.Enums.TR_Fix_BankTransactionType.BankPayment
                CentralAC_DocH_ID_ = AC_DocD_Class.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.BankPayment, RowID_)

            Case ERP_Common.Enums.TR_Fix_BankTransactionType.BankReceive
                CentralAC_DocH_ID_ = AC_DocD_Class.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.BankReceive, RowID_)
        End Select

        ' Both checks below apply only when a document header was found.
        If CentralAC_DocH_ID_ <> -1 Then
            'Check RowLock
            Dim DocTable As DataTable = AC_DocH_Class.Select_By_RowID(CentralAC_DocH_ID_)

            Dim AC_FinancialYear_ID_ As Int64 = -1
            If DocTable.Rows.Count > 0 Then
                AC_FinancialYear_ID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DocTable.Rows(0)("AC_FinancialYear_ID"), -1))
            End If

            ' The lock check runs before the financial-year check, so a locked document reports
            ' the lock message even if it is also in another year.
            If General.Functions.IsLocked(ERP_Common.Enums.GN_Fix_LockedRecordsType.AC_DocH, CentralAC_DocH_ID_, False) = True Then
                PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                GoTo Finish
            End If

            ' If the header row could not be read, AC_FinancialYear_ID_ stays -1 and differs from
            ' the current year's RowID, so the edit is refused.
            If AC_FinancialYear_ID_ <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان ویرایش وجود ندارد"
                GoTo Finish
            End If
        End If

        Result = True

Finish:
		' Each refusal sets ErrDesc and jumps here with Result still False; only the full path
		' through the checks sets it to True.
		If Result = False And IsShowErrMsg_ = True Then
			PublicVariables.Err_.MsgErr()
		End If

        Return Result
	End Function

    ''' <summary>
    ''' Same rules and order as CanEdit; only the messages differ. The row must exist, and any
    ''' generated accounting document must be unlocked and in the current financial year.
    ''' </summary>
    Public Function CanDelete(ByVal RowID_ As Int64, ByVal IsShowErrMsg_ As Boolean) As Boolean
        Dim Result As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim TR_BankTransactionTable As DataTable = Me.Select_By_RowID(RowID_)
        Dim TR_Fix_BankTransactionType_ID_ As Integer = -1
        If TR_BankTransactionTable.Rows.Count > 0 Then
            TR_Fix_BankTransactionType_ID_ = CInt(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(TR_BankTransactionTable.Rows(0)(TR_Fix_BankTransactionType_ID), -1))
        Else
            PublicVariables.Err_.ErrDesc = "برگه انتخاب شده در پایگاه داده یافت نشد، امکان حذف وجود ندارد"
            GoTo Finish
        End If

        Dim AC_DocD_Class As New ERP_DatabaseLayer.Accounting.AC_DocD
        Dim AC_DocH_Class As New ERP_DatabaseLayer.Accounting.AC_DocH

		'Check AutoDoc
        'Central AC_DocH_ID
        Dim CentralAC_DocH_ID_ As Int64 = -1
        ' Picks the AutoDoc kind from the transaction type, as in CanEdit. Any other type leaves
        ' -1, which skips the document checks.
        Select Case CType(TR_Fix_BankTransactionType_ID_, ERP_Common.Enums.TR_Fix_BankTransactionType)
            Case ERP_Common.Enums.TR_Fix_BankTransactionType.BankPayment
                CentralAC_DocH_ID_ = AC_DocD_Class.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.BankPayment, RowID_)

            Case ERP_Common.Enums.TR_Fix_BankTransactionType.BankReceive
                CentralAC_DocH_ID_ = AC_DocD_Class.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.BankReceive, RowID_)
        End Select

        ' Without a generated document there is nothing to protect, and deletion is allowed.
        If CentralAC_DocH_ID_ <> -1 Then
            'Check RowLock
            Dim DocTable As DataTable = AC_DocH_Class.Select_By_RowID(CentralAC_DocH_ID_)

            Dim AC_FinancialYear_ID_ As Int64 = -1
            If DocTable.Rows.Count > 0 Then
                AC_FinancialYear_ID_ = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DocTable.Rows(0)("AC_FinancialYear_ID"), -1))
            End If

            If General.Functions.IsLocked(ERP_Common.Enums.GN_Fix_LockedRecordsType.AC_DocH, CentralAC_DocH_ID_, False) = True Then
                PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                GoTo Finish
            End If

            ' A document from another financial year blocks deletion; so does an unreadable
            ' header, whose year stays -1.
            If AC_FinancialYear_ID_ <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                GoTo Finish
            End If
        End If

        Result = True

Finish:
		' The message is shown only on refusal and only when the caller asks for it; otherwise the
		' reason stays in PublicVariables.Err_.ErrDesc.
		If Result = False And IsShowErrMsg_ = True Then
			PublicVariables.Err_.MsgErr()
		End If

		Return Result
	End Function

End Class
End Namespace
