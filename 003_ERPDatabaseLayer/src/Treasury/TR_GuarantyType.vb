' Reads and writes rows of the TR_GuarantyType table for the current company. Insert_, Update_ and
' Delete_ run on the connection and transaction held by the instance, so the caller must supply
' both, through the two-argument constructor or the properties, and must commit or roll back
' afterwards. The three read methods instead open and close their own connection from
' PublicVariables.CnString. Company and user IDs come from PublicVariables rather than from
' arguments. Each of the six data methods catches its exceptions and writes message, number and
' routine name into the shared PublicVariables.Err_, reporting failure only through its return
' value.
Imports ERP_Common

Namespace Treasury
Public Class TR_GuarantyType
    
    ''' <summary>
    ''' Each error handler appends its method name to this prefix to fill ErrRutine, giving for
    ''' example "ERP_DatabaseLayer.Treasury.TR_GuarantyType.Insert_".
    ''' </summary>
    Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_GuarantyType."
    Public Const TableName_ As String = "TR_GuarantyType"

    ''' <summary>
    ''' These constants are passed to the SQL builder as column names, so each must match its
    ''' database column exactly.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const TR_Fix_GuarantyTypeCategory_ID As String = "TR_Fix_GuarantyTypeCategory_ID"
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
    ''' Only the three write methods use these two fields. After the parameterless constructor both
    ''' are Nothing, and a write then fails inside its Try, returning False with Err_ filled.
    ''' </summary>
    Private Transaction_ As SqlClient.SqlTransaction      'SqlClient.SqlTransaction object
    Private Connection_ As SqlClient.SqlConnection        'SqlClient.SqlConnection object
    Public Property Transaction() As SqlClient.SqlTransaction
        'Sets/returns a SqlClient.SqlTransaction object
        Get
            Return Transaction_
        End Get
        Set(ByVal Value As SqlClient.SqlTransaction)
            Transaction_ = Value
        End Set
    End Property

    Public Property Connection() As SqlClient.SqlConnection
        'Sets/returns a SqlClient.SqlConnection object
        Get
            Return Connection_
        End Get
        Set(ByVal Value As SqlClient.SqlConnection)
            Connection_ = Value
        End Set
    End Property

    Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    Sub New()
    End Sub
