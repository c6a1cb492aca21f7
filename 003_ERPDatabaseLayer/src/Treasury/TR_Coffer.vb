' Data access for the TR_Coffer table. It inserts, updates and deletes rows tied to the current
' company and user, and reads rows back with lookup names joined in. Insert_, Update_ and Delete_
' run on the caller's Connection and Transaction, so the caller must set both (through the
' two-argument constructor or the properties) and open the connection first. The reads open and
' close their own connection from CnString. No method rethrows: a failure is recorded in the
' shared Err_ object, and the method returns False or an empty DataTable.
#Region "Imports"
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_Common.Enums
Imports ERP_Common.Consts
Imports WelmeviaLibrary
Imports WelmeviaLibrary.Common
Imports WelmeviaLibrary.FarsiDate
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports WelmeviaLibrary.SqlServerConsts
Imports WelmeviaLibrary.WelmeviaSQL.SQL_Builder
#End Region

Namespace Treasury
Public Class TR_Coffer

#Region "Properties"
    ''' <summary>
    ''' Prefix for Err_.ErrRutine, so each recorded error names the failing method, e.g.
    ''' "ERP_DatabaseLayer.Treasury.TR_Coffer.Insert_".
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_Coffer."
#End Region

#Region "Constants"
    ''' <summary>
    ''' Table and column names used by the SQL builders here and by callers reading the returned
    ''' DataTables; each must match the database schema.
    ''' </summary>
    Public Const TableName_ = "TR_Coffer"
    Public Const RowID = "RowID"
    Public Const GN_Company_ID = "GN_Company_ID"
    Public Const AC_Fix_RemainedType_ID = "AC_Fix_RemainedType_ID"
    Public Const RowName = "RowName"
    Public Const RemainedTot = "RemainedTot"
    Public Const IsActive = "IsActive"
    Public Const RowDesc = "RowDesc"
    Public Const InsertedBy = "InsertedBy"
    Public Const UpdatedBy = "UpdatedBy"
    Public Const FDateInsert = "FDateInsert"
    Public Const FDateUpdate = "FDateUpdate"
    Public Const FTimeInsert = "FTimeInsert"
    Public Const FTimeUpdate = "FTimeUpdate"
    Public Const InsertServerDateTime = "InsertServerDateTime"
    Public Const UpdateServerDateTime = "UpdateServerDateTime"
    Public Const RowUpdateVersion = "RowUpdateVersion"
    Public Const UniqueIdentifierValue = "UniqueIdentifierValue"
#End Region

#Region "NewTransConn"
    ''' <summary>
    ''' Supplied by the caller and never opened, committed or disposed here; the write methods
    ''' attach both to their commands so they share the caller's unit of work.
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
        Set(ByVal value As SqlConnection)
            Connection_ = value
        End Set
    End Property
    ''' <summary>
    ''' Use this constructor for writes; the parameterless one leaves both fields Nothing, which
    ''' suits only the methods that open their own connection.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    Public Sub New()
    End Sub
#End Region

#Region "Function"

    ''' <summary>
    ''' Returns True only when the insert affects at least one row; company, inserting user, and the
    ''' Farsi date and time come from the session rather than from arguments.
    ''' </summary>
    Public Function Insert_(ByVal RowName_ As String, ByVal AC_Fix_RemainedType_ID_ As Integer, ByVal RemainedTot_ As Decimal _
         , ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
        Dim Result_ = False
        Dim Command_ = New SqlCommand
        Try
            Dim CompanyRowID_ As Integer = CInt(CurrentCompanyInfo_.RowID)
            Dim CrUser_ As Integer = CInt(CurrentUserInfo_.RowID)
            Dim CrDate_ As String = strFarsiDate
            Dim CrTime_ As String = MyFormatTime()

            ' The two arrays are paired by position, so a column added to one must go at the same
            ' index in the other; IsActive, RowID and RowUpdateVersion are not written here.
            Dim FieldName_() As Object = {GN_Company_ID, RowName, RowDesc, UniqueIdentifierValue, RemainedTot, AC_Fix_RemainedType_ID, InsertedBy, FDateInsert, FTimeInsert}
            Dim FieldValue_() As Object = {CompanyRowID_, RowName_, RowDesc_, UniqueIdentifierValue_, RemainedTot_, AC_Fix_RemainedType_ID_, CrUser_, CrDate_, CrTime_}

            Command_ = Build_Insert_Command(TableName_, FieldName_, FieldValue_)
            With Command_
                .Connection = Connection_
                .Transaction = Transaction_
            End With

            Dim InsertResult_ = Command_.ExecuteNonQuery()
            If InsertResult_ > 0 Then Result_ = True

        Catch ex As SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description()
                .ErrNumber = Err.Number()
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            ' Disposes only the command; the caller's connection and transaction stay as they
            ' were.
            Command_.Dispose()
        End Try
        Return Result_
    End Function
    ''' <summary>
    ''' Matches by RowID alone; GN_Company_ID and the insert columns are left unchanged.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long, ByVal RowName_ As String, ByVal AC_Fix_RemainedType_ID_ As Integer _
                , ByVal RemainedTot_ As Decimal, ByVal RowDesc_ As String, ByVal IsActive_ As Boolean) As Boolean
        Dim Result_ = False
        Dim Command_ = New SqlCommand
        Try
            Dim UpdatedBy_ As Integer = CInt(CurrentUserInfo_.RowID)
            Dim UpdateDate_ = strFarsiDate
            Dim UpdateTime_ = MyFormatTime()
            ' Unlike the plain values beside them, these two are SQL text carrying the
            ' <<Sql_Keyword>> prefix, passed to Build_Update_Command as expressions: server time
            ' and RowUpdateVersion + 1, which takes a row at version 3 to 4.
            Dim UpdateServerDateTime_ = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            Dim FieldName_() As Object = {RowName, IsActive, RowDesc, RemainedTot, AC_Fix_RemainedType_ID, UpdatedBy, FDateUpdate, FTimeUpdate _
                , UpdateServerDateTime, RowUpdateVersion}
            Dim FieldValue_() As Object = {RowName_, IsActive_, RowDesc_, RemainedTot_, AC_Fix_RemainedType_ID_, UpdatedBy_, UpdateDate_ _
                                            , UpdateTime_, UpdateServerDateTime_, RowUpdateVersion_}

            ' The builder gets WHERE text holding the @RowID placeholder; the parameter value is
            ' bound afterwards on the command it returns.
            Command_ = Build_Update_Command(TableName_, FieldName_, FieldValue_, "(RowID = @RowID)")
            With Command_
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ' Zero affected rows (no row with RowID_) returns False without recording anything in
            ' Err_.
            Dim UpdateResult_ = Command_.ExecuteNonQuery()
            If UpdateResult_ > 0 Then Result_ = True

        Catch ex As SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description()
                .ErrNumber = Err.Number()
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            Command_.Dispose()
        End Try
        Return Result_
    End Function
    ''' <summary>
    ''' Deletes by RowID alone, without the company filter the reads apply; a RowID matching no row
    ''' returns False with Err_ untouched.
    ''' </summary>
    Public Function [Delete_](ByVal RowID_ As Long) As Boolean
        Dim Result_ = False
        Dim Command_ = New SqlCommand
        Try
            Dim Where_() As Object = {RowID}
            Dim WhereValue_() As Object = {RowID_}
            Command_ = Build_Delete_Command(TableName_, Where_, WhereValue_)
            With Command_
                .Connection = Connection_
                .Transaction = Transaction_

            End With
            Dim DeleteResult_ = Command_.ExecuteNonQuery()
            If DeleteResult_ > 0 Then Result_ = True
        Catch ex As SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description()
                .ErrNumber = Err.Number()
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            Command_.Dispose()
        End Try
        Return Result_
    End Function
    ''' <summary>
    ''' Reads on a new connection from CnString rather than Connection_, so it runs outside
    ''' Transaction_; the lookup is not limited to the current company.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim Tbl_Container = New DataSet
        Dim Dap_ = New SqlDataAdapter
        Dim SqlConnectionclass_ = New SqlConnection(CnString)
        Dim Command_ = New SqlCommand
        Dim Where_ = RowID & "=@RowID"
        Try
            SqlConnectionclass_.Open()
            ' The where text is "RowID=@RowID", and the value is bound as a parameter.
            Command_ = Build_SelectAll_Command(TableName_, Where_)
            With Command_
                .Connection = SqlConnectionclass_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Dap_.SelectCommand = Command_
            Dap_.Fill(Tbl_Container)

        Catch ex As SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description()
                .ErrNumber = Err.Number()
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Finally
            Command_.Dispose()
            Dap_.Dispose()
            ' Checked because Open itself may have been what failed.
            If SqlConnectionclass_.State = ConnectionState.Open Then
                SqlConnectionclass_.Close()
            End If
        End Try
        ' If Fill threw or never ran, the DataSet has no tables and a new DataTable with no
        ' columns is returned, so callers should test Rows.Count before reading columns.
        If Tbl_Container.Tables.Count = 0 Then Return New DataTable
        Return Tbl_Container.Tables(0)
    End Function
    ''' <summary>
    ''' Builds an inner query filtered by company and activity, then wraps it as Q so Where_ can
    ''' filter on the joined _N columns too. Where_ is appended after "WHERE (1=1)", so it must be
    ''' empty or start with AND.
    ''' </summary>
    Public Function Select_All(ByVal IsActive_ As ERP_Common.Enums.IsActive, ByVal Where_ As String) As DataTable
        Dim Tbl_Container = New DataSet
        Dim Dap_ = New SqlDataAdapter
        Dim SqlConnectionclass_ = New SqlConnection(CnString)
        Dim Command_ = New SqlCommand
        Try
            Dim strIsActive_ = ""
            ' All adds no condition, so active and inactive rows both return.
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    strIsActive_ = ""
                Case ERP_Common.Enums.IsActive.Active
                    strIsActive_ = "and (A.IsActive=1)"
                Case ERP_Common.Enums.IsActive.InActive
                    strIsActive_ = "and (A.IsActive=0)"
            End Select
            Dim SQL_Select_ = ""
            ' A.* plus three display names; the LEFT JOINs keep coffers whose lookup or user row
            ' is missing, with that _N column Null.
            SQL_Select_ &= "SELECT A.*" & vbCrLf
            SQL_Select_ &= ",RT.RowName AS AC_Fix_RemainedType_ID_N" & vbCrLf
            SQL_Select_ &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            SQL_Select_ &= ",U2.RowName AS UpdatedBy_N" & vbCrLf

            SQL_Select_ &= "FROM TR_Coffer A " & vbCrLf
            SQL_Select_ &= "LEFT JOIN AC_Fix_RemainedType RT ON A.AC_Fix_RemainedType_ID = RT.RowID" & vbCrLf
            SQL_Select_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            SQL_Select_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf

            SQL_Select_ &= "WHERE (1=1)" & vbCrLf
            SQL_Select_ &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SQL_Select_ &= strIsActive_ & vbCrLf
            Dim SQL_Total_ = ""
            ' Applies to this batch only; reads proceed past rows locked by other transactions and
            ' may include uncommitted changes.
            SQL_Total_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL_Total_ &= "SELECT * FROM " & vbCrLf
            ' With IsActive.Active and Where_ = "AND (Q.RemainedTot > 0)", the text becomes SELECT
            ' * FROM (SELECT A.* … WHERE (1=1) AND (A.GN_Company_ID = @GN_Company_ID) and
            ' (A.IsActive=1))Q WHERE (1=1) AND (Q.RemainedTot > 0).
            SQL_Total_ &= "(" & SQL_Select_ & ")Q" & vbCrLf
            SQL_Total_ &= "WHERE (1=1) " & vbCrLf
            SQL_Total_ &= Where_ & vbCrLf
            SQL_Total_ &= "" & vbCrLf

            SqlConnectionclass_.Open()
            With Command_
                .Connection = SqlConnectionclass_
                .CommandType = CommandType.Text
                .CommandText = SQL_Total_
                ' Company is bound as a parameter from the session, so callers never pass it.
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
            End With
            Dap_.SelectCommand = Command_
            Dap_.Fill(Tbl_Container)

        Catch ex As SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description()
                .ErrNumber = Err.Number()
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Finally
            Command_.Dispose()
            Dap_.Dispose()
            If SqlConnectionclass_.State = ConnectionState.Open Then
                SqlConnectionclass_.Close()
            End If
        End Try
        If Tbl_Container.Tables.Count = 0 Then Return New DataTable
        Return Tbl_Container.Tables(0)
    End Function
    ''' <summary>
    ''' True when no other row of the current company has the name as given, as returned by
    ''' GetFarsi, or as returned by GetArabic. RowID_ excludes one row so an update may keep its own
    ''' name; for a new row, pass a RowID no row has.
    ''' </summary>
    Public Function IsUnique_RowName(ByVal RowName_ As String, ByVal RowID_ As Long) As Boolean
        Dim Result_ = False
        Dim SqlConnectionclass_ = New SqlConnection(CnString)
        Dim Command_ = New SqlCommand
        Try
            Dim SQL_ = ""
            SQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQL_ &= "SELECT COUNT(*) " & vbCrLf
            SQL_ &= "FROM TR_Coffer A" & vbCrLf
            SQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SQL_ &= "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
            SQL_ &= "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
            SQL_ &= "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf
            ' Without this exclusion, renaming a row to its current name would count itself and
            ' fail.
            SQL_ &= "AND (A.RowID <> @RowID)" & vbCrLf
            SQL_ &= "" & vbCrLf

            SqlConnectionclass_.Open()
            With Command_
                .Connection = SqlConnectionclass_
                .CommandType = CommandType.Text
                .CommandText = SQL_
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", GetArabic(RowName_))
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Dim RecordCount_ As Long = 0
            ' GetNumericValue with fallback 0 converts the COUNT(*) scalar to a number before the
            ' comparison.
            RecordCount_ = CType(GetNumericValue(Command_.ExecuteScalar, 0), Long)
            If RecordCount_ = 0 Then
                Result_ = True
            Else
                Result_ = False
            End If
        Catch ex As SqlException
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "IsUnique_RowName"
            End With
        Catch ex As Exception
            With Err_
                .ErrDesc = Err.Description()
                .ErrNumber = Err.Number()
                .ErrRutine = ClassFullName_ & "IsUnique_RowName"
            End With
        Finally
            Command_ = Nothing
            If SqlConnectionclass_.State = ConnectionState.Open Then
                SqlConnectionclass_.Close()
            End If
        End Try
        Return Result_
    End Function

#End Region

End Class
End Namespace
