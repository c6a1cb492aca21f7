' Gives data access for the CM_MeasureGroup table, scoped to the current company: insert, update
' and delete run on a caller-supplied connection and transaction, while the select and uniqueness
' checks each open and close their own connection from CnString. Column names live in public
' constants, so callers and the SQL text share one spelling. Every method records a failure in
' Err_ (description, number and routine name) instead of throwing. Writes report failure through a
' False return; reads return an empty result. Before calling Insert_, Update_ or Delete_, set
' Connection and Transaction through the constructor or the properties.
Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaValidation.Validating
Imports WelmeviaLibrary.Common.Common
Imports WelmeviaLibrary.FarsiDate
Imports ERP_Common.PublicVariables
#Region "CM_MeasureGroup"
Namespace CommodityManagement
Public Class CM_MeasureGroup
    ''' <summary>
    ''' Prefix for Err_.ErrRutine; each method appends its own Rutin name, giving for example
    ''' "ERP_DatabaseLayer.CommodityManagement.CM_MeasureGroup.Insert_".
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.CommodityManagement.CM_MeasureGroup."
#Region "Table Fields"
    ''' <summary>
    ''' Column-name constants are used both as field lists for the SQL builder and as parameter
    ''' names, so renaming one changes the generated SQL and the parameter names together.
    ''' </summary>
    Public Const TableName_ As String = "CM_MeasureGroup"
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const RowName As String = "RowName"
    Public Const IsActive As String = "IsActive"
    Public Const RowDesc As String = "RowDesc"
    '-------------------------------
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
    ''' Shared by the write methods only; the read methods ignore these and use their own
    ''' connection, so they do not run inside this transaction.
    ''' </summary>
    Private Transaction_ As SqlTransaction
    Private Connection_ As SqlConnection
    Public Property Transaction() As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal Value As SqlTransaction)
            Transaction_ = Value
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
    ''' The transaction must belong to the given connection, and ADO.NET needs that connection open
    ''' before ExecuteNonQuery in the write methods.
    ''' </summary>
    Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves Connection and Transaction unset; assign both through the properties before calling a
    ''' write method, or use only the read methods.
    ''' </summary>
    Sub New()
    End Sub
#Region "Insert_"
    ''' <summary>
    ''' Returns True only when the insert command runs without an exception; on any error it returns
    ''' False and the details are in Err_.
    ''' </summary>
    Public Function Insert_(ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
        Const Rutin As String = "Insert_"
        Insert_ = False
        Dim Cmd As New SqlCommand
        Try
            ' Company, user, Farsi date and time are taken from the current session rather than
            ' from parameters, so a row is always stamped for whoever is logged in.
            Dim GN_Company_ID_ As Integer = CurrentCompanyInfo_.RowID
            Dim InsertedBy_ As Integer = CurrentUserInfo_.RowID
            Dim FDateInsert_ As String = strFarsiDate
            Dim FTimeInsert_ As String = MyFormatTime()
            '--------------------------------------------------------------Set Fields
            Dim Fields_ As Object() = { _
                                GN_Company_ID, _
                                RowName, _
                                RowDesc, _
                                UniqueIdentifierValue, _
                                InsertedBy, _
                                FDateInsert, _
                                FTimeInsert _
                                }
            ' Must stay in the same order as Fields_: the builder pairs each value with the column
            ' name at the same index. Columns not listed here (RowID, IsActive, the server times,
            ' RowUpdateVersion) are not supplied by this insert.
            Dim FieldsValues_ As Object() = { _
                                GN_Company_ID_, _
                                RowName_, _
                                RowDesc_, _
                                UniqueIdentifierValue_, _
                                InsertedBy_, _
                                FDateInsert_, _
                                FTimeInsert_ _
                                }
            Cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Fields_, FieldsValues_)
            '--------------------------------------------------------------Execute
            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                ' 5 * 60 = 300 seconds, the same timeout used by the other commands except
                ' IsUnique_RowName.
                .CommandTimeout = 5 * 60
            End With
            Cmd.ExecuteNonQuery()
            Insert_ = True
        Catch SQLExcept As SqlException
            Err_.ErrDesc = SQLExcept.Message
            Err_.ErrNumber = CStr(Err.Number) & "/" & CStr(SQLExcept.ErrorCode)
            Err_.ErrRutine = ClassFullName_ & Rutin
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & Rutin
        Finally
            Cmd.Dispose()
        End Try
    End Function
#End Region
#Region "Update_"
    ''' <summary>
    ''' Returns True when the command runs without an exception; the affected-row count is not
    ''' checked, so a RowID with no matching row still yields True.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Int64, ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal IsActive_ As Boolean) As Boolean
        Const Rutin As String = "Update_"
        Update_ = False
        Dim Cmd As New SqlCommand
        Try
            Dim UpdatedBy_ As Integer = CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = strFarsiDate
            Dim FTimeUpdate_ As String = MyFormatTime()
            ' These two values carry a marker prefix followed by SQL expression text (GETDATE()
            ' and RowUpdateVersion + 1) instead of plain data; how the marker is treated depends
            ' on the builder.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
            '--------------------------------------------------------------Set Fields
            Dim Fields_ As Object() = { _
                                RowName, _
                                IsActive, _
                                RowDesc, _
                                UpdatedBy, _
                                FDateUpdate, _
                                FTimeUpdate, _
                                UpdateServerDateTime, _
                                RowUpdateVersion _
                                }
            '--------------------------------------------------------------Set FieldValues
            Dim FieldsValues_ As Object() = { _
                                RowName_, _
                                IsActive_, _
                                RowDesc_, _
                                UpdatedBy_, _
                                FDateUpdate_, _
                                FTimeUpdate_, _
                                UpdateServerDateTime_, _
                                RowUpdateVersion_ _
                                }
            ' The filter text becomes "(RowID = @RowID)"; the matching parameter is added to the
            ' returned command in the With block below.
            Cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Fields_, FieldsValues_, "(" & RowID & " = @" & RowID & ")")
            '--------------------------------------------------------------Execute
            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 5 * 60
                ' Must be added after the builder returns Cmd, because Cmd is replaced by the
                ' builder's command and any parameter added earlier would be lost.
                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With
            Cmd.ExecuteNonQuery()
            Update_ = True
        Catch SQLExcept As SqlException
            Err_.ErrDesc = SQLExcept.Message
            Err_.ErrNumber = CStr(Err.Number) & "/" & CStr(SQLExcept.ErrorCode)
            Err_.ErrRutine = ClassFullName_ & Rutin
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & Rutin
        Finally
            Cmd.Dispose()
        End Try
    End Function
