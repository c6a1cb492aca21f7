' Maintains a tree of goods categories in the CM_GoodCategory table, where each row points to its
' parent through CM_GoodCategory_ID and a null parent marks a root. Writes run on a connection and
' transaction supplied by the caller, which this class never commits or rolls back, while reads
' open their own connection from PublicVariables.CnString. Insert_ adds a row, finds its new RowID
' through the unique identifier, recomputes FullRowCode, FullRowName and RowLevel for the whole
' tree under its root, and then writes CM_GoodCategoryPath rows for the new row and each of its
' ancestors. Update_ repeats the recompute but not the path step. Database errors are caught and
' recorded in the shared PublicVariables.Err_ object, and the write and check methods report them
' through a False result instead of throwing.
Imports ERP_Common
Imports ERP_DatabaseLayer.General

Namespace CommodityManagement
    ''' <summary>
    ''' Holds no cached rows; the only instance state is the connection and transaction used by the
    ''' write methods.
    ''' </summary>
    Public Class CM_GoodCategory
#Region " Class Members Declarations "
        ''' <summary>
        ''' Prefix for ErrRutine, so that each recorded error names the method it came from, such as
        ''' "...CM_GoodCategory.Insert_".
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.CommodityManagement.CM_GoodCategory."
        Public Const TableName_ As String = "CM_GoodCategory"

        ''' <summary>
        ''' Column names of CM_GoodCategory, used both as the key arrays passed to the SQL builder
        ''' and as indexers when reading DataRow values.
        ''' </summary>
        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const CM_GoodCategory_ID As String = "CM_GoodCategory_ID"
        Public Const RowCode As String = "RowCode"
        Public Const RowCodeSort As String = "RowCodeSort"
        Public Const RowName As String = "RowName"
        Public Const FullRowCode As String = "FullRowCode"
        Public Const FullRowName As String = "FullRowName"
        Public Const RowLevel As String = "RowLevel"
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

        ''' <summary>
        ''' Column that holds the unique identifier Insert_ uses to find the RowID of the row it has
        ''' just written.
        ''' </summary>
        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

        ''' <summary>
        ''' Transaction shared by Insert_, Update_, Update_FullRowCode, Delete_ and the
        ''' CM_GoodCategoryPath writer created in Insert_Path, so that all of their statements join
        ''' the same unit of work.
        ''' </summary>
        Private Transaction_ As SqlClient.SqlTransaction
        Property Transaction() As SqlClient.SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal Value As SqlClient.SqlTransaction)
                Transaction_ = Value
            End Set
        End Property

        ''' <summary>
        ''' Must be the connection that owns Transaction_, because each write command is given both.
        ''' </summary>
        Private Connection_ As SqlClient.SqlConnection
        Property Connection() As SqlClient.SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal Value As SqlClient.SqlConnection)
                Connection_ = Value
            End Set
        End Property

#End Region

#Region " Class Methods "

        ''' <summary>
        ''' Use this constructor for writes; the caller keeps ownership of the transaction and
        ''' decides whether to commit or roll back after a False result.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)

            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' Leaves Connection and Transaction as Nothing, which is enough for the read methods; the
        ''' properties must be set before any write method is called.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Returns True only when the insert, the FullRowCode refresh and the path rows all
        ''' succeed. Any earlier statement has already run inside Transaction_, so on False the
        ''' caller must roll back to drop a half-written category.
        ''' </summary>
        Public Function Insert_(ByVal CM_GoodCategory_ID_ As Object, _
                        ByVal RowCode_ As String, _
                        ByVal RowName_ As String, _
                        ByVal RowDesc_ As String, _
                        ByVal UniqueIdentifierValue_ As String) As Boolean

            Dim RetVal As Boolean = False
            Dim MyCommand As New SqlClient.SqlCommand
            Try
                ' A parent ID of -1 means the new category is a root, so it is stored as a
                ' database NULL. Select_All_ and the uniqueness checks treat -1 the same way.
                If CM_GoodCategory_ID_ = -1 Then
                    CM_GoodCategory_ID_ = DBNull.Value
                End If


                Dim _Company As Int32 = PublicVariables.CurrentCompanyInfo_.RowID

                ' Derives the sort key from the row code using the width 10. Update_ uses the same
                ' call, so both writes produce the same form of the key.
                Dim RowCodeSort_ As String = ERP_Common.Common.Common.GetRowCodeSort(RowCode_, 10)

                Dim _UserID As Int32 = PublicVariables.CurrentUserInfo_.RowID
                ' The insert date and time are stored as strings from the library helpers, not as
                ' a server date.
                Dim _Date As String = WelmeviaLibrary.FarsiDate.strFarsiDate
                Dim _Time As String = WelmeviaLibrary.Common.Common.MyFormatTime

                Dim KeysAndValues() As Object = {GN_Company_ID, _
                                                CM_GoodCategory_ID, _
                                                RowCode, _
                                                RowCodeSort, _
                                                RowName, _
                                                UniqueIdentifierValue, _
                                                RowDesc, _
                                                InsertedBy, _
                                                FDateInsert, _
                                                FTimeInsert}

                Dim Values() As Object = {_Company, _
                                       CM_GoodCategory_ID_, _
                                       RowCode_, _
                                       RowCodeSort_, _
                                       RowName_, _
                                       UniqueIdentifierValue_, _
                                       RowDesc_, _
                                       _UserID, _
                                       _Date, _
                                       _Time}

                ' The column list and the value list are matched by position, so both arrays must
                ' keep the same order and length.
                MyCommand = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, KeysAndValues, Values)
                With MyCommand
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With
                MyCommand.ExecuteNonQuery()


                ' The new RowID is found through the unique identifier instead of being returned
                ' by the insert, so UniqueIdentifierValue_ must be new for every call.
                Dim RowID_ As Int64 = General.Functions.Get_RowID_By_UniqueIdentifier(TableName_, UniqueIdentifierValue_)

                ' This must run before Insert_Path, because the insert writes no RowLevel and
                ' Insert_Path reads the RowLevel of the new row and of its ancestors from the
                ' values written here.
                If Update_FullRowCode(RowID_) = False Then
                    Exit Try
                End If

                ' Exit Try leaves RetVal False without recording an error here; the failing method
                ' has already filled PublicVariables.Err_.
                If Insert_Path(RowID_) = False Then
                    Exit Try
                End If

                RetVal = True

            Catch Ex As SqlClient.SqlException
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Ex.Message
                Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Insert_"
                ' This clears only the local reference. The details stay on the shared
                ' PublicVariables.Err_ object for the caller to read.
                Err_ = Nothing
            Catch Ex As Exception
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Insert_"
                Err_ = Nothing
            Finally
                MyCommand.Dispose()
            End Try
            Return RetVal
        End Function

        ''' <summary>
        ''' Rewrites the editable columns of one row chosen by RowID_, then refreshes FullRowCode,
        ''' FullRowName and RowLevel across the tree. No CM_GoodCategoryPath rows are written here,
        ''' and GN_Company_ID is not changed.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Int64, _
                                ByVal CM_GoodCategory_ID_ As Object, _
                                ByVal RowCode_ As String, _
                                ByVal RowName_ As String, _
                                ByVal RowDesc_ As String, _
                                ByVal IsActive_ As Boolean) As Boolean

            Dim RetVal As Boolean = False
            Dim MyCommand As New SqlClient.SqlCommand
            Try
                ' As in Insert_, -1 stores the row as a root with a NULL parent.
                If CM_GoodCategory_ID_ = -1 Then
                    CM_GoodCategory_ID_ = DBNull.Value
                End If


                Dim RowCodeSort_ As String = ERP_Common.Common.Common.GetRowCodeSort(RowCode_, 10)

                Dim _UserID As Int32 = PublicVariables.CurrentUserInfo_.RowID
                Dim _Date As String = WelmeviaLibrary.FarsiDate.strFarsiDate
                Dim _Time As String = WelmeviaLibrary.Common.Common.MyFormatTime

                ' These two values are SQL expressions marked with the <<Sql_Keyword>> prefix, not
                ' literal data. The server time comes from GETDATE() and the version becomes the
                ' stored RowUpdateVersion plus one.
                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                ' Lists only the columns this method changes; the positions must match the Values
                ' array below.
                Dim KeysAndValues() As Object = {CM_GoodCategory_ID, _
                                          RowCode, _
                                          RowCodeSort, _
                                          RowName, _
                                          IsActive, _
                                          RowDesc, _
                                          UpdatedBy, _
                                          FDateUpdate, _
                                          FTimeUpdate, _
                                          UpdateServerDateTime, _
                                          RowUpdateVersion}


                Dim Values() As Object = {CM_GoodCategory_ID_, _
                                           RowCode_, _
                                           RowCodeSort_, _
                                           RowName_, _
                                           IsActive_, _
                                           RowDesc_, _
                                           _UserID, _
                                           _Date, _
                                           _Time, _
                                           UpdateServerDateTime_, _
                                           RowUpdateVersion_}

                ' The WHERE text names the @RowID parameter, and the parameter is added to the
                ' returned command just below.
                MyCommand = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, KeysAndValues, Values, "(" & RowID & " = @" & RowID & ")")
                With MyCommand
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With
                MyCommand.ExecuteNonQuery()


                ' Runs after the row has been updated, so a changed code, name or parent is
                ' already stored when the tree is re-read from its root.
                If Update_FullRowCode(RowID_) = False Then
                    Exit Try
                End If

                RetVal = True
            Catch Ex As SqlClient.SqlException
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Ex.Message
                Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Update_"
                Err_ = Nothing
            Catch Ex As Exception
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Update_"
                Err_ = Nothing
            Finally
                MyCommand.Dispose()
            End Try
            Return RetVal
        End Function

        ''' <summary>
        ''' Recomputes the derived columns for every row in the tree that contains RowID_. It first
        ''' climbs to the root and then walks down again, so that siblings and descendants of a
        ''' moved or renamed row are also refreshed. An empty result table updates nothing and
        ''' returns True.
        ''' </summary>
        Public Function Update_FullRowCode(ByVal RowID_ As Int64) As Boolean

            Dim RetVal As Boolean = False
            Dim Error_ As Boolean = False
            Dim MyCommand As New SqlClient.SqlCommand
            Try
                ' Example: for a row 9 whose parent is 5, with 5 under the root 2, this returns 2,
                ' so the whole tree under 2 is rewritten.
                Dim TopRowID_ As Int64 = Get_MostUpperRowID(RowID_)
                ' The rows come from a separate connection opened at READ UNCOMMITTED, which lets
                ' the query see rows that Insert_ or Update_ has written but not yet committed in
                ' Transaction_.
                Dim dt As DataTable = Me.Select_AccountAndSubAccountsForUpdateFullRowCode(TopRowID_)

                Dim RowID__ As Int64 = -1
                Dim FullRowCode_ As String = ""
                Dim FullRowName_ As String = ""
                Dim RowLevel_ As Int32 = -1

                ' Each row comes with its FullRowCode, FullRowName and RowLevel already computed
                ' by the recursive query; this loop only writes them back one row at a time.
                For I As Int32 = 0 To dt.Rows.Count - 1
                    RowID__ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(I)(RowID), -1)
                    FullRowCode_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(I)(FullRowCode), "")
                    FullRowName_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt.Rows(I)(FullRowName), "")
                    RowLevel_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(I)(RowLevel), -1)

                    ' Overwrites only the three derived columns and leaves the update audit
                    ' columns alone.
                    Dim KeysAndValues() As Object = {FullRowCode, _
                                                    FullRowName, _
                                                     RowLevel}

                    Dim Values() As Object = {FullRowCode_, _
                                               FullRowName_, _
                                               RowLevel_}

                    MyCommand = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, KeysAndValues, Values, "(" & RowID & " = @" & RowID & ")")
                    With MyCommand
                        .Connection = Connection_
                        .Transaction = Transaction_
                        .CommandTimeout = 300
                        .Parameters.AddWithValue("@" & RowID, RowID__)
                        Dim EffectedRows As Int32 = MyCommand.ExecuteNonQuery
                        ' A row that matches no update marks the whole refresh as failed. The loop
                        ' stops there, and the rows already written stay in the transaction.
                        If EffectedRows <= 0 Then
                            Error_ = True
                            Exit For
                        End If
                    End With
                Next

                If Error_ = False Then
                    RetVal = True
                End If
            Catch Ex As SqlClient.SqlException
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Ex.Message
                Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Update_FullRowCode"
                Err_ = Nothing
            Catch Ex As Exception
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Update_FullRowCode"
                Err_ = Nothing
            Finally
                MyCommand.Dispose()
            End Try
            Return RetVal

        End Function

        ''' <summary>
        ''' Deletes one row by RowID_ only. Child categories and path rows are not touched here, and
        ''' the result is True even when no row matched.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Int64) As Boolean

            Dim RetVal As Boolean = False
            Dim MyCommand As New SqlClient.SqlCommand

            Try

                ' The key and value arrays become the delete condition RowID = RowID_ through the
                ' SQL builder.
                Dim KeysAndValues() As Object = {RowID}
                Dim Values() As Object = {RowID_}

                MyCommand = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, KeysAndValues, Values)
                With MyCommand
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With
                MyCommand.ExecuteNonQuery()
                RetVal = True

            Catch Ex As SqlClient.SqlException
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Ex.Message
                Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Delete_"
                Err_ = Nothing
            Catch Ex As Exception
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Delete_"
                Err_ = Nothing
            Finally
                MyCommand.Dispose()
            End Try
            Return RetVal
        End Function

        ''' <summary>
        ''' Reads on its own connection and outside Transaction_. Both a missing row and a failed
        ''' query give an empty DataTable, so callers cannot tell the two apart.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable

            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter
            ' A new connection is opened and closed in every call, so no reader ever shares
            ' Connection_.
            Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim cm As New SqlClient.SqlCommand
            Try

                cn.Open()
                cm = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "" & RowID & " = @" & RowID)
                With cm
                    .Connection = cn
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With
                da.SelectCommand = cm
                da.Fill(ds)

            Catch Ex As SqlClient.SqlException
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Ex.Message
                Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
                Err_ = Nothing
            Catch Ex As Exception
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
                Err_ = Nothing
            Finally
                cm.Dispose()
                da.Dispose()
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End Try
            ' When Fill never ran because of an error, the DataSet has no table, so an empty one
            ' is returned and callers can always check Rows.Count.
            If ds.Tables.Count = 0 Then
                Return New DataTable
            End If
            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' Lists the direct children of CM_GoodCategory_ID_ in the current company, or the roots
        ''' when it is -1. Where_ is appended to the outer query over the alias Q, so it must start
        ''' with a connective such as AND and may use the computed columns Count_SubItems,
        ''' CM_GoodCategory_ID_C, CM_GoodCategory_ID_N, InsertedBy_N and UpdatedBy_N.
        ''' </summary>
        Public Function Select_All_(ByVal IsActive_ As ERP_Common.Enums.IsActive, ByVal CM_GoodCategory_ID_ As Int64, ByVal Where_ As String) As DataTable

            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter
            Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim cm As New SqlClient.SqlCommand
            Try
                Dim SearchFor_IsActive As String = ""


                ' All_ adds no filter; the other two compare A.IsActive with 1 or 0.
                Select Case IsActive_
                    Case ERP_Common.Enums.IsActive.All_
                        SearchFor_IsActive = ""
                    Case ERP_Common.Enums.IsActive.True_
                        SearchFor_IsActive = "and (A.IsActive=1)"
                    Case ERP_Common.Enums.IsActive.False_
                        SearchFor_IsActive = "and (A.IsActive=0)"
                End Select

                Dim Sql_1 As String = ""
                Sql_1 &= "SELECT A.*" & vbCrLf
                ' Counts the direct children of each listed row, so for example a value of 0 marks
                ' a leaf.
                Sql_1 &= ",(SELECT COUNT(*) FROM CM_GoodCategory AS CountSubItems WHERE (CountSubItems.CM_GoodCategory_ID = A.RowID)) AS Count_SubItems" & vbCrLf
                Sql_1 &= ",GC.RowCode AS CM_GoodCategory_ID_C" & vbCrLf
                Sql_1 &= ",GC.RowName AS CM_GoodCategory_ID_N" & vbCrLf

                Sql_1 &= ",U1.RowName AS InsertedBy_N" & vbCrLf
                Sql_1 &= ",U2.RowName AS UpdatedBy_N" & vbCrLf

                Sql_1 &= "FROM CM_GoodCategory A" & vbCrLf
                ' LEFT JOIN keeps root rows, whose parent code and name columns come back as NULL;
                ' the same holds for unknown inserting or updating users.
                Sql_1 &= "LEFT JOIN CM_GoodCategory GC ON A.CM_GoodCategory_ID = GC.RowID" & vbCrLf
                Sql_1 &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                Sql_1 &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
                Sql_1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' A parent of -1 is matched with IS NULL, because the equality test below never
                ' matches a NULL parent.
                If CM_GoodCategory_ID_ = -1 Then
                    Sql_1 &= "AND (A.CM_GoodCategory_ID IS NULL)" & vbCrLf
                Else
                    Sql_1 &= "AND (A.CM_GoodCategory_ID = @CM_GoodCategory_ID)" & vbCrLf
                End If
                Sql_1 &= SearchFor_IsActive & vbCrLf

                Dim Sql As String = ""
                ' Reading at READ UNCOMMITTED lets this query return rows written by a transaction
                ' that has not been committed yet.
                Sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sql &= "SELECT * FROM " & vbCrLf
                Sql &= "(" & Sql_1 & ")Q" & vbCrLf
                Sql &= "WHERE (1=1) " & vbCrLf
                ' Where_ is put into the SQL text as it stands, so it must be valid SQL on its own
                ' and must not come from free user input.
                Sql &= Where_ & vbCrLf
                Sql &= "" & vbCrLf

                cn.Open()
                With cm
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text

                    .CommandText = Sql
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    ' This parameter is always added, even when the query text uses IS NULL and
                    ' never refers to it.
                    .Parameters.AddWithValue("@CM_GoodCategory_ID", CM_GoodCategory_ID_)

                End With
                da.SelectCommand = cm
                da.Fill(ds)

            Catch Ex As SqlClient.SqlException
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Ex.Message
                Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Select_All_"
                Err_ = Nothing
            Catch Ex As Exception
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Select_All_"
                Err_ = Nothing
            Finally
                cm.Dispose()
                da.Dispose()
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End Try
            If ds.Tables.Count = 0 Then
                Return New DataTable
            End If
            Return ds.Tables(0)
        End Function

        Public Function Get_RowLevel() As DataTable
            Dim ds As New DataSet
            Return ds.Tables(0)
        End Function


        ''' <summary>
        ''' Returns True when no other row under the same parent in the current company has this
        ''' code. A RowID_ that matches no row leaves every row in the count, which is the case for
        ''' a new category. The result is also False when the query fails.
        ''' </summary>
        Public Function IsUnique_RowCode(ByVal RowCode_ As String, ByVal RowID_ As Int64, ByVal CM_GoodCategory_ID_ As Int64) As Boolean

            Dim RetVal As Boolean = False
            Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim cm As New SqlClient.SqlCommand
            Try
                Dim Value As Int64
                Dim Sql As String

                Sql = ""
                Sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sql &= "SELECT COUNT(*) " & vbCrLf
                Sql &= "FROM CM_GoodCategory A" & vbCrLf
                Sql &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' The same -1 rule as Select_All_, so only siblings are compared and the same code
                ' may be used again under a different parent.
                If CM_GoodCategory_ID_ = -1 Then
                    Sql &= "AND (A.CM_GoodCategory_ID IS NULL)" & vbCrLf
                Else
                    Sql &= "AND (A.CM_GoodCategory_ID = @CM_GoodCategory_ID)" & vbCrLf
                End If
                ' The empty-string concatenations leave the parameter value unchanged. A clash
                ' with the code as typed, its GetFarsi form or its GetArabic form makes the code
                ' count as used.
                Sql &= "AND ((A.RowCode = N'' + @RowCode + '')" & vbCrLf
                Sql &= "OR (A.RowCode = N'' + @RowCode_Farsi + '')" & vbCrLf
                Sql &= "OR (A.RowCode = N'' + @RowCode_Arabic + ''))" & vbCrLf
                Sql &= "AND (A.RowID <> @RowID)" & vbCrLf
                Sql &= "" & vbCrLf

                cn.Open()
                With cm
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text

                    .CommandText = Sql
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@RowCode", RowCode_)
                    ' The three forms are computed on the client; all three are compared against
                    ' the stored RowCode.
                    .Parameters.AddWithValue("@RowCode_Farsi", WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowCode_))
                    .Parameters.AddWithValue("@RowCode_Arabic", WelmeviaLibrary.WelmeviaValidation.Validating.GetArabic(RowCode_))
                    ' Excludes the row being edited, so saving a row with its own unchanged code
                    ' does not count as a duplicate.
                    .Parameters.AddWithValue("@RowID", RowID_)
                    .Parameters.AddWithValue("@CM_GoodCategory_ID", CM_GoodCategory_ID_)

                End With

                Value = 0
                ' A NULL or non-numeric scalar falls back to 0 and so reads as unique.
                Value = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(cm.ExecuteScalar, 0)
                If Value = 0 Then
                    RetVal = True
                Else
                    RetVal = False
                End If

            Catch Ex As SqlClient.SqlException
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Ex.Message
                Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "IsUnique_RowCode"
                Err_ = Nothing
            Catch Ex As Exception
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "IsUnique_RowCode"
                Err_ = Nothing
            Finally
                cm = Nothing
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End Try
            Return RetVal
        End Function

        ''' <summary>
        ''' Same check as IsUnique_RowCode applied to RowName: True when no sibling in the current
        ''' company carries the name as typed, its GetFarsi form or its GetArabic form, ignoring the
        ''' row RowID_.
        ''' </summary>
        Public Function IsUnique_RowName(ByVal RowName_ As String, ByVal RowID_ As Int64, ByVal CM_GoodCategory_ID_ As Int64) As Boolean

            Dim RetVal As Boolean = False
            Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim cm As New SqlClient.SqlCommand
            Try
                Dim Value As Int64
                Dim Sql As String

                Sql = ""
                Sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sql &= "SELECT COUNT(*) " & vbCrLf
                Sql &= "FROM CM_GoodCategory A" & vbCrLf
                Sql &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                If CM_GoodCategory_ID_ = -1 Then
                    Sql &= "AND (A.CM_GoodCategory_ID IS NULL)" & vbCrLf
                Else
                    Sql &= "AND (A.CM_GoodCategory_ID = @CM_GoodCategory_ID)" & vbCrLf
                End If
                ' The same three-way comparison as for RowCode, on the name column.
                Sql &= "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
                Sql &= "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
                Sql &= "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf
                Sql &= "AND (A.RowID <> @RowID)" & vbCrLf
                Sql &= "" & vbCrLf

                cn.Open()
                With cm
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text

                    .CommandText = Sql
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@RowName", RowName_)
                    .Parameters.AddWithValue("@RowName_Farsi", WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowName_))
                    .Parameters.AddWithValue("@RowName_Arabic", WelmeviaLibrary.WelmeviaValidation.Validating.GetArabic(RowName_))
                    .Parameters.AddWithValue("@RowID", RowID_)
                    .Parameters.AddWithValue("@CM_GoodCategory_ID", CM_GoodCategory_ID_)

                End With

                Value = 0
                Value = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(cm.ExecuteScalar, 0)
                If Value = 0 Then
                    RetVal = True
                Else
                    RetVal = False
                End If

            Catch Ex As SqlClient.SqlException
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Ex.Message
                Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "IsUnique_RowName"
                Err_ = Nothing
            Catch Ex As Exception
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "IsUnique_RowName"
                Err_ = Nothing
            Finally
                cm = Nothing
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End Try
            Return RetVal
        End Function


        ''' <summary>
        ''' Returns the row RowID_ and all of its descendants with FullRowCode, FullRowName and
        ''' RowLevel computed, reading at READ UNCOMMITTED on its own connection. There is no
        ''' company filter here because the tree is followed only through parent links.
        ''' </summary>
        Public Function Select_AccountAndSubAccountsForUpdateFullRowCode(ByVal RowID_ As Int64) As DataTable

            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter
            Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim cm As New SqlClient.SqlCommand
            Try

                Dim Sql As String = ""

                Sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                ' A recursive common table expression: the anchor part picks the start row and the
                ' recursive part adds the children of every row found so far. By SQL Server
                ' default this stops with an error once the recursion goes deeper than 100 levels.
                Sql &= "WITH CTE (RowID , FullRowCode , FullRowName ,CM_GoodCategory_ID,IsActive, RowLevel)" & vbCrLf
                Sql &= "AS" & vbCrLf
                Sql &= "(" & vbCrLf

                Sql &= "SELECT A.RowID " & vbCrLf
                ' The anchor columns are cast to NVARCHAR(4000) because SQL Server requires the
                ' anchor and recursive parts of a recursive CTE to have matching column types, and
                ' the recursive part builds longer concatenated strings.
                Sql &= ",CAST(A.RowCode AS NVARCHAR(4000)) " & vbCrLf
                Sql &= ",CAST(A.RowName AS NVARCHAR(4000)) " & vbCrLf
                Sql &= ", A.CM_GoodCategory_ID " & vbCrLf
                Sql &= ", A.IsActive" & vbCrLf
                ' The start row is always level 1, even when it is not a root; Update_FullRowCode
                ' passes the root, so the levels count from the top of the tree.
                Sql &= ", 1 AS RowLevel" & vbCrLf
                Sql &= "FROM CM_GoodCategory A" & vbCrLf

                Sql &= "WHERE (A.RowID = @RowID)" & vbCrLf

                Sql &= "UNION ALL" & vbCrLf

                Sql &= "SELECT A.RowID " & vbCrLf
                ' Example: a root with code 01 and name Food, and a child with code 03 and name
                ' Dairy, give the child FullRowCode 01-03, FullRowName Food-Dairy and RowLevel 2.
                Sql &= ", CTE.FullRowCode + '-' + A.RowCode " & vbCrLf
                Sql &= ", CTE.FullRowName + '-' +  A.RowName " & vbCrLf
                Sql &= ",A.CM_GoodCategory_ID" & vbCrLf
                Sql &= ",A.IsActive" & vbCrLf
                Sql &= ", CTE.RowLevel + 1" & vbCrLf
                Sql &= "FROM CTE " & vbCrLf
                ' Follows each parent link downward; a row joins the result once for each path
                ' that reaches it.
                Sql &= "INNER JOIN dbo.CM_GoodCategory A ON  CTE.RowID = A.CM_GoodCategory_ID" & vbCrLf

                Sql &= ")" & vbCrLf

                Sql &= "SELECT CTE.* " & vbCrLf
                Sql &= "FROM CTE" & vbCrLf
                Sql &= "" & vbCrLf

                cn.Open()
                With cm
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text

                    .CommandText = Sql
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                da.SelectCommand = cm
                da.Fill(ds)

            Catch Ex As SqlClient.SqlException
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Ex.Message
                Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Select_AccountAndSubAccountsForUpdateFullRowCode"
                Err_ = Nothing
            Catch Ex As Exception
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Select_AccountAndSubAccountsForUpdateFullRowCode"
                Err_ = Nothing
            Finally
                cm.Dispose()
                da.Dispose()
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End Try
            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' Climbs parent links from RowID_ and returns the last ID found. A row with no parent, or
        ''' an unknown RowID_, returns RowID_ itself. Example: 9 → 5 → 2, where 2 has no parent,
        ''' returns 2.
        ''' </summary>
        Public Function Get_MostUpperRowID(ByVal RowID_ As Int64) As Int64

            Dim R_1 As Int64 = RowID_

            Dim R_2 As Int64 = Get_CM_GoodCategory_ID(RowID_)
            If R_2 <> -1 Then
                R_1 = R_2
            End If

            ' The loop ends only when a lookup gives -1, which happens at a missing row or a NULL
            ' parent, so the parent chain must end at a root. Each step costs one query.
            Do Until R_2 = -1

                R_2 = Get_CM_GoodCategory_ID(R_2)
                If R_2 <> -1 Then
                    R_1 = R_2
                End If

            Loop
            Return R_1

        End Function

        ''' <summary>
        ''' Returns the parent ID of RowID_, or -1 when the row is missing, its parent is NULL or
        ''' the lookup failed.
        ''' </summary>
        Public Function Get_CM_GoodCategory_ID(ByVal RowID_ As Int64) As Int64

            Dim RetVal As Int64 = -1
            Dim ds As DataTable
            ds = Me.Select_By_RowID(RowID_)
            If ds.Rows.Count > 0 Then
                ' A NULL parent falls back to -1, which every caller in this class reads as the
                ' top of the tree.
                Dim Value As Int64 = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(ds.Rows(0)(CM_GoodCategory_ID), -1)
                If Value <> -1 Then
                    RetVal = Value
                End If
            End If
            Return RetVal

        End Function


