' Reads and writes rows of the TR_BankTransactionType table for the current company, where each
' row is grouped under a fixed bank transaction type. Insert_, Update_ and Delete_ build their
' commands through SQL_Builder and run them on the connection and transaction held by the
' instance, so a caller sets those first and owns commit and rollback. The select, uniqueness and
' lookup methods open their own connection from PublicVariables.CnString and read outside that
' transaction. Every method catches its own exceptions, writes them to PublicVariables.Err_ and
' returns a fallback value (False, an empty table or -1) instead of throwing.
Imports System.Data.SqlClient
Imports ERP_Common
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL
Namespace Treasury
''' <summary>
''' A failed call and a plain negative answer return the same False, -1 or empty table, so only
''' PublicVariables.Err_ tells them apart.
''' </summary>
Public Class TR_BankTransactionType
    ''' <summary>
    ''' Joined with a method name to fill ErrRutine, e.g.
    ''' "ERP_DatabaseLayer.Treasury.TR_BankTransactionType.Insert_".
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_BankTransactionType."
    Public Const TableName_ As String = "TR_BankTransactionType"
    ''' <summary>
    ''' Column names of the table. The write methods hand them to SQL_Builder paired by position
    ''' with their values, and Get_TR_Fix_BankTransactionType_ID reads a result column through one
    ''' of them.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const TR_Fix_BankTransactionType_ID As String = "TR_Fix_BankTransactionType_ID"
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
    ''' Used only by the write methods. Connection_ must be open when they run, and if a transaction
    ''' is pending on it, Transaction_ must be that transaction, because SqlCommand rejects a
    ''' command that omits it.
    ''' </summary>
    Private Transaction_ As SqlTransaction
    Private Connection_ As SqlConnection
    Public Property Transaction As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlTransaction)
            Transaction_ = value
        End Set
    End Property
    Public Property Connection As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlConnection)
            Connection_ = value
        End Set
    End Property
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves both Nothing, which is enough for the read methods; the write methods then need the
    ''' properties set first.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Returns True when at least one row was inserted. IsActive and the server-side columns are
    ''' not supplied, so their stored values come from the table rather than from this code.
    ''' </summary>
    Public Function Insert_(ByVal TR_Fix_BankTransactionType_ID_ As Integer, ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
        Dim Ok As Boolean = False
        Dim C As New SqlCommand
        Try
            Dim GN_Company_ID_ As Integer
            Dim InsertedBy_ As Integer
            Dim FDateInsert_ As String
            Dim FTimeInsert_ As String
            ' Company and user come from the session state in PublicVariables, so this method
            ' cannot insert a row for another company.
            GN_Company_ID_ = PublicVariables.CurrentCompanyInfo_.RowID
            InsertedBy_ = PublicVariables.CurrentUserInfo_.RowID
            FDateInsert_ = FarsiDate.strFarsiDate
            FTimeInsert_ = WelmeviaLibrary.Common.Common.MyFormatTime()

            ' CName and CValue are parallel: the column at index i receives the value at index i,
            ' e.g. index 0 pairs GN_Company_ID with GN_Company_ID_. Adding a column means adding
            ' to both arrays in the same position.
            Dim CName(), CValue()
            CName = New Object() {GN_Company_ID, TR_Fix_BankTransactionType_ID, RowName, RowDesc, UniqueIdentifierValue, InsertedBy, FDateInsert, FTimeInsert}
            CValue = New Object() {GN_Company_ID_, TR_Fix_BankTransactionType_ID_, RowName_, RowDesc_, UniqueIdentifierValue_, InsertedBy_, FDateInsert_, FTimeInsert_}
            C = SQL_Builder.Build_Insert_Command(TableName_, CName, CValue)

            With C
                ' The built command runs on the instance's connection and transaction, so the
                ' insert commits or rolls back with the caller's other work.
                .Connection = Connection_ : .Transaction = Transaction_
                Dim Result As Integer = C.ExecuteNonQuery()
                ' Zero affected rows leaves Ok False without writing anything to Err_.
                If Result > 0 Then Ok = True
            End With
        Catch ex As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message : .ErrNumber = Err.Number & "/" & ex.ErrorCode : .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description : .ErrNumber = Err.Number : .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            ' Disposes whichever command C holds at this point, which is the built one once
            ' SQL_Builder has returned.
            C.Dispose()
        End Try
        Return Ok
    End Function
    ''' <summary>
    ''' Changes the name, description and active flag of one row by RowID and stamps the updating
    ''' user, date and time. Company and fixed type are not among the updated columns, so a row
    ''' cannot move between them here. The method returns True only when a row matched.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long, ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal IsActive_ As Boolean) As Boolean
        Dim Ok As Boolean = False
        Dim C As New SqlCommand
        Try
            Dim UpdatedBy_ As Integer
            Dim FDateUpdate_ As String
            Dim FTimeUpdate_ As String
            UpdatedBy_ = PublicVariables.CurrentUserInfo_.RowID
            FDateUpdate_ = FarsiDate.strFarsiDate
            FTimeUpdate_ = WelmeviaLibrary.Common.Common.MyFormatTime()
            ' Unlike the other values, these are text that begins with "<<Sql_Keyword>>" and holds
            ' SQL (GETDATE() and (RowUpdateVersion + 1)). SQL_Builder receives them in CValue like
            ' any ordinary value.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (" & RowUpdateVersion & " + 1) "

            Dim CName(), CValue()
            CName = New Object() {RowName, IsActive, RowDesc, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
            CValue = New Object() {RowName_, IsActive_, RowDesc_, UpdatedBy_, FDateUpdate_, FTimeUpdate_, UpdateServerDateTime_, RowUpdateVersion_}
            ' The WHERE text names @RowID, but SQL_Builder gets no value for it, so the parameter
            ' is added to the command below before execution.
            C = SQL_Builder.Build_Update_Command(TableName_, CName, CValue, "(RowID = @RowID)")

            With C
                .Connection = Connection_ : .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
                Dim Result As Integer = C.ExecuteNonQuery()
                If Result > 0 Then Ok = True
            End With
        Catch ex As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message : .ErrNumber = Err.Number & "/" & ex.ErrorCode : .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description : .ErrNumber = Err.Number : .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            C.Dispose()
        End Try
        Return Ok
    End Function
    ''' <summary>
    ''' Deletes the row whose RowID equals RowID_ by passing the key to SQL_Builder as a one-element
    ''' column/value pair. Returns False when no row matched.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Dim Ok As Boolean = False
        Dim C As New SqlCommand
        Try
            Dim CName(), CValue()
            CName = New Object() {RowID}
            CValue = New Object() {RowID_}
            C = SQL_Builder.Build_Delete_Command(TableName_, CName, CValue)

            With C
                .Connection = Connection_ : .Transaction = Transaction_
                Dim Result As Integer = C.ExecuteNonQuery()
                If Result > 0 Then Ok = True
            End With
        Catch ex As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message : .ErrNumber = Err.Number & "/" & ex.ErrorCode : .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description : .ErrNumber = Err.Number : .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            C.Dispose()
        End Try
        Return Ok
    End Function
    ''' <summary>
    ''' Runs on a new connection outside the instance's transaction, so it does not take part in the
    ''' caller's pending writes.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim Ds As New DataSet
        Dim A As New SqlDataAdapter
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim C As New SqlCommand
        Try
            Cn.Open()
            C = SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)
            With C
                .Connection = Cn
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            A.SelectCommand = C
            A.Fill(Ds)
        Catch ex As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message : .ErrNumber = Err.Number & "/" & ex.ErrorCode : .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description : .ErrNumber = Err.Number : .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Finally
            C.Dispose()
            A.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        ' No table is added when an exception stops the call before Fill, so this empty DataTable
        ' stands for a failure. A successful query with no match still returns its own table with
        ' zero rows.
        If Ds.Tables.Count = 0 Then Return New DataTable
        Return Ds.Tables(0)
    End Function
    ''' <summary>
    ''' Lists the current company's rows for one fixed type, adding the names of the inserting and
    ''' updating users as InsertedBy_N and UpdatedBy_N. The rows are filtered by active state and by
    ''' the extra SQL in Where_.
    ''' </summary>
    Public Function Select_All(ByVal TR_Fix_BankTransactionType_ID_ As Enums.TR_Fix_BankTransactionType, ByVal IsActive_ As Enums.IsActive, ByVal Where_ As String) As DataTable
        Dim Ds As New DataSet
        Dim A As New SqlDataAdapter
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim C As New SqlCommand
        Try
            Dim IsActive_S As String = ""
            ' Any IsActive_ value other than Active or Inactive leaves the filter empty, which
            ' lists both states just as All does.
            Select Case IsActive_
                Case Enums.IsActive.All
                    IsActive_S = ""
                Case Enums.IsActive.Active
                    IsActive_S = "and (A.IsActive=1)"
                Case Enums.IsActive.Inactive
                    IsActive_S = "and (A.IsActive=0)"
            End Select


            ' The LEFT JOINs keep rows whose InsertedBy or UpdatedBy matches no user; those rows
            ' get NULL names.
            Dim BaseSql As String = ""
            BaseSql &= "SELECT A.*" & vbCrLf
            BaseSql &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            BaseSql &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
            BaseSql &= "FROM TR_BankTransactionType A " & vbCrLf
            BaseSql &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            BaseSql &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            ' "WHERE (1=1)" lets each following condition, including IsActive_S, start with AND.
            BaseSql &= "WHERE (1=1)" & vbCrLf
            BaseSql &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            BaseSql &= "AND (A.TR_Fix_BankTransactionType_ID = @TR_Fix_BankTransactionType_ID)" & vbCrLf
            BaseSql &= IsActive_S & vbCrLf

            ' READ UNCOMMITTED applies to this batch, so rows that other transactions have not
            ' committed can appear. The base query is wrapped as Q so that Where_ can filter on
            ' the joined name columns, e.g. Where_ = "AND (Q.InsertedBy_N LIKE N'A%')".
            Dim Sql As String = ""
            Sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql &= "SELECT * FROM " & vbCrLf
            Sql &= "(" & BaseSql & ")Q" & vbCrLf
            Sql &= "WHERE (1=1) " & vbCrLf
            ' Where_ is inserted as SQL text, not as a parameter. It must be empty or start with
            ' AND, because it follows "WHERE (1=1)".
            Sql &= Where_ & vbCrLf
            Sql &= "" & vbCrLf
            Cn.Open()
            With C
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = Sql
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@TR_Fix_BankTransactionType_ID", TR_Fix_BankTransactionType_ID_)
            End With
            A.SelectCommand = C
            A.Fill(Ds)
        Catch ex As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message : .ErrNumber = Err.Number & "/" & ex.ErrorCode : .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description : .ErrNumber = Err.Number : .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Finally
            C.Dispose()
            A.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        If Ds.Tables.Count = 0 Then Return New DataTable
        Return Ds.Tables(0)
    End Function
    ''' <summary>
    ''' Returns True when no other row of the current company and the given fixed type has this
    ''' name, either as given or in the forms returned by GetFarsi and GetArabic. Any exception
    ''' leaves Ok False, so a failed check reads as "not unique".
    ''' </summary>
    Public Function IsUnique_RowName(ByVal TR_Fix_BankTransactionType_ID_ As Integer, ByVal RowName_ As String, ByVal RowID_ As Long) As Boolean
        Dim Ok As Boolean = False
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim C As New SqlCommand
        Try
            Dim Sql As String
            Sql = ""
            Sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql &= "SELECT COUNT(*) " & vbCrLf
            Sql &= "FROM TR_BankTransactionType A" & vbCrLf
            Sql &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Sql &= "AND (A.TR_Fix_BankTransactionType_ID = @TR_Fix_BankTransactionType_ID)" & vbCrLf
            Sql &= "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
            Sql &= "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
            Sql &= "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf
            ' Excludes the row being edited so it does not clash with its own name. For a new row,
            ' a RowID_ that no row has lets every match count.
            Sql &= "AND (A.RowID <> @RowID)" & vbCrLf
            Sql &= "" & vbCrLf
            Cn.Open()
            With C
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = Sql
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@TR_Fix_BankTransactionType_ID", TR_Fix_BankTransactionType_ID_)
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", WelmeviaLibrary.WelmeviaValidation.Validating.GetArabic(RowName_))
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Dim Fi As Long = 0
            Fi = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(C.ExecuteScalar, 0))
            ' Any count above zero gives False, e.g. 1 when one other row already has the name.
            If Fi = 0 Then
                Ok = True
            Else
                Ok = False
            End If
        Catch ex As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message : .ErrNumber = Err.Number & "/" & ex.ErrorCode : .ErrRutine = ClassFullName_ & "IsUnique_RowName"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description : .ErrNumber = Err.Number : .ErrRutine = ClassFullName_ & "IsUnique_RowName"
            End With
        Finally
            C = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return Ok
    End Function
    ' The fixed row the code finds by its FixRecordID (e.g. "Pay_To_Bank_Customers"); -1 if none.
    Public Function Get_RowID_By_FixRecordID(ByVal FixRecordID_ As String) As Long
        Dim Result As Long = -1
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim C As New SqlCommand
        Try
            Cn.Open()
            With C
                .Connection = Cn
                ' The query is not filtered by company, so it can return a row of any company.
                ' When several rows match, ORDER BY makes TOP 1 the lowest RowID.
                .CommandText = " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; SELECT TOP 1 A.RowID FROM TR_BankTransactionType A WHERE (A.FixRecordID = @FixRecordID) ORDER BY A.RowID"
                .Parameters.AddWithValue("@FixRecordID", FixRecordID_)
            End With
            Result = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(C.ExecuteScalar, -1))
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = ex.Message : .ErrNumber = Err.Number : .ErrRutine = ClassFullName_ & "Get_RowID_By_FixRecordID"
            End With
        Finally
            C.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Reuses Select_By_RowID and reads the fixed type column from its first row. Returns -1 when
    ''' no row was found or that read failed, in which case Select_By_RowID has already written
    ''' Err_.
    ''' </summary>
    Public Function Get_TR_Fix_BankTransactionType_ID(ByVal RowID_ As Long) As Long
        Dim Result As Long = -1
        Dim T As DataTable = Select_By_RowID(RowID_)
        If T.Rows.Count > 0 Then
            Result = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(T.Rows(0)(TR_Fix_BankTransactionType_ID), -1))
        End If
        Return Result
    End Function
End Class
End Namespace