#End Region
#Region "Delete_"
    ''' <summary>
    ''' Removes the row whose RowID equals RowID_; as with Update_, True means only that no
    ''' exception occurred.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Int64) As Boolean
        Const Rutin As String = "Delete_"
        Delete_ = False
        Dim Cmd As New SqlCommand
        Try
            '--------------------------------------------------------------Set Fields
            Dim Fields_ As Object() = {RowID}
            Dim FieldsValues_ As Object() = {RowID_}
            Cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, Fields_, FieldsValues_)
            '--------------------------------------------------------------Execute
            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 5 * 60
            End With
            Cmd.ExecuteNonQuery()
            Delete_ = True
        Catch SQLExcept As SqlException
            Err_.ErrDesc = SQLExcept.Message
            Err_.ErrNumber = CStr(Err.Number) & "/" & CStr(SQLExcept.ErrorCode)
            Err_.ErrRutine = ClassFullName_ & Rutin
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & Rutin
        Finally
            Cmd.Dispose()
        End Try
    End Function
#End Region
#Region "Select_By_RowID"
    ''' <summary>
    ''' Opens a separate connection, so it runs outside Transaction_. Returns an empty DataTable
    ''' when the query fails or returns no table.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
        Const Rutin As String = "Select_By_RowID"
        Dim Ds_ As New DataSet
        Dim Da_ As New SqlDataAdapter
        Dim Cn As New SqlConnection(CnString)
        Dim Cmd As New SqlCommand
        Try
            Cn.Open()
            Cmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With Cmd
                .Connection = Cn
                .CommandTimeout = 5 * 60
                ' The parameter name is hard-coded here, unlike Update_, which builds it from the
                ' RowID constant; both give "@RowID".
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Da_.SelectCommand = Cmd
            Da_.Fill(Ds_)
        Catch SQLExcept As SqlException
            Err_.ErrDesc = SQLExcept.Message
            Err_.ErrNumber = CStr(Err.Number) & "/" & CStr(SQLExcept.ErrorCode)
            Err_.ErrRutine = ClassFullName_ & Rutin
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & Rutin
        Finally
            Cmd.Dispose()
            Da_.Dispose()
            ' The close is guarded by the state check so the Finally block also works when Open
            ' itself failed.
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        ' If Fill never ran because of an error, the DataSet has no table and callers get an empty
        ' DataTable instead of Nothing.
        If Ds_.Tables.Count = 0 Then Return New DataTable
        Return Ds_.Tables(0)
    End Function
