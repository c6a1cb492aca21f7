' Maintains a tree of person categories in the GN_PersonCategory table, scoped to the current
' company and to a category type, where each row points at its parent through GN_PersonCategory_ID
' and a null parent marks a root. Inserts and updates run on a caller-supplied connection and
' transaction. After each write, the denormalised FullRowCode, FullRowName and RowLevel columns of
' the affected subtree are rebuilt from a recursive query. A new row also gets one path entry for
' itself and one for each of its ancestors through GN_PersonCategoryPath. Reads open their own
' short-lived connection from PublicVariables.CnString, and every method reports failure by
' returning False, -1 or an empty result after filling PublicVariables.Err_, instead of throwing.
Imports System.Data.SqlClient
Imports ERP_Common


Namespace General
''' <summary>
''' Data-access class for one table; write methods depend on Connection and Transaction being set,
''' while the read and lookup methods ignore them.
''' </summary>
Public Class GN_PersonCategory

    ''' <summary>
    ''' Prefix joined with the method name into Err_.ErrRutine, so a recorded error names the
    ''' routine that failed.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.General.GN_PersonCategory."

    ''' <summary>
    ''' Table and column names used both as field-name arrays for the SQL builder and as DataRow
    ''' item keys, so each must match the database column exactly.
    ''' </summary>
    Public Const TableName_ As String = "GN_PersonCategory"
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const GN_PersonCategory_ID As String = "GN_PersonCategory_ID"
    Public Const GN_PersonCategoryType_ID As String = "GN_PersonCategoryType_ID"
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
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

    ''' <summary>
    ''' Shared by Insert_, Update_, Update_FullRowCode, Delete_ and the path writer created in
    ''' Insert_Path, so all writes of one operation land in the same transaction.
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
    ''' Takes the open connection and transaction that every write command will be attached to.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlTransaction, _
                    ByVal _Connection As SqlConnection)

        Me.Transaction_ = _Transaction
        Me.Connection_ = _Connection

    End Sub

    ''' <summary>
    ''' Leaves Connection and Transaction as Nothing; they must be assigned through the properties
    ''' before any write method is called.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Inserts a category, then rebuilds full codes for its tree and writes its path rows; returns
    ''' True only when all three steps succeed. A parent ID of -1 stores a root.
    ''' UniqueIdentifierValue_ is how the new row is found again, so it must not match any other
    ''' row.
    ''' </summary>
    Public Function Insert_(ByVal GN_PersonCategory_ID_ As Object, _
                            ByVal GN_PersonCategoryType_ID_ As Long, _
                            ByVal RowCode_ As String, _
                            ByVal RowName_ As String, _
                            ByVal RowDesc_ As String, _
                            ByVal UniqueIdentifierValue_ As String) As Boolean

        Insert_ = False

        Dim Cmd_ As New SqlCommand
        Try
            ' -1 is the code's marker for no parent and is stored as NULL, which the select and
            ' uniqueness queries test with IS NULL.
            If GN_PersonCategory_ID_ = -1 Then
                GN_PersonCategory_ID_ = System.DBNull.Value
            End If

            ' Company and inserting user come from shared session state rather than parameters, so
            ' the row always belongs to the current company.
            Dim GN_Company_ID_ As Integer = PublicVariables.CurrentCompanyInfo_.RowID
            Dim RowCodeSort_ As String = ERP_Common.Common.Common.GetRowCodeSort(RowCode_, 10)
            Dim InsertedBy_ As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim FDateInsert_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime

            ' FldsNam_ and FldsVal_ are paired by position; adding or moving a column means
            ' changing both arrays at the same index.
            Dim FldsNam_() As Object = { _
                                            GN_Company_ID, _
                                            GN_PersonCategory_ID, _
                                            GN_PersonCategoryType_ID, _
                                            RowCode, _
                                            RowCodeSort, _
                                            RowName, _
                                            UniqueIdentifierValue, _
                                            RowDesc, _
                                            InsertedBy, _
                                            FDateInsert, _
                                            FTimeInsert}

            Dim FldsVal_() As Object = { _
                                            GN_Company_ID_, _
                                            GN_PersonCategory_ID_, _
                                            GN_PersonCategoryType_ID_, _
                                            RowCode_, _
                                            RowCodeSort_, _
                                            RowName_, _
                                            UniqueIdentifierValue_, _
                                            RowDesc_, _
                                            InsertedBy_, _
                                            FDateInsert_, _
                                            FTimeInsert_}

            Cmd_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, FldsNam_, FldsVal_)

            With Cmd_
                .Connection = Me.Connection_
                .Transaction = Me.Transaction_
                ' Writes use a 300-second timeout, while the separate read queries use 2000
                ' seconds.
                .CommandTimeout = 300
            End With

            Cmd_.ExecuteNonQuery()

            ' The insert command returns no key, so the new RowID is fetched by the unique
            ' identifier written with the row.
            Dim RowID_ As Long = Functions.Get_RowID_By_UniqueIdentifier(TableName_, UniqueIdentifierValue_)

            ' Full codes must be rebuilt before Insert_Path, because Insert_Path reads RowLevel
            ' from rows that this step has just filled. On failure the inserted row stays inside
            ' the transaction and Insert_ returns False, so rolling back is left to whoever owns
            ' Transaction.
            If Update_FullRowCode(RowID_) = False Then
                Exit Try
            End If

            If Insert_Path(RowID_) = False Then
                Exit Try
            End If

            Insert_ = True

        Catch exc As SqlException
            PublicVariables.Err_.ErrDesc = exc.Message
            ' Stored as "VB error number/SqlException.ErrorCode", for example "5/-2146232060".
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & exc.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Insert_"
        Catch exc As Exception
            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Insert_"
        Finally
            Cmd_.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Updates the editable fields of one row and then rebuilds full codes from its topmost
    ''' ancestor. Company and category type are not changed. A parent ID of -1 moves the row to root
    ''' level.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long, _
                            ByVal GN_PersonCategory_ID_ As Object, _
                            ByVal RowCode_ As String, _
                            ByVal RowName_ As String, _
                            ByVal RowDesc_ As String, _
                            ByVal IsActive_ As Boolean) As Boolean

        Update_ = False

        Dim Cmd_ As New SqlCommand
        Try
            If GN_PersonCategory_ID_ = -1 Then
                GN_PersonCategory_ID_ = System.DBNull.Value
            End If

            Dim RowCodeSort_ As String = ERP_Common.Common.Common.GetRowCodeSort(RowCode_, 10)
            Dim UpdatedBy_ As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime
            ' These two values hold SQL expressions behind a marker prefix, server time and the
            ' current version plus one, rather than values computed on the client.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            Dim FldsNam_() As Object = { _
                                            GN_PersonCategory_ID, _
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

            Dim FldsVal_() As Object = { _
                                            GN_PersonCategory_ID_, _
                                            RowCode_, _
                                            RowCodeSort_, _
                                            RowName_, _
                                            IsActive_, _
                                            RowDesc_, _
                                            UpdatedBy_, _
                                            FDateUpdate_, _
                                            FTimeUpdate_, _
                                            UpdateServerDateTime_, _
                                            RowUpdateVersion_}

            ' The builder receives a WHERE fragment naming @RowID, and the parameter itself is
            ' added to the command just below.
            Cmd_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, FldsNam_, FldsVal_, "(RowID = @RowID)")

            With Cmd_
                .Connection = Me.Connection_
                .Transaction = Me.Transaction_
                .CommandTimeout = 300
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Cmd_.ExecuteNonQuery()

            ' Runs after the update, so a changed RowCode, RowName or parent is reflected in the
            ' stored full codes of the row and all its descendants.
            If Update_FullRowCode(RowID_) = False Then
                Exit Try
            End If

            Update_ = True

        Catch exc As SqlException
            PublicVariables.Err_.ErrDesc = exc.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & exc.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_"
        Catch exc As Exception
            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_"
        Finally
            Cmd_.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Recomputes FullRowCode, FullRowName and RowLevel for every row in the tree containing
    ''' RowID_, writing one UPDATE per row. It returns False if any update touches no row or if an
    ''' error occurs, and True otherwise, including when the tree query returns no rows.
    ''' </summary>
    Public Function Update_FullRowCode(ByVal RowID_ As Long) As Boolean
        Update_FullRowCode = False

        Dim Ret_ As Boolean = False
        Dim Cmd_ As New SqlCommand
        Try

            ' Starts from the topmost ancestor rather than the row itself, so siblings and cousins
            ' are also refreshed. This matters when the row has just been moved under a different
            ' parent.
            Dim GN_PersonCategory_ID_ As Long = Get_MostUpperRowID(RowID_)
            Dim dt_Personnel_ As DataTable = Select_AccountAndSubAccountsForUpdateFullRowCode(GN_PersonCategory_ID_)

            ' Example: root 10 with code "01" and name "Staff", and child 20 with code "05" and
            ' name "Office". This writes "01", "Staff", level 1 for row 10, then "01-05",
            ' "Staff-Office", level 2 for row 20.
            For i As Integer = 0 To dt_Personnel_.Rows.Count - 1

                Dim RowID__ As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_Personnel_.Rows(i).Item(RowID), -1)
                Dim FullRowCode_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_Personnel_.Rows(i).Item(FullRowCode), "")
                Dim FullRowName_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_Personnel_.Rows(i).Item(FullRowName), "")
                Dim RowLevel_ As Integer = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_Personnel_.Rows(i).Item(RowLevel), -1)

                Dim FldsNam_() As Object = {FullRowCode, FullRowName, RowLevel}
                Dim FldsVal_() As Object = {FullRowCode_, FullRowName_, RowLevel_}

                Cmd_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, FldsNam_, FldsVal_, "(RowID = @RowID)")

                With Cmd_
                    .Connection = Me.Connection_
                    .Transaction = Me.Transaction_
                    .CommandTimeout = 300
                    .Parameters.AddWithValue("@RowID", RowID__)

                    ' A result of zero means the row disappeared between the read and the write;
                    ' the loop stops and the method reports failure.
                    Dim i_ As Integer = Cmd_.ExecuteNonQuery()
                    If i_ <= 0 Then
                        Ret_ = True
                        Exit For
                    End If
                End With

            Next

            If Ret_ = False Then
                Update_FullRowCode = True
            End If

        Catch exc As SqlException
            PublicVariables.Err_.ErrDesc = exc.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & exc.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_FullRowCode"
        Catch exc As Exception
            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_FullRowCode"
        Finally
            Cmd_.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Removes only the row whose RowID matches, through the shared transaction. Child rows and
    ''' path rows are not touched here.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Delete_ = False

        Dim Cmd_ As New SqlCommand
        Try
            Dim FldsNam_() As Object = {RowID}
            Dim FldsVal_() As Object = {RowID_}

            Cmd_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, FldsNam_, FldsVal_)

            With Cmd_
                .Connection = Me.Connection_
                .Transaction = Me.Transaction_
                .CommandTimeout = 300
            End With
            Cmd_.ExecuteNonQuery()
            Delete_ = True
        Catch exc As SqlException
            PublicVariables.Err_.ErrDesc = exc.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & exc.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Delete_"
        Catch exc As Exception
            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Delete_"
        Finally
            Cmd_.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Loads one full row by RowID on its own connection, outside the caller's transaction, and
    ''' returns the first table the adapter filled.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable

        Dim da_ As New SqlDataAdapter
        Dim ds_ As New DataSet
        Dim Cmd_ As New SqlCommand
        Dim Cn_ As New SqlConnection(PublicVariables.CnString)
        Try
            Cn_.Open()
            Cmd_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")

            With Cmd_
                .Connection = Cn_
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            da_.SelectCommand = Cmd_
            da_.Fill(ds_)
        Catch exc As SqlException
            PublicVariables.Err_.ErrDesc = exc.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & exc.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
        Catch exc As Exception
            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
        Finally
            Cmd_.Dispose()
            da_.Dispose()
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try

        Return ds_.Tables(0)

    End Function

    ''' <summary>
    ''' Lists the direct children of one parent (or the roots, when the parent is -1) for the
    ''' current company and the given type. Each row is joined with its parent's code and name and
    ''' with the names of the users who inserted and last updated it.
    ''' </summary>
    Public Function Select_All_(ByVal IsActive_ As ERP_Common.Enums.IsActive, _
                                ByVal GN_PersonCategory_ID_ As Long, _
                                ByVal GN_PersonCategoryType_ID_ As Long, _
                                ByVal Where_ As String) As DataTable

        Dim da_ As New SqlDataAdapter
        Dim ds_ As New DataSet
        Dim Cmd_ As New SqlCommand
        Dim Cn_ As New SqlConnection(PublicVariables.CnString)
        Try
            Dim IsActiveStr_ As String = ""

            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    IsActiveStr_ = ""
                Case ERP_Common.Enums.IsActive.Active
                    IsActiveStr_ = "and (A.IsActive=1)"
                Case ERP_Common.Enums.IsActive.Inactive
                    IsActiveStr_ = "and (A.IsActive=0)"
            End Select

            Dim sSql_Select_ As String = ""
            sSql_Select_ &= "SELECT A.*" & vbCrLf
            ' Count_SubItems is the number of direct children of each row, for example 3 for a row
            ' that is the parent of three others.
            sSql_Select_ &= ",(SELECT COUNT(*) FROM GN_PersonCategory AS CountSubItems WHERE (CountSubItems.GN_PersonCategory_ID = A.RowID)) AS Count_SubItems" & vbCrLf
            sSql_Select_ &= ",PC.RowCode AS GN_PersonCategory_ID_C" & vbCrLf
            sSql_Select_ &= ",PC.RowName AS GN_PersonCategory_ID_N" & vbCrLf
            sSql_Select_ &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            sSql_Select_ &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
            sSql_Select_ &= "FROM GN_PersonCategory A" & vbCrLf
            sSql_Select_ &= "LEFT JOIN GN_PersonCategory PC ON A.GN_PersonCategory_ID = PC.RowID" & vbCrLf
            sSql_Select_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            sSql_Select_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf

            sSql_Select_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            sSql_Select_ &= "AND (A.GN_PersonCategoryType_ID = @GN_PersonCategoryType_ID)" & vbCrLf
            ' -1 selects root rows. The @GN_PersonCategory_ID parameter is still added below, and
            ' is simply unused in that case.
            If GN_PersonCategory_ID_ = -1 Then
                sSql_Select_ &= "AND (A.GN_PersonCategory_ID IS NULL)" & vbCrLf
            Else
                sSql_Select_ &= "AND (A.GN_PersonCategory_ID = @GN_PersonCategory_ID)" & vbCrLf
            End If
            sSql_Select_ &= IsActiveStr_ & vbCrLf

            Dim sSql_ As String = ""
            ' Dirty reads mean this connection sees rows written but not yet committed by other
            ' transactions, including the caller's own open write transaction.
            sSql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            sSql_ &= "SELECT * FROM " & vbCrLf
            ' Wrapping the query as derived table Q lets Where_ filter on computed aliases such as
            ' Count_SubItems or InsertedBy_N.
            sSql_ &= "(" & sSql_Select_ & ")Q" & vbCrLf
            sSql_ &= "WHERE (1=1) " & vbCrLf
            ' Where_ is appended as raw SQL after WHERE (1=1), so it must be empty or begin with a
            ' connector such as "AND (...)".
            sSql_ &= Where_ & vbCrLf
            sSql_ &= "" & vbCrLf

            Cn_.Open()

            With Cmd_
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = sSql_
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@GN_PersonCategory_ID", GN_PersonCategory_ID_)
                .Parameters.AddWithValue("@GN_PersonCategoryType_ID", GN_PersonCategoryType_ID_)
            End With

            da_.SelectCommand = Cmd_
            da_.Fill(ds_)
        Catch exc As SqlException
            PublicVariables.Err_.ErrDesc = exc.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & exc.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_All_"
        Catch exc As Exception
            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_All_"
        Finally
            Cmd_.Dispose()
            da_.Dispose()
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try

        ' When the query fails, no table is filled, and an empty DataTable is returned so callers
        ' never get Nothing.
        If ds_.Tables.Count = 0 Then Return New DataTable
        Return ds_.Tables(0)

    End Function

    ''' <summary>
    ''' Returns True when no sibling has the same code. Siblings are rows with the same company,
    ''' type and parent, and the code counts as the same if it matches as given or in the two
    ''' variants from GetFarsi and GetArabic. Any error also yields False, which reads as not
    ''' unique.
    ''' </summary>
    Public Function IsUnique_RowCode(ByVal RowCode_ As String, _
                                        ByVal RowID_ As Long, _
                                        ByVal GN_PersonCategory_ID_ As Long, _
                                        ByVal GN_PersonCategoryType_ID_ As Long) As Boolean

        IsUnique_RowCode = False

        Dim Cn_ As New SqlConnection(PublicVariables.CnString)
        Dim Cmd_ As New SqlCommand

        Try

            Dim sSql_ As String = ""
            sSql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            sSql_ &= "SELECT COUNT(*) " & vbCrLf
            sSql_ &= "FROM GN_PersonCategory A" & vbCrLf
            sSql_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            sSql_ &= "AND (A.GN_PersonCategoryType_ID = @GN_PersonCategoryType_ID)" & vbCrLf
            ' Uniqueness is only enforced among siblings, so the same code may appear under
            ' different parents.
            If GN_PersonCategory_ID_ = -1 Then
                sSql_ &= "AND (A.GN_PersonCategory_ID IS NULL)" & vbCrLf
            Else
                sSql_ &= "AND (A.GN_PersonCategory_ID = @GN_PersonCategory_ID)" & vbCrLf
            End If
            sSql_ &= "AND ((A.RowCode = @RowCode)" & vbCrLf
            sSql_ &= "OR (A.RowCode = @RowCode_Farsi)" & vbCrLf
            sSql_ &= "OR (A.RowCode = @RowCode_Arabic))" & vbCrLf
            ' Excludes the row being edited. For a new row, pass an ID that matches no row, such
            ' as -1, so every sibling is counted.
            sSql_ &= "AND (A.RowID <> @RowID)" & vbCrLf
            sSql_ &= "" & vbCrLf

            Cn_.Open()

            With Cmd_
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = sSql_
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowCode", RowCode_)
                .Parameters.AddWithValue("@RowCode_Farsi", WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowCode_))
                .Parameters.AddWithValue("@RowCode_Arabic", WelmeviaLibrary.WelmeviaValidation.Validating.GetArabic(RowCode_))
                .Parameters.AddWithValue("@RowID", RowID_)
                .Parameters.AddWithValue("@GN_PersonCategory_ID", GN_PersonCategory_ID_)
                .Parameters.AddWithValue("@GN_PersonCategoryType_ID", GN_PersonCategoryType_ID_)
            End With
            Dim Cnt_ As Long = 0
            ' A null scalar result falls back to 0. Any positive count means the code is already
            ' taken.
            Cnt_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd_.ExecuteScalar, 0)
            If Cnt_ = 0 Then
                IsUnique_RowCode = True
            Else
                IsUnique_RowCode = False
            End If

        Catch exc As SqlException
            PublicVariables.Err_.ErrDesc = exc.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & exc.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "IsUnique_RowCode"
        Catch exc As Exception
            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "IsUnique_RowCode"
        Finally
            Cmd_ = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
    End Function

    ''' <summary>
    ''' Same sibling-scoped check as IsUnique_RowCode, applied to RowName and its GetFarsi and
    ''' GetArabic variants, and with the same False result on error.
    ''' </summary>
    Public Function IsUnique_RowName(ByVal RowName_ As String, _
                                        ByVal RowID_ As Long, _
                                        ByVal GN_PersonCategory_ID_ As Long, _
                                        ByVal GN_PersonCategoryType_ID_ As Long) As Boolean

        IsUnique_RowName = False

        Dim Cn_ As New SqlConnection(PublicVariables.CnString)
        Dim Cmd_ As New SqlCommand
        Try

            Dim sSql_ As String = ""
            sSql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            sSql_ &= "SELECT COUNT(*) " & vbCrLf
            sSql_ &= "FROM GN_PersonCategory A" & vbCrLf
            sSql_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            sSql_ &= "AND (A.GN_PersonCategoryType_ID = @GN_PersonCategoryType_ID)" & vbCrLf
            If GN_PersonCategory_ID_ = -1 Then
                sSql_ &= "AND (A.GN_PersonCategory_ID IS NULL)" & vbCrLf
            Else
                sSql_ &= "AND (A.GN_PersonCategory_ID = @GN_PersonCategory_ID)" & vbCrLf
            End If
            sSql_ &= "AND ((A.RowName = @RowName)" & vbCrLf
            sSql_ &= "OR (A.RowName = @RowName_Farsi)" & vbCrLf
            sSql_ &= "OR (A.RowName = @RowName_Arabic))" & vbCrLf
            sSql_ &= "AND (A.RowID <> @RowID)" & vbCrLf
            sSql_ &= "" & vbCrLf

            Cn_.Open()

            With Cmd_
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = sSql_
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", WelmeviaLibrary.WelmeviaValidation.Validating.GetArabic(RowName_))
                .Parameters.AddWithValue("@RowID", RowID_)
                .Parameters.AddWithValue("@GN_PersonCategory_ID", GN_PersonCategory_ID_)
                .Parameters.AddWithValue("@GN_PersonCategoryType_ID", GN_PersonCategoryType_ID_)
            End With
            Dim Cnt_ As Long = 0
            Cnt_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd_.ExecuteScalar, 0)
            If Cnt_ = 0 Then
                IsUnique_RowName = True
            Else
                IsUnique_RowName = False
            End If

        Catch exc As SqlException
            PublicVariables.Err_.ErrDesc = exc.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & exc.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "IsUnique_RowName"
        Catch exc As Exception
            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "IsUnique_RowName"
        Finally
            Cmd_ = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns the row RowID_ and all of its descendants, each with its dash-joined full code, full
    ''' name and depth (where RowID_ itself is level 1). The result is read with dirty reads on a
    ''' separate connection, so rows the caller has just written are visible.
    ''' </summary>
    Public Function Select_AccountAndSubAccountsForUpdateFullRowCode(ByVal RowID_ As Long) As DataTable

        Dim da_ As New SqlDataAdapter
        Dim ds_ As New DataSet
        Dim Cmd_ As New SqlCommand
        Dim Cn_ As New SqlConnection(PublicVariables.CnString)
        Try

            Dim sSql_ As String = ""
            sSql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            sSql_ &= "WITH CTE (RowID , FullRowCode , FullRowName ,GN_PersonCategory_ID,IsActive, RowLevel)" & vbCrLf
            sSql_ &= "AS" & vbCrLf
            sSql_ &= "(" & vbCrLf
            sSql_ &= "SELECT A.RowID " & vbCrLf
            ' The anchor columns are cast to NVARCHAR(4000) because a recursive CTE requires
            ' anchor and recursive columns to have the same type, and the concatenation in the
            ' recursive part would otherwise produce a different type or length.
            sSql_ &= ",CAST(A.RowCode AS NVARCHAR(4000)) " & vbCrLf
            sSql_ &= ",CAST(A.RowName AS NVARCHAR(4000)) " & vbCrLf
            sSql_ &= ", A.GN_PersonCategory_ID " & vbCrLf
            sSql_ &= ", A.IsActive" & vbCrLf
            sSql_ &= ", 1 AS RowLevel" & vbCrLf
            sSql_ &= "FROM GN_PersonCategory A" & vbCrLf
            sSql_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            sSql_ &= "UNION ALL" & vbCrLf
            sSql_ &= "SELECT A.RowID " & vbCrLf
            ' Each level appends its own code to its parent's full code, for example "01" + "-" +
            ' "05" gives "01-05", and the next child down gives "01-05-03".
            sSql_ &= ", CTE.FullRowCode + '-' + A.RowCode " & vbCrLf
            sSql_ &= ", CTE.FullRowName + '-' +  A.RowName " & vbCrLf
            sSql_ &= ",A.GN_PersonCategory_ID" & vbCrLf
            sSql_ &= ",A.IsActive" & vbCrLf
            sSql_ &= ", CTE.RowLevel + 1" & vbCrLf
            sSql_ &= "FROM CTE " & vbCrLf
            sSql_ &= "INNER JOIN dbo.GN_PersonCategory A ON  CTE.RowID = A.GN_PersonCategory_ID" & vbCrLf
            sSql_ &= ")" & vbCrLf
            sSql_ &= "SELECT CTE.* " & vbCrLf
            sSql_ &= "FROM CTE" & vbCrLf
            sSql_ &= "" & vbCrLf

            With Cmd_
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = sSql_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            ' Cn_ is never opened explicitly; the adapter's Fill opens a closed connection itself
            ' and closes it again when done.
            da_.SelectCommand = Cmd_
            da_.Fill(ds_)
        Catch exc As SqlException
            PublicVariables.Err_.ErrDesc = exc.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & exc.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_AccountAndSubAccountsForUpdateFullRowCode"
        Catch exc As Exception
            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Select_AccountAndSubAccountsForUpdateFullRowCode"
        Finally
            Cmd_.Dispose()
            da_.Dispose()
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try

        Return ds_.Tables(0)

    End Function

    ''' <summary>
    ''' Follows parent links upward until a row has no parent, and returns that root. Example: 30 →
    ''' 20 → 10, where 10 has no parent, returns 10. A row without a parent, or one that cannot be
    ''' found, returns itself.
    ''' </summary>
    Public Function Get_MostUpperRowID(ByVal RowID_ As Long) As Long
        Get_MostUpperRowID = RowID_

        Dim curr_GetAccountID_ As Long = -1
        Dim PrevID_ As Long = RowID_

        curr_GetAccountID_ = Get_GN_PersonCategory_ID(RowID_)
        If curr_GetAccountID_ = -1 Then
            Exit Function
        End If

        PrevID_ = curr_GetAccountID_

        ' Each pass asks for the parent of the last ID found, keeping the last value that was not
        ' -1 in PrevID_.
        Do While curr_GetAccountID_ <> -1

            curr_GetAccountID_ = Get_GN_PersonCategory_ID(curr_GetAccountID_)
            If curr_GetAccountID_ <> -1 Then
                PrevID_ = curr_GetAccountID_
            End If
        Loop

        Return PrevID_
    End Function

    ''' <summary>
    ''' Returns the parent ID of a row, or -1 when the row is missing or its parent column is null,
    ''' using a fallback of -1 when reading the value.
    ''' </summary>
    Public Function Get_GN_PersonCategory_ID(ByVal RowID_ As Long) As Long
        Get_GN_PersonCategory_ID = -1

        Dim dt_ As DataTable = Select_By_RowID(RowID_)
        If dt_.Rows.Count > 0 Then
            Dim Value_ As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item(GN_PersonCategory_ID), -1)

            If Value_ <> -1 Then
                Get_GN_PersonCategory_ID = Value_
            End If
        End If
    End Function

    ''' <summary>
    ''' Writes path rows for a new category: one pointing at itself and one for each ancestor up to
    ''' the root, each with that node's RowLevel. The rows are written through GN_PersonCategoryPath
    ''' on the same transaction, and any failed write stops the method with False.
    ''' </summary>
    Private Function Insert_Path(ByVal GN_PersonCategory_ID_ As Long) As Boolean
        Insert_Path = False
        Try
            Dim obj_GN_PersonCategoryPath As New GN_PersonCategoryPath(Me.Transaction_, Me.Connection_)

            Dim RowID_ As Long = -1
            Dim RowLevel_ As Integer = -1

            ' Reads the new row's parent, as the first ancestor to visit, and its own RowLevel for
            ' the self entry.
            Dim dt_ As DataTable = Select_By_RowID(GN_PersonCategory_ID_)
            If dt_.Rows.Count > 0 Then
                RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item(GN_PersonCategory_ID), -1)
                RowLevel_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item(RowLevel), -1)
            End If

            Dim UniqueIdentifierValue_ As String = Functions.Get_UniqueIdentifier.ToString

            ' Insert Self
            If obj_GN_PersonCategoryPath.Insert_(GN_PersonCategory_ID_, RowLevel_, GN_PersonCategory_ID_, UniqueIdentifierValue_) = False Then
                Exit Try
            End If


            ' Example for new row 30 under 20 under root 10, with self entry (30, level 3, 30)
            ' already written: load 20 → write (30, 2, 20), move to 10; load 10 → write (30, 1,
            ' 10), and the null parent gives -1, which ends the loop.
            Do While RowID_ > -1
                dt_ = Nothing
                dt_ = Select_By_RowID(RowID_)

                Dim RowID__ As Long = -1

                If dt_.Rows.Count > 0 Then
                    RowID__ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item(RowID), -1)
                    RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item(GN_PersonCategory_ID), -1)
                    RowLevel_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0).Item(RowLevel), -1)
                End If

                UniqueIdentifierValue_ = Functions.Get_UniqueIdentifier.ToString
                If obj_GN_PersonCategoryPath.Insert_(GN_PersonCategory_ID_, RowLevel_, RowID__, UniqueIdentifierValue_) = False Then
                    Exit Try
                End If
            Loop

            Insert_Path = True
        Catch exc As SqlException
            PublicVariables.Err_.ErrDesc = exc.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & exc.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Insert_Path"
        Catch exc As Exception
            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Insert_Path"
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Reads only the category type of one row with a scalar query. It returns -1 when the row is
    ''' not found, the value is null, or the query fails.
    ''' </summary>
    Public Function Get_GN_PersonCategoryType_ID(ByVal RowID_ As Long) As Long
        Get_GN_PersonCategoryType_ID = -1

        Dim Cn_ As New SqlConnection(PublicVariables.CnString)
        Dim Cmd_ As New SqlCommand

        Try

            Dim sSql_ As String = ""
            sSql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            sSql_ &= "SELECT GN_PersonCategoryType_ID " & vbCrLf
            sSql_ &= "FROM GN_PersonCategory A" & vbCrLf
            sSql_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            sSql_ &= "" & vbCrLf

            Cn_.Open()

            With Cmd_
                .Connection = Cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = sSql_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Get_GN_PersonCategoryType_ID = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd_.ExecuteScalar, -1)

        Catch exc As SqlException
            PublicVariables.Err_.ErrDesc = exc.Message
            PublicVariables.Err_.ErrNumber = Err.Number & "/" & exc.ErrorCode
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_GN_PersonCategoryType_ID"
        Catch exc As Exception
            PublicVariables.Err_.ErrDesc = Err.Description
            PublicVariables.Err_.ErrNumber = Err.Number
            PublicVariables.Err_.ErrRutine = ClassFullName_ & "Get_GN_PersonCategoryType_ID"
        Finally
            Cmd_ = Nothing
            If Cn_.State = ConnectionState.Open Then Cn_.Close()
        End Try
    End Function
End Class
End Namespace