#Region "Public Method"
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Insert
    ''' </summary>
    '''--------------------------------------------------------------------------------------- 
    Public Function Insert_(ByVal TR_Fix_GuarantyTypeCategory_ID_ As Integer _
                            , ByVal RowName_ As String _
                            , ByVal RowDesc_ As String _
                            , ByVal UniqueIdentifierValue_ As String _
                            ) As Boolean

        ' Result_ stays False unless the command reports at least one affected row, so a failure
        ' and a zero-row insert look the same to the caller.
        Dim Result_ As Boolean = False

        Dim Cmd_ As New SqlClient.SqlCommand
        Try

            ' The new row is always stamped with whatever company and user are current in
            ' PublicVariables when the call is made.
            Dim GN_Company_ID_ As Integer _
            = PublicVariables.CurrentCompanyInfo_.RowID
            Dim CurrentUserID_ As Integer _
            = PublicVariables.CurrentUserInfo_.RowID
            ' The insert date and time are strings produced on the client machine, not server
            ' time.
            Dim FInsertDate_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim FInsertTime_ As String = WelmeviaLibrary.Common.MyFormatTime()


            ' Columns_ and Values_ are parallel arrays: the n-th value belongs to the n-th column,
            ' so any change to one must be mirrored in the other. Columns left out, such as
            ' IsActive and RowUpdateVersion, receive whatever the table itself assigns.
            Dim Columns_() As Object = {GN_Company_ID _
                                        , TR_Fix_GuarantyTypeCategory_ID _
                                        , RowName _
                                        , RowDesc _
                                        , UniqueIdentifierValue _
                                        , InsertedBy _
                                        , FDateInsert _
                                        , FTimeInsert}
            Dim Values_() As Object = {GN_Company_ID_ _
                                       , TR_Fix_GuarantyTypeCategory_ID_ _
                                       , RowName_ _
                                       , RowDesc_ _
                                       , UniqueIdentifierValue_ _
                                       , CurrentUserID_ _
                                       , FInsertDate_ _
                                       , FInsertTime_}

            Cmd_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Columns_, Values_)
            With Cmd_
                ' Attaching the instance's transaction means the insert is only kept once the
                ' caller commits it.
                .Connection = Connection_
                .Transaction = Transaction_
                Dim Rows_AffectedCount_ As Integer = Cmd_.ExecuteNonQuery()
                If Rows_AffectedCount_ > 0 Then
                    Result_ = True
                End If
            End With
        Catch ex As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                ' For SQL errors the number joins VB's Err.Number and the exception's ErrorCode
                ' with a slash.
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Information.Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            ' The Finally block disposes the command returned by the builder whether or not the
            ' insert succeeded.
            Cmd_.Dispose()
        End Try
        Return Result_
    End Function 'Insert_()
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Update
    ''' </summary>
    '''--------------------------------------------------------------------------------------- 
    Public Function Update_(ByVal RowID_ As Long _
                            , ByVal RowName_ As String _
                            , ByVal RowDesc_ As String _
                            , ByVal IsActive_ As Boolean _
                            ) As Boolean

        Dim Result_ As Boolean = False

        Dim Cmd_ As New SqlClient.SqlCommand
        Try

            Dim CurrentUserID_ As Integer _
            = PublicVariables.CurrentUserInfo_.RowID
            Dim FUpdateDate_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim FUpdateTime_ As String = WelmeviaLibrary.Common.MyFormatTime()
            ' Unlike the other values, these two strings carry a marker prefix followed by an SQL
            ' expression, GETDATE() here and RowUpdateVersion + 1 on the next line, instead of a
            ' literal value.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "


            ' Only these columns change, so Update_ can never move a row to another category or
            ' company.
            Dim Columns_() As Object = {RowName _
                                        , IsActive _
                                        , RowDesc _
                                        , UpdatedBy _
                                        , FDateUpdate _
                                        , FTimeUpdate _
                                        , UpdateServerDateTime _
                                        , RowUpdateVersion}
            Dim Values_() As Object = {RowName_ _
                                       , IsActive_ _
                                       , RowDesc_ _
                                       , CurrentUserID_ _
                                       , FUpdateDate_ _
                                       , FUpdateTime_ _
                                       , UpdateServerDateTime_ _
                                       , RowUpdateVersion_}
            ' The @RowID named in this condition is bound after the builder returns, so the
            ' parameter name added below must match it exactly.
            Dim Where_ As String = "(RowID = @RowID)"
            Cmd_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Columns_, Values_, Where_)
            With Cmd_
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
                Dim Rows_AffectedCount_ As Integer = Cmd_.ExecuteNonQuery()
                If Rows_AffectedCount_ > 0 Then
                    Result_ = True
                End If
            End With
        Catch ex As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Information.Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            Cmd_.Dispose()
        End Try
        Return Result_
    End Function 'Update_()
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Delete_
    ''' </summary>
    '''--------------------------------------------------------------------------------------- 
    Public Function Delete_(ByVal RowID_ As Long) As Boolean

        Dim Result_ As Boolean = False

        Dim Cmd_ As New SqlClient.SqlCommand
        Try
            ' The row is chosen by RowID alone, with no company condition.
            Dim Columns_() As Object = {RowID}
            Dim Values_() As Object = {RowID_}
            Cmd_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, Columns_, Values_)
            With Cmd_
                .Connection = Connection_
                .Transaction = Transaction_
                Dim Rows_AffectedCount_ As Integer = Cmd_.ExecuteNonQuery()
                If Rows_AffectedCount_ > 0 Then
                    Result_ = True
                End If
            End With
        Catch ex As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Information.Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            Cmd_.Dispose()
        End Try
        Return Result_
    End Function 'Delete_()
    ''' <summary>
    ''' Opens a separate connection, not the instance's transaction, and filters only by RowID, not
    ''' by company.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim DS_ As New DataSet
        Dim Da_ As New SqlClient.SqlDataAdapter
        Dim Sqlcn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd_ As New SqlClient.SqlCommand
        Try
            Sqlcn_.Open()
            Cmd_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With Cmd_
                .Connection = Sqlcn_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Da_.SelectCommand = Cmd_
            Da_.Fill(DS_)
        Catch Ex As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Information.Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Catch Ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Information.Err.Description
                .ErrNumber = Information.Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Finally
            Cmd_.Dispose()
            Da_.Dispose()
            'if the connection is open then 
            'close the connection
            If Sqlcn_.State = ConnectionState.Open Then Sqlcn_.Close()
        End Try
        ' When Fill never ran because of an exception, the DataSet has no tables. The caller then
        ' gets an empty table named TR_GuarantyType instead of Nothing.
        If DS_.Tables.Count = 0 Then Return New DataTable(TableName_)
        Return DS_.Tables(0)
    End Function 'Select_By_RowID()
    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Select_All
    ''' </summary>
    ''' <param name="IsActive_">0 Yes/False = 1</param>
    ''' <param name="Where_">A valid SQL WHERE clause</param>
    ''' <returns>DataTable</returns>
    ''' --------------------------------------------------------------------------------------- 
    Public Function Select_All(ByVal IsActive_ As ERP_Common.Enums.IsActive, ByVal Where_ As String) As DataTable
        ' Select_All builds an inner query filtered by the current company and the active flag,
        ' then wraps it so the caller's condition can be applied to the joined name columns too.
        Dim DS_ As New DataSet
        Dim Da_ As New SqlClient.SqlDataAdapter
        Dim Sqlcn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd_ As New SqlClient.SqlCommand
        Try
            Dim WhereClause_ As String = ""
            ' An IsActive_ value outside these three cases leaves the filter empty, which behaves
            ' like All.
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All : WhereClause_ = ""
                Case ERP_Common.Enums.IsActive.Yes_Active : WhereClause_ = "and (A.IsActive=1)"
                Case ERP_Common.Enums.IsActive.No_DeActive : WhereClause_ = "and (A.IsActive=0)"
            End Select

            Dim Sql_Qry As String = ""
            ' LEFT JOINs keep a row even when its category or user is missing; the matching _N
            ' name column is then NULL.
            Sql_Qry += "SELECT A.*" & vbNewLine
            Sql_Qry += ",GTC.RowName AS TR_Fix_GuarantyTypeCategory_ID_N" & vbNewLine
            Sql_Qry += ",U1.RowName AS InsertedBy_N" & vbNewLine
            Sql_Qry += ",U2.RowName AS UpdatedBy_N" & vbNewLine
            Sql_Qry += "FROM TR_GuarantyType A " & vbNewLine
            Sql_Qry += "LEFT JOIN TR_Fix_GuarantyTypeCategory GTC ON A.TR_Fix_GuarantyTypeCategory_ID = GTC.RowID" & vbNewLine
            Sql_Qry += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbNewLine
            Sql_Qry += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbNewLine
            Sql_Qry += "WHERE (1=1)" & vbNewLine
            Sql_Qry += "AND (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            Sql_Qry += WhereClause_ & vbNewLine

            Dim Qry_ As String = ""
            ' READ UNCOMMITTED lets this read see rows that another transaction, including an open
            ' one from these write methods, has not yet committed.
            Qry_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            Qry_ += "SELECT * FROM " & vbNewLine
            ' The inner query is aliased Q. Where_ is appended verbatim after WHERE (1=1), so it
            ' must be empty or begin with AND. For example, "AND (TR_Fix_GuarantyTypeCategory_ID_N
            ' = N'Bank')" filters on a joined name that the inner WHERE cannot see.
            Qry_ += "(" & Sql_Qry & ")Q" & vbNewLine
            Qry_ += "WHERE (1=1) " & vbNewLine
            Qry_ += Where_ & vbNewLine
            Qry_ += "" & vbNewLine


            Sqlcn_.Open()
            With Cmd_
                .Connection = Sqlcn_
                .CommandType = CommandType.Text
                .CommandText = Qry_
                ' The company ID is the only bound parameter; any value inside Where_ is already
                ' part of the command text.
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
            End With
            Da_.SelectCommand = Cmd_
            Da_.Fill(DS_)
        Catch Ex As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Information.Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Catch Ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Information.Err.Description
                .ErrNumber = Information.Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Finally
            Cmd_.Dispose()
            Da_.Dispose()
            'if the connection is open then 
            'close the connection
            If Sqlcn_.State = ConnectionState.Open Then Sqlcn_.Close()
        End Try
        If DS_.Tables.Count = 0 Then Return New DataTable(TableName_)
        Return DS_.Tables(0)
    End Function 'Select_All()
    ''' <summary>
    ''' Returns True when no other row of the current company in the given category has the name in
    ''' its given, Farsi or Arabic form, as produced by GetFarsi and GetArabic. The row RowID_
    ''' itself is excluded from the count.
    ''' </summary>
    Public Function IsUnique_RowName(ByVal TR_Fix_GuarantyTypeCategory_ID_ As Integer, ByVal RowName_ As String, ByVal RowID_ As Long) As Boolean
        Dim Result As Boolean = False
        Dim Sql_Qry As String
        Dim Sqlcn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd_ As New SqlClient.SqlCommand
        Try
            Sql_Qry = ""
            Sql_Qry += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            Sql_Qry += "SELECT COUNT(*) " & vbNewLine
            Sql_Qry += "FROM TR_GuarantyType A" & vbNewLine
            Sql_Qry += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            Sql_Qry += "AND (A.TR_Fix_GuarantyTypeCategory_ID = @TR_Fix_GuarantyTypeCategory_ID)" & vbNewLine
            ' Concatenating the empty strings leaves the parameter value unchanged, so each test
            ' is a plain equality on RowName.
            Sql_Qry += "AND ((A.RowName = N'' + @RowName + '')" & vbNewLine
            Sql_Qry += "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbNewLine
            Sql_Qry += "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbNewLine
            ' Excluding RowID_ lets an edit keep its own name. If row 7 is named "Cash", checking
            ' "Cash" with RowID_ 7 counts 0 and returns True, while with RowID_ 0 it counts 1 and
            ' returns False.
            Sql_Qry += "AND (A.RowID <> @RowID)" & vbNewLine
            Sql_Qry += "" & vbNewLine

            Sqlcn_.Open()
            With Cmd_
                .Connection = Sqlcn_
                .CommandType = CommandType.Text
                .CommandText = Sql_Qry
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@TR_Fix_GuarantyTypeCategory_ID", TR_Fix_GuarantyTypeCategory_ID_)
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", WelmeviaLibrary.WelmeviaValidation.Validating.GetArabic(RowName_))
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Dim RecordCount_ As Long = 0
            ' Only a count of exactly zero means unique; any positive count gives False.
            RecordCount_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd_.ExecuteScalar(), 0)
            If RecordCount_ = 0 Then
                Result = True
            Else
                Result = False
            End If
        Catch Ex As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Information.Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "IsUnique_RowName"
            End With
        Catch Ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Information.Err.Description
                .ErrNumber = Information.Err.Number
                .ErrRutine = ClassFullName_ & "IsUnique_RowName"
            End With
        Finally
            ' On an exception Result is never set to True, so a failed check reads as "not
            ' unique".
            Cmd_ = Nothing
            If Sqlcn_.State = ConnectionState.Open Then Sqlcn_.Close()
        End Try
        Return Result
    End Function


#End Region


End Class 'TR_GuarantyType
End Namespace