#Region "CM_GoodCategoryPath"

        ''' <summary>
        ''' Writes the path rows for a category through CM_GoodCategoryPath on the same transaction.
        ''' The parameter holds the RowID of the category itself, not its parent. Every call passes
        ''' that ID first, then a RowLevel, then a category ID on the path and a new unique
        ''' identifier.
        ''' </summary>
        Private Function Insert_Path(ByVal CM_GoodCategory_ID_ As Int64) As Boolean

            Dim RetVal As Boolean = False
            Try

                Dim NextPathID As Int64
                ' Created with the same transaction and connection, so the path rows commit or
                ' roll back together with the category insert.
                Dim cls As New CM_GoodCategoryPath(Transaction_, Connection_)

                Dim CM_GoodCategoryPath_ID_ As Int64 = -1
                Dim RowLevel_ As Int32 = -1
                ' Reads the parent and the RowLevel already set by Update_FullRowCode. A missing
                ' row ends the method with False.
                Dim dt As DataTable = Me.Select_By_RowID(CM_GoodCategory_ID_)
                If dt.Rows.Count > 0 Then
                    CM_GoodCategoryPath_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)(CM_GoodCategory_ID), -1)
                    RowLevel_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)(RowLevel), -1)
                Else
                    Exit Try
                End If

                ' The first path row links the category to itself at its own level. Example: new
                ' row 9 at level 3 gives the values (9, 3, 9).
                If cls.Insert_(CM_GoodCategory_ID_, RowLevel_, CM_GoodCategory_ID_, "" & General.Functions.Get_UniqueIdentifier.ToString) = False Then
                    Exit Try
                End If

                ' Climbs one ancestor on each pass and adds a row for it with the ancestor's own
                ' level. Continuing the example, 9 under 5 under 2 adds (9, 2, 5) and then (9, 1,
                ' 2); the loop ends when the root's NULL parent reads as -1.
                Do While CM_GoodCategoryPath_ID_ > -1

                    dt = Nothing
                    dt = Me.Select_By_RowID(CM_GoodCategoryPath_ID_)
                    NextPathID = -1
                    If dt.Rows.Count > 0 Then
                        NextPathID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)(RowID), -1)
                        CM_GoodCategoryPath_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)(CM_GoodCategory_ID), -1)
                        RowLevel_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt.Rows(0)(RowLevel), -1)
                    Else
                        Exit Try
                    End If

                    ' Every path row keeps the new category as its first value, so all rows for
                    ' one category can be found together.
                    If cls.Insert_(CM_GoodCategory_ID_, RowLevel_, NextPathID, "" & General.Functions.Get_UniqueIdentifier.ToString) = False Then
                        Exit Try
                    End If

                Loop

                RetVal = True

            Catch Ex As SqlClient.SqlException
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Ex.Message
                Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
                Err_.ErrRutine = ClassFullName_ & "Insert_Path"
                Err_ = Nothing
            Catch Ex As Exception
                Dim Err_ As AppErrors = PublicVariables.Err_
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_ & "Insert_Path"
                Err_ = Nothing
            Finally

            End Try
            Return RetVal

        End Function

#End Region


#End Region

    End Class
End Namespace