#End Region
#Region "Select_All"
    ''' <summary>
    ''' Returns this company's rows with the names of the inserting and updating users. Example:
    ''' IsActive_ = Active and Where_ = "AND RowName LIKE N'K%'" gives the inner filter "and
    ''' (A.IsActive=1)" and then applies Where_ to the outer result Q.
    ''' </summary>
    Public Function Select_All(ByVal IsActive_ As ERP_Common.Enums.IsActive, ByVal Where_ As String) As DataTable
        Const Rutin As String = "Select_All"
        Dim Ds_ As New DataSet
        Dim Da_ As New SqlDataAdapter
        Dim Cn As New SqlConnection(CnString)
        Dim Cmd As New SqlCommand
        Try
            Dim IsActiveFilter_ As String = ""
            ' A value outside the three listed cases leaves the filter empty, which behaves the
            ' same as All.
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    IsActiveFilter_ = ""
                Case ERP_Common.Enums.IsActive.Active
                    IsActiveFilter_ = "and (A.IsActive=1)"
                Case ERP_Common.Enums.IsActive.DeActive
                    IsActiveFilter_ = "and (A.IsActive=0)"
            End Select
            Dim Str_Select As String = ""
            Str_Select &= "SELECT A.*" & vbCrLf
            Str_Select &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            Str_Select &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
            Str_Select &= "FROM " & TableName_ & " A " & vbCrLf
            ' LEFT JOINs keep rows whose InsertedBy or UpdatedBy has no matching SC_UserInfo row;
            ' InsertedBy_N or UpdatedBy_N is then null.
            Str_Select &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            Str_Select &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            Str_Select &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str_Select &= IsActiveFilter_ & vbCrLf
            Dim Str_Cmd As String = ""
            ' READ UNCOMMITTED lets this read return rows from transactions that have not yet
            ' committed, including the write methods' open transaction.
            Str_Cmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_Cmd &= "SELECT * FROM " & vbCrLf
            ' The select is wrapped as derived table Q, so Where_ can filter on the computed
            ' InsertedBy_N and UpdatedBy_N columns. The "WHERE (1=1)" lets Where_ always begin
            ' with AND, or be empty.
            Str_Cmd &= "(" & Str_Select & ")Q" & vbCrLf
            Str_Cmd &= "WHERE (1=1) " & vbCrLf
            ' Where_ is inserted into the SQL text as given, so it must be valid SQL that begins
            ' with AND or OR, or be an empty string.
            Str_Cmd &= Where_ & vbCrLf
            Str_Cmd &= "" & vbCrLf
            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandTimeout = 5 * 60
                .CommandType = CommandType.Text
                .CommandText = Str_Cmd
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
            End With
            Da_.SelectCommand = Cmd
            Da_.Fill(Ds_)
        Catch SQLExcept As SqlException
            Err_.ErrDesc = SQLExcept.Message
            Err_.ErrNumber = CStr(Err.Number) & "/" & CStr(SQLExcept.ErrorCode)
            Err_.ErrRutine = ClassFullName_ & Rutin
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & Rutin
        Finally
            Cmd.Dispose()
            Da_.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        If Ds_.Tables.Count = 0 Then Return New DataTable
        Return Ds_.Tables(0)
    End Function
#End Region
#Region "IsUnique_RowName"
    ''' <summary>
    ''' Counts other rows in the current company whose name matches RowName_ as given, or its
    ''' GetFarsi or GetArabic forms. Returns True only when that count is 0, and False on a match or
    ''' on any error.
    ''' </summary>
    Public Function IsUnique_RowName(ByVal RowName_ As String, ByVal RowID_ As Int64) As Boolean
        Const Rutin As String = "IsUnique_RowName"
        IsUnique_RowName = False
        Dim Cn As New SqlConnection(CnString)
        Dim Cmd As New SqlCommand
        Try
            Dim Str_Cmd As String = ""
            Str_Cmd &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Str_Cmd &= "SELECT COUNT(*) " & vbCrLf
            Str_Cmd &= "FROM " & TableName_ & " A" & vbCrLf
            Str_Cmd &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' The N'' + @param + '' form concatenates empty strings around the parameter. Each of
            ' the three alternatives compares against a different parameter bound below.
            Str_Cmd &= "AND ((A.RowName = N'' + @" & RowName & " + '')" & vbCrLf
            Str_Cmd &= "OR (A.RowName = N'' + @" & RowName & "_Farsi + '')" & vbCrLf
            Str_Cmd &= "OR (A.RowName = N'' + @" & RowName & "_Arabic + ''))" & vbCrLf
            ' Excluding RowID_ lets an edited row keep its own name. Example: editing row 7 whose
            ' name is unchanged gives a count of 0 from the other rows, so the method returns
            ' True; if two other rows share the name, the count is 2 and it returns False.
            Str_Cmd &= "AND (A.RowID <> @RowID)" & vbCrLf
            Str_Cmd &= "" & vbCrLf
            Cn.Open()
            With Cmd
                .Connection = Cn
                ' 2000 seconds, longer than the 300 seconds used elsewhere in this class.
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str_Cmd
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@" & RowName, RowName_)
                ' The Farsi and Arabic forms come from GetFarsi and GetArabic, so names that
                ' differ only in what those helpers convert are counted as duplicates.
                .Parameters.AddWithValue("@" & RowName & "_Farsi", GetFarsi(RowName_))
                .Parameters.AddWithValue("@" & RowName & "_Arabic", GetArabic(RowName_))
                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With
            Dim RowCount_ As Int64 = 0
            ' GetNumericValue is given 0 as its second argument, and the result is converted to
            ' Int64 before the zero test.
            RowCount_ = CType(GetNumericValue(Cmd.ExecuteScalar(), 0), Int64)
            If RowCount_ = 0 Then
                IsUnique_RowName = True
            Else
                IsUnique_RowName = False
            End If
        Catch SQLExcept As SqlException
            Err_.ErrDesc = SQLExcept.Message
            Err_.ErrNumber = CStr(Err.Number) & "/" & CStr(SQLExcept.ErrorCode)
            Err_.ErrRutine = ClassFullName_ & Rutin
        Catch ex As Exception
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & Rutin
        Finally
            ' Only the reference is cleared here; the connection is closed on the next line when
            ' Open succeeded.
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
    End Function
#End Region
End Class
End Namespace
#End Region
