' Data access for the CM_MeasureUnit table, whose rows are measure units that belong to a company
' and to a measure group. Insert_, Update_ and Delete_ run on a connection and transaction that
' the caller supplies through the constructor or the two properties, so the caller decides when to
' commit or roll back. The select and lookup methods each open and close their own connection from
' PublicVariables.CnString. The company, the current user and the Farsi date and time come from
' shared session state and helpers, not from arguments. Errors raised inside each method's Try
' block are not rethrown: they are written into PublicVariables.Err_, and the method returns
' False, -1, an empty string or an empty table, so callers must test the result and read Err_.
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports ERP_Common
Namespace CommodityManagement
Public Class CM_MeasureUnit

    ''' <summary>
    ''' Prefixed to each method name in ErrRutine, so an error logged in PublicVariables.Err_ names
    ''' the exact routine, for example
    ''' "ERP_DatabaseLayer.CommodityManagement.CM_MeasureUnit.Update_".
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.CommodityManagement.CM_MeasureUnit."

#Region "Public Variables"
    ''' <summary>
    ''' Table name passed to the SQL builder. It is also the name of the empty DataTable that the
    ''' select methods return when nothing was filled.
    ''' </summary>
    Public Const TableName_ As String = "CM_MeasureUnit"

    ''' <summary>
    ''' The queries and the positional ColumnsName arrays are built from these column-name
    ''' constants, so renaming a column means changing it here and in the database together.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const CM_MeasureGroup_ID As String = "CM_MeasureGroup_ID"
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
    Public Const عدد As String = "عدد"

    ''' <summary>
    ''' Only the write methods use these two fields. The select methods never touch them and run
    ''' outside the caller's transaction.
    ''' </summary>
    Dim Transaction_ As SqlTransaction
    Dim Connection_ As SqlConnection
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
#End Region

#Region "Region - New, Update, Delete"
    ''' <summary>
    ''' Binds the write methods to a connection and transaction that the caller owns. This class
    ''' never opens, commits, rolls back or closes them.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves Connection_ and Transaction_ as Nothing. Set the properties before calling Insert_,
    ''' Update_ or Delete_; the select methods work without them.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Inserts one unit for the current company and user. It returns True once ExecuteNonQuery
    ''' completes, and False with Err_ filled when anything in the Try block fails. The result does
    ''' not report how many rows were written.
    ''' </summary>
    Public Function Insert_(ByVal CM_MeasureGroup_ID_ As Long, ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean

        ' Set first so that every exception path leaves the function returning False.
        Insert_ = False

        Dim SQLC As New SqlCommand
        Try

            ' The company and the author come from the session in PublicVariables, not from
            ' arguments, so the row always carries the current company and user.
            Dim GN_Company_ID_ As Integer = PublicVariables.CurrentCompanyInfo_.RowID
            Dim InsertedBy_ As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim FDateInsert_ As String = FarsiDate.strFarsiDate
            Dim FTimeInsert_ As String = Common.Common.MyFormatTime()

            ' ColumnsName and Values are matched by position: the nth name receives the nth value.
            ' Any column added or removed must change at the same index in both arrays. Columns
            ' not listed, such as RowID and IsActive, are left for the database to fill.
            Dim ColumnsName() As Object = New Object() {GN_Company_ID, CM_MeasureGroup_ID, RowName, RowDesc, UniqueIdentifierValue, _
                                                        InsertedBy, FDateInsert, FTimeInsert}
            Dim Values() As Object = New Object() {GN_Company_ID_, CM_MeasureGroup_ID_, RowName_, RowDesc_, UniqueIdentifierValue_, _
                                                     InsertedBy_, FDateInsert_, FTimeInsert_}

            SQLC = WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, ColumnsName, Values)
            With SQLC
                .Connection = Connection_
                .Transaction = Transaction_
                ' CommandTimeout is in seconds, so a write may wait up to five minutes, for
                ' example on locks held inside the shared transaction.
                .CommandTimeout = 300
            End With

            SQLC.ExecuteNonQuery()
            Insert_ = True
        Catch ex As SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                ' Joins the VB Err number and the SqlException error code with a slash, so both
                ' are kept in one string.
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            ' Disposes whichever command SQLC holds by then, which is the builder's command when
            ' the builder returned.
            SQLC.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Rewrites the name, description and active flag of one row and stamps the current user, Farsi
    ''' date and time. It returns True when the command runs, even if no row has RowID_.
    ''' CM_MeasureGroup_ID and GN_Company_ID are not changed here.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long, ByVal RowName_ As String, ByVal RowDesc_ As String _
                            , ByVal IsActive_ As Boolean) As Boolean

        Update_ = False

        Dim SQLC As New SqlCommand
        Try

            Dim UpdatedBy_ As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = Common.Common.MyFormatTime()
            ' These two values are strings made of a marker prefix followed by SQL text (GETDATE()
            ' and RowUpdateVersion + 1), not ordinary data. How they are treated is decided by
            ' Build_Update_Command.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            Dim ColumnsName() As Object = New Object() {RowName, IsActive, RowDesc, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
            Dim Values() As Object = New Object() {RowName_, IsActive_, RowDesc_, UpdatedBy_, FDateUpdate_, FTimeUpdate_, UpdateServerDateTime_, RowUpdateVersion_}


            ' The where text names @RowID, which is only supplied after the builder returns, so
            ' the AddWithValue below must stay before ExecuteNonQuery.
            SQLC = WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, ColumnsName, Values, "(RowID = @RowID)")
            With SQLC
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            SQLC.ExecuteNonQuery()
            Update_ = True
        Catch ex As SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            SQLC.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deletes the row with RowID_ inside the caller's transaction; the builder receives the RowID
    ''' column and the value as a pair. True means the command ran, not that a row existed.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean

        Delete_ = False

        Dim SQLC As New SqlCommand
        Try
            Dim ColumnsName() As Object = New Object() {RowID}
            Dim Values() As Object = New Object() {RowID_}

            SQLC = WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, ColumnsName, Values)

            With SQLC
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With

            SQLC.ExecuteNonQuery()
            Delete_ = True
        Catch ex As SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            SQLC.Dispose()
        End Try
    End Function
#End Region

#Region "Region - Select"
    ''' <summary>
    ''' Reads one row by RowID on its own connection, with no company filter and outside the
    ''' caller's transaction.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim Ds As New DataSet
        Dim SQLDA As New SqlDataAdapter
        ' Opened inside Try and closed in Finally only when still open, so a failed Open leaves
        ' nothing to close.
        Dim SQLCN As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim SQLC As New SqlCommand
        Try

            SQLCN.Open()
            SQLC = WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")

            With SQLC
                .Connection = SQLCN
                ' Reads here allow up to 2000 seconds, far longer than the 300 seconds used by the
                ' write methods.
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            SQLDA.SelectCommand = SQLC
            SQLDA.Fill(Ds)
        Catch ex As SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Finally
            SQLC.Dispose()
            SQLDA.Dispose()
            If SQLCN.State = ConnectionState.Open Then
                SQLCN.Close()
            End If
        End Try

        ' When Fill never ran, for example after a failed Open, the DataSet has no table, so an
        ' empty table named CM_MeasureUnit is returned instead of Nothing. A successful query with
        ' no match still returns its own table with zero rows.
        If Ds.Tables.Count = 0 Then Return New DataTable(TableName_)
        Return Ds.Tables(0)
    End Function

    ''' <summary>
    ''' Lists units of the current company, with the group name and the names of the inserting and
    ''' updating users joined in as CM_MeasureGroup_ID_N, InsertedBy_N and UpdatedBy_N. Pass -1 as
    ''' CM_MeasureGroup_ID_ for all groups. For IsActive_, All leaves out the flag test, while Yes
    ''' and No keep rows with 1 and 0.
    ''' </summary>
    Public Function Select_All(ByVal CM_MeasureGroup_ID_ As Long, ByVal IsActive_ As Enums.IsActive, ByVal Where_ As String) As DataTable
        Dim Ds As New DataSet
        Dim SQLDA As New SqlDataAdapter
        Dim SQLCN As New SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim SQLC As New SqlCommand
        Try

            ' Each branch starts with "and" because the text is appended after the company WHERE
            ' clause. A value other than the three cases keeps the empty string, just like All.
            Dim IsActiveString As String = ""
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    IsActiveString = ""
                Case ERP_Common.Enums.IsActive.Yes
                    IsActiveString = "and (A." & IsActive & "=1)"
                Case ERP_Common.Enums.IsActive.No
                    IsActiveString = "and (A." & IsActive & "=0)"
            End Select

            Dim SQL_Command_String As String = ""
            SQL_Command_String += "SELECT A.*" & vbCrLf
            SQL_Command_String += ",MG.RowName AS CM_MeasureGroup_ID_N" & vbCrLf
            SQL_Command_String += ",U1.RowName AS InsertedBy_N" & vbCrLf
            SQL_Command_String += ",U2.RowName AS UpdatedBy_N" & vbCrLf
            SQL_Command_String += "FROM CM_MeasureUnit A " & vbCrLf
            SQL_Command_String += "LEFT JOIN CM_MeasureGroup MG ON A." & CM_MeasureGroup_ID & " = MG.RowID" & vbCrLf
            SQL_Command_String += "LEFT JOIN SC_UserInfo U1 ON A." & InsertedBy & " = U1.RowID" & vbCrLf
            SQL_Command_String += "LEFT JOIN SC_UserInfo U2 ON A." & UpdatedBy & " = U2.RowID" & vbCrLf
            SQL_Command_String += "WHERE (A." & GN_Company_ID & " = @" & GN_Company_ID & ")" & vbCrLf
            ' For example, CM_MeasureGroup_ID_ = 5 adds "AND (A.CM_MeasureGroup_ID =
            ' @CM_MeasureGroup_ID)" with the parameter 5. A value of -1 skips the line, so every
            ' group is returned.
            If CM_MeasureGroup_ID_ <> -1 Then
                SQL_Command_String += "AND (A." & CM_MeasureGroup_ID & " = @" & CM_MeasureGroup_ID & ")" & vbCrLf
            End If
            SQL_Command_String += IsActiveString & vbCrLf

            ' The inner query is wrapped as derived table Q so that Where_ can test the joined
            ' alias columns, such as CM_MeasureGroup_ID_N, by name. WHERE (1=1) lets Where_ be
            ' empty or begin with AND, for example "AND InsertedBy_N IS NOT NULL".
            Dim SQLƒ_Command_String As String = ""
            ' READ UNCOMMITTED makes this read ignore locks held by other transactions, so rows
            ' not yet committed can appear in the result.
            SQLƒ_Command_String += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQLƒ_Command_String += "SELECT * FROM " & vbCrLf
            SQLƒ_Command_String += "(" & SQL_Command_String & ")Q" & vbCrLf
            SQLƒ_Command_String += "WHERE (1=1) " & vbCrLf
            SQLƒ_Command_String += Where_ & vbCrLf
            SQLƒ_Command_String += vbCrLf

            SQLCN.Open()

            With SQLC
                .Connection = SQLCN
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQLƒ_Command_String
                .Parameters.AddWithValue("@" & GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
                ' Added even when the query does not reference it (group -1); SQL Server accepts a
                ' declared parameter that goes unused.
                .Parameters.AddWithValue("@" & CM_MeasureGroup_ID, CM_MeasureGroup_ID_)
            End With
            SQLDA.SelectCommand = SQLC
            SQLDA.Fill(Ds)
        Catch ex As SqlException

            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Finally
            SQLC.Dispose()
            SQLDA.Dispose()
            If SQLCN.State = ConnectionState.Open Then
                SQLCN.Close()
            End If
        End Try

        If Ds.Tables.Count = 0 Then Return New DataTable(TableName_)
        Return Ds.Tables(0)

    End Function

    ''' <summary>
    ''' Returns True when no other row of the current company in the same group has this name in any
    ''' of three forms: as given, as returned by GetFarsi, or as returned by GetArabic. RowID_
    ''' excludes one row, so pass the id of the row being edited, or for a new row a value that
    ''' matches no RowID. It returns False for a duplicate and also on any error.
    ''' </summary>
    Public Function IsUnique_RowName(ByVal CM_MeasureGroup_ID_ As Long, ByVal RowName_ As String, ByVal RowID_ As Long) As Boolean
        IsUnique_RowName = False

        Dim SQLCN As New SqlConnection(PublicVariables.CnString)
        Dim SQLC As New SqlCommand

        Try

            Dim SQLStr As String = ""
            SQLStr += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQLStr += "SELECT COUNT(*) " & vbCrLf
            SQLStr += "FROM CM_MeasureUnit A" & vbCrLf
            SQLStr += "WHERE (A." & GN_Company_ID & " = @" & GN_Company_ID & ")" & vbCrLf
            SQLStr += "AND (A." & CM_MeasureGroup_ID & " = @" & CM_MeasureGroup_ID & ")" & vbCrLf
            ' Joining N'' and '' to the parameter leaves its value unchanged, so each test is
            ' plain equality. A NULL parameter makes the test false.
            SQLStr += "AND ((A." & RowName & " = N'' + @" & RowName & " + '')" & vbCrLf
            SQLStr += "OR (A." & RowName & " = N'' + @" & RowName & "_Farsi + '')" & vbCrLf
            SQLStr += "OR (A." & RowName & " = N'' + @" & RowName & "_Arabic + ''))" & vbCrLf
            SQLStr += "AND (A." & RowID & " <> @" & RowID & ")" & vbCrLf
            SQLStr += vbCrLf
            SQLCN.Open()
            With SQLC
                .Connection = SQLCN
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQLStr
                .Parameters.AddWithValue("@" & GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@" & RowName, RowName_)
                .Parameters.AddWithValue("@" & RowName & "_Farsi", WelmeviaValidation.Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@" & RowName & "_Arabic", WelmeviaValidation.Validating.GetArabic(RowName_))
                .Parameters.AddWithValue("@" & RowID, RowID_)
                .Parameters.AddWithValue("@" & CM_MeasureGroup_ID, CM_MeasureGroup_ID_)
            End With

            ' Example: a row "Kg" with RowID 7 exists in group 3. Checking "Kg" in group 3 with
            ' RowID_ 7 counts 0 and returns True, while RowID_ 0 counts 1 and returns False.
            Dim BN As Long = 0
            BN = WelmeviaValidation.Validating.GetNumericValue(SQLC.ExecuteScalar, 0)
            If BN = 0 Then
                IsUnique_RowName = True
            Else
                IsUnique_RowName = False
            End If

        Catch ex As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "IsUnique_RowName"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "IsUnique_RowName"
            End With
        Finally
            SQLC = Nothing
            If SQLCN.State = ConnectionState.Open Then
                SQLCN.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Finds the RowID of a unit by name in the current company, matching the same three name forms
    ''' as IsUnique_RowName but across all groups. It returns -1 when nothing matches or on error.
    ''' </summary>
    Public Function Get_RowID(ByVal RowName_ As String) As Long
        Get_RowID = -1
        Dim SQLCN As New SqlConnection(PublicVariables.CnString)
        Dim SQLC As New SqlCommand
        Dim SQLStr As String
        Try
            SQLStr = ""
            SQLStr += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQLStr += "SELECT RowID " & vbCrLf
            SQLStr += "FROM CM_MeasureUnit A" & vbCrLf
            SQLStr += "WHERE (A." & GN_Company_ID & " = @" & GN_Company_ID & ")" & vbCrLf
            SQLStr += "AND ((A." & RowName & " = N'' + @" & RowName & " + '')" & vbCrLf
            SQLStr += "OR (A." & RowName & " = N'' + @" & RowName & "_Farsi + '')" & vbCrLf
            SQLStr += "OR (A." & RowName & " = N'' + @" & RowName & "_Arabic + ''))" & vbCrLf
            SQLStr += vbCrLf
            SQLCN.Open()
            With SQLC
                .Connection = SQLCN
                .CommandType = CommandType.Text
                .CommandText = SQLStr
                .Parameters.AddWithValue("@" & GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@" & RowName, RowName_)
                .Parameters.AddWithValue("@" & RowName & "_Farsi", WelmeviaValidation.Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@" & RowName & "_Arabic", WelmeviaValidation.Validating.GetArabic(RowName_))
            End With
            ' ExecuteScalar reads the first column of the first row, and the query has no ORDER
            ' BY, so if the name exists in two groups, which RowID comes back is not fixed. This
            ' command also keeps the default 30-second timeout.
            Get_RowID = WelmeviaValidation.Validating.GetNumericValue(SQLC.ExecuteScalar(), -1)
        Catch ex As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_RowID"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_RowID"
            End With
        Finally
            SQLC = Nothing
            If SQLCN.State = ConnectionState.Open Then
                SQLCN.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Returns the name for a RowID, with no company filter. It returns an empty string when no row
    ''' matches or when the query fails.
    ''' </summary>
    Public Function Get_RowName(ByVal RowID_ As Long) As String
        Get_RowName = ""
        Dim SQLCN As New SqlConnection(PublicVariables.CnString)
        Dim SQLC As New SqlCommand
        Dim SQLStr As String
        Try
            SQLStr = ""
            SQLStr += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQLStr += "SELECT RowName " & vbCrLf
            SQLStr += "FROM CM_MeasureUnit A" & vbCrLf
            SQLStr += "WHERE (A." & RowID & " = @" & RowID & ")" & vbCrLf
            SQLStr += vbCrLf
            SQLCN.Open()
            With SQLC
                .Connection = SQLCN
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQLStr
                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With
            ' ExecuteScalar gives Nothing when no row matches, and GetStringValue is given "" as
            ' the fallback for that case.
            Get_RowName = WelmeviaValidation.Validating.GetStringValue(SQLC.ExecuteScalar(), "")
        Catch ex As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_RowName"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_RowName"
            End With
        Finally
            SQLC = Nothing
            If SQLCN.State = ConnectionState.Open Then
                SQLCN.Close()
            End If
        End Try
    End Function
#End Region

End Class
End Namespace
