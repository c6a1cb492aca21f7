' Runs data access for the SL_PriceListH table, which holds price-list header rows scoped to the
' current company. Insert_, Update_ and Delete_ run on the Connection and Transaction given to the
' instance, so a caller can group them with other table classes in one transaction. Delete_ first
' clears linked appendix rows and SL_PriceListD detail rows. The select, uniqueness and numbering
' methods open their own connection from PublicVariables.CnString instead. Every method records
' failures in the shared PublicVariables.Err_; the select methods then rethrow, while the others
' return False or a default value.
Imports ERP_Common
Imports ERP_Common.Enums


Namespace Sale
Public Class SL_PriceListH
    'The table Fields' names:
    Const ClassFullName_ As String = "ERP_DatabaseLayer.Sale.SL_PriceListH."
    Public Const TableName_ = "SL_PriceListH"

    ''' <summary>
    ''' Column names of SL_PriceListH, used to build the Fields_ arrays for the SQL builder and to
    ''' match the FDate_FieldName_ argument of Select_All.
    ''' </summary>
    Public Const RowID = "RowID"
    Public Const GN_Company_ID = "GN_Company_ID"
    Public Const SL_SaleCenter_ID = "SL_SaleCenter_ID"
    Public Const DocNo = "DocNo"
    Public Const FDate = "FDate"
    Public Const FDateStart = "FDateStart"
    Public Const IsVoid = "IsVoid"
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

    '
    ' Transaction control.
    '
    Private Transaction_ As SqlClient.SqlTransaction
    ''' <summary>
    ''' Shared by Insert_, Update_ and Delete_, and passed on to GN_Appendix and SL_PriceListD in
    ''' Delete_. The select methods do not use either field.
    ''' </summary>
    Private Connection_ As SqlClient.SqlConnection
    '
    ' Properties.
    '
    Public Property Transaction() As SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal Val As SqlClient.SqlTransaction)
            Transaction_ = Val
        End Set
    End Property
    Public Property Connection() As SqlClient.SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal Val As SqlClient.SqlConnection)
            Connection_ = Val
        End Set
    End Property
    '
    ' Name:        SL_PriceListH.New
    '
    ' Description: a constructor. 
    '
    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, _
                   ByVal _Connection As SqlClient.SqlConnection)
        ' Use this constructor before calling Insert_, Update_ or Delete_, because those commands
        ' take their Connection and Transaction from these fields.
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    '
    ' Name:        SL_PriceListH.New
    '
    ' Description: a constructor. 
    '
    Public Sub New()

    End Sub
    '
    ' Name:        SL_PriceListH.Insert_
    '
    ' Description: Inserts a row. 
    '
    Public Function Insert_(ByVal SL_SaleCenter_ID_ As Object, ByVal DocNo_ As Int64, _
                                 ByVal FDate_ As String, ByVal FDateStart_ As String, _
                                 ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
        ' Ret_ stays False unless ExecuteNonQuery completes, so the caller must read
        ' PublicVariables.Err_ after a False result. No exception reaches the caller.
        Dim Ret_ As Boolean = False
        Dim SQL As New SqlClient.SqlCommand
        Try
            ' A sale-center argument of -1 stands for "none" and is stored as NULL.
            If SL_SaleCenter_ID_ = -1 Then SL_SaleCenter_ID_ = DBNull.Value
            ' The company and inserting user come from the session in PublicVariables, not from
            ' arguments, so every new row belongs to the current company.
            Dim CompanyID As Int32 = CInt(PublicVariables.CurrentCompanyInfo_.RowID)
            Dim UserID As Int32 = CInt(PublicVariables.CurrentUserInfo_.RowID)
            Dim CurFDate As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim FTime As String = WelmeviaLibrary.Common.Common.MyFormatTime
            ' A new header always starts out not void. Only Update_ can change IsVoid.
            Dim IsVoidValue As Boolean = False

            ' Fields_ and Values_ are parallel arrays: the name at index i is paired with the
            ' value at index i. Adding or reordering a column means changing both arrays in the
            ' same way.
            Dim Fields_() As Object = {GN_Company_ID, SL_SaleCenter_ID, DocNo, FDate, FDateStart, _
                                       IsVoid, UniqueIdentifierValue, RowDesc, InsertedBy, _
                                       FDateInsert, FTimeInsert}

            Dim Values_() As Object = {CompanyID, SL_SaleCenter_ID_, DocNo_, FDate_, FDateStart_, _
                                       IsVoidValue, UniqueIdentifierValue_, RowDesc_, UserID, _
                                       CurFDate, FTime}
            SQL = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, Fields_, Values_)
            With SQL
                .Connection = Me.Connection
                .Transaction = Me.Transaction
                ' The timeout is 300 seconds for the write commands. The read commands in this
                ' class use 2000.
                .CommandTimeout = 300
            End With
            SQL.ExecuteNonQuery()
            Ret_ = True
        Catch SqlExc As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExc.Message
                ' The error number joins the VB Err.Number and the SqlException error code with a
                ' slash, for example "5/-2146232060".
                .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch exc As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            SQL.Dispose()
        End Try
        Return Ret_
    End Function
    '
    ' Name:       Update_
    '
    ' Description:   Updates a row.
    '
    Public Function Update_(ByVal RowID_ As Int64, ByVal SL_SaleCenter_ID_ As Object, _
                                 ByVal DocNo_ As Int64, _
                                 ByVal FDate_ As String, ByVal FDateStart_ As String, _
                                 ByVal RowDesc_ As String, ByVal IsVoid_ As Boolean) As Boolean
        ' Returns True once the UPDATE has run. The affected-row count is not read, so a RowID_
        ' that matches no row still returns True.
        Dim Ret_ As Boolean = False
        Dim SQL As New SqlClient.SqlCommand
        Try
            ' The same -1 to NULL rule as Insert_ applies to the sale center.
            If SL_SaleCenter_ID_ = -1 Then SL_SaleCenter_ID_ = DBNull.Value
            Dim UserID As Int32 = CInt(PublicVariables.CurrentUserInfo_.RowID)
            Dim CurFDate As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim FTime As String = WelmeviaLibrary.Common.Common.MyFormatTime
            ' These two values carry the <<Sql_Keyword>> marker instead of plain data. They pair
            ' with UpdateServerDateTime and RowUpdateVersion in Fields_, so the new values are SQL
            ' expressions: GETDATE() and the current version plus one.
            Dim SC_UpdateDate As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
            ' GN_Company_ID and the insert-audit columns are left out, so an update never moves a
            ' row to another company or rewrites who created it.
            Dim Fields_() As Object = {SL_SaleCenter_ID, DocNo, FDate, FDateStart, IsVoid, _
                                       RowDesc, UpdatedBy, FDateUpdate, FTimeUpdate, _
                                       UpdateServerDateTime, RowUpdateVersion}
            Dim Values_() As Object = {SL_SaleCenter_ID_, DocNo_, FDate_, FDateStart_, IsVoid_, _
                                       RowDesc_, UserID, CurFDate, FTime, _
                                       SC_UpdateDate, RowUpdateVersion_}
            ' The row is chosen only by the @RowID parameter, which is added to the command after
            ' it is built.
            SQL = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, Fields_, _
                                                    Values_, "(RowID = @RowID)")
            With SQL
                .Connection = Me.Connection
                .Transaction = Me.Transaction
                .CommandTimeout = 300
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            SQL.ExecuteNonQuery()
            Ret_ = True
        Catch SqlExc As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch exc As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            SQL.Dispose()
        End Try
        Return Ret_
    End Function
    '
    ' Name:        SL_PriceListH.Delete_
    '
    Public Function Delete_(ByVal RowID_ As Int64) As Boolean
        ' Deletes in a fixed order: appendix entries, then detail rows, then the header. Every
        ' step uses the same Transaction_ and Connection_.
        Dim SQL As New SqlClient.SqlCommand
        Dim Ret As Boolean = False
        Try
            '------------------------------------------------------------------
            Dim Appendix_ As New ERP_DatabaseLayer.General.GN_Appendix(Transaction_, Connection_)
            ' If the appendix delete reports failure, Exit Try skips the remaining steps and Ret
            ' stays False. The header is not deleted.
            If Appendix_.Delete_(GN_Fix_AppendixType._GN_SaleDB_Appendix, RowID_) = False Then Exit Try
            '------------------------------------------------------------------
            Dim D_ As New SL_PriceListD(Transaction_, Connection_)
            ' Detail rows for this header are removed before the header row itself. A failure here
            ' also stops the method and returns False.
            If D_.Delete_By_H(RowID_) = False Then Exit Try
            '------------------------------------------------------------------
            Dim Fields_() As Object = {RowID}
            Dim Values_() As Object = {RowID_}
            SQL = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, Fields_, Values_)
            With SQL
                .Connection = Me.Connection
                .Transaction = Me.Transaction
                .CommandTimeout = 300
            End With
            SQL.ExecuteNonQuery()
            Ret = True
        Catch SqlExc As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            SQL.Dispose()

        End Try
        Return Ret
    End Function
    '
    ' Name:         SL_PriceListH.Select_By_RowID
    '
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
        ' Reads a single header on a new connection built from PublicVariables.CnString. It does
        ' not use the instance's Connection or Transaction.
        Dim DSet As New DataSet
        Dim DtAdpt As New SqlClient.SqlDataAdapter
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim SQL As New SqlClient.SqlCommand
        Try
            Cn.Open()
            SQL = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With SQL
                .Connection = Cn
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            DtAdpt.SelectCommand = SQL
            ' Fill puts the result set into the first table of DSet. A RowID_ that matches nothing
            ' gives an empty table, not an error.
            DtAdpt.Fill(DSet)
        Catch SqlExc As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
            ' Unlike the write methods, the select methods record the error in
            ' PublicVariables.Err_ and then rethrow it to the caller.
            Throw
        Catch exc As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
            Throw
        Finally
            SQL.Dispose()
            DtAdpt.Dispose()
            ' The connection is closed only if Open succeeded, so a failed Open does not raise a
            ' second error here.
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return DSet.Tables(0)
    End Function

    ''' <summary>
    ''' Builds a filtered query in two layers. The inner query applies the fixed filters and joins
    ''' in display columns. The outer query wraps it as Q and appends the caller's Where_ text.
    ''' Because of this, Where_ can refer to alias columns such as SL_SaleCenter_ID_N or
    ''' InsertedBy_N.
    ''' </summary>
    Public Function Select_All(ByVal SL_SaleCenter_ID_ As Int64, _
                                  ByVal IsVoid_ As BolThreeState, ByVal FDate_FieldName_ As String, _
                                  ByVal FDate_1_ As String, ByVal FDate_2_ As String, _
                                  ByVal DocNo_1_ As Int64, ByVal DocNo_2_ As Int64, _
                                  ByVal SearchDocs_ As ERP_Common.Enums.SearchDocs, _
                                  ByVal Where_ As String) As DataTable

        Dim DSet As New DataSet
        Dim DtAdpt As New SqlClient.SqlDataAdapter
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim SQL As New SqlClient.SqlCommand
        Try
            Dim SQuery_ As String = ""
            SQuery_ &= "SELECT A.*" & vbNewLine
            SQuery_ &= ",SC.RowCode AS SL_SaleCenter_ID_C" & vbNewLine
            SQuery_ &= ",SC.RowName AS SL_SaleCenter_ID_N" & vbNewLine
            SQuery_ &= ",U1.RowName AS InsertedBy_N" & vbNewLine
            SQuery_ &= ",U2.RowName AS UpdatedBy_N" & vbNewLine

            SQuery_ &= "FROM SL_PriceListH A" & vbNewLine
            ' LEFT JOINs keep headers that have no sale center, or that point to a missing user.
            ' In those rows the _C and _N columns come back as NULL.
            SQuery_ &= "LEFT JOIN SL_SaleCenter SC ON A.SL_SaleCenter_ID = SC.RowID" & vbNewLine
            SQuery_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbNewLine
            SQuery_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbNewLine
            ' Rows are always limited to the current company, whatever filters the caller passes.
            SQuery_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            ' BolThreeState.Yes returns only void rows and No returns only non-void rows. Any
            ' other value adds no IsVoid filter.
            If IsVoid_ = BolThreeState.Yes Then
                SQuery_ &= "AND (A.IsVoid = 1)" & vbNewLine
            ElseIf IsVoid_ = BolThreeState.No Then
                SQuery_ &= "AND (A.IsVoid = 0)" & vbNewLine
            End If
            ' A sale-center value of -1 means all centers. Any other value, for example 4, adds a
            ' condition that matches only that center.
            If SL_SaleCenter_ID_ <> -1 Then
                SQuery_ &= "AND (A.SL_SaleCenter_ID = @SL_SaleCenter_ID)" & vbNewLine
            End If
            ' SearchDocs.All adds no extra range. ByFDate and ByDocNo add a BETWEEN range on the
            ' chosen column, and both bounds are included.
            Select Case SearchDocs_
                Case SearchDocs.All
                Case SearchDocs.ByFDate
                    ' The field name is compared without regard to case, so "fdatestart" selects
                    ' the FDateStart range. A name that matches neither column adds no date filter
                    ' at all.
                    If FDate_FieldName_.ToUpper = FDate.ToUpper Then
                        SQuery_ &= "AND (A.FDate BETWEEN @FDate_1 AND @FDate_2 )" & vbNewLine
                    ElseIf FDate_FieldName_.ToUpper = FDateStart.ToUpper Then
                        SQuery_ &= "AND (A.FDateStart BETWEEN @FDate_1 AND @FDate_2 )" & vbNewLine
                    End If
                Case SearchDocs.ByDocNo
                    SQuery_ &= "AND (A.DocNo BETWEEN @DocNo_1 AND @DocNo_2 )" & vbNewLine
            End Select
            SQuery_ &= vbNewLine
            '-----------------------------------------------------------------------------
            Dim SQL_ = ""
            ' READ UNCOMMITTED lets the query read without waiting on locks, but it can return
            ' rows from transactions that have not yet committed.
            SQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            SQL_ &= "SELECT * FROM " & vbNewLine
            SQL_ &= "(" & SQuery_ & ")Q" & vbNewLine
            ' The (1=1) condition lets Where_ be empty or begin with AND. The text in Where_ must
            ' follow that form.
            SQL_ &= "WHERE (1=1) " & vbNewLine
            SQL_ &= Where_ & vbNewLine
            SQL_ &= vbNewLine
            '-----------------------------------------------------------------------------
            Cn.Open()
            With SQL
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQL_
                ' All six parameters are always added, even when the chosen filters do not use
                ' them. This keeps the command valid for every combination of filters.
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@SL_SaleCenter_ID", SL_SaleCenter_ID_)
                .Parameters.AddWithValue("@FDate_1", FDate_1_)
                .Parameters.AddWithValue("@FDate_2", FDate_2_)
                .Parameters.AddWithValue("@DocNo_1", DocNo_1_)
                .Parameters.AddWithValue("@DocNo_2", DocNo_2_)
            End With
            DtAdpt.SelectCommand = SQL
            DtAdpt.Fill(DSet)
        Catch SqlExc As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All_"
            End With
            Throw
        Catch exc As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All_"
            End With
            Throw
        Finally
            SQL.Dispose()
            DtAdpt.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return DSet.Tables(0)
    End Function
    '
    ' Name:         IsUnique_DocNo
    '
    ' Description:  Returns True if "IN table" there is no same DocNo
    '
    Public Function IsUnique_DocNo(ByVal DocNo_ As Int64, ByVal RowID_ As Int64) As Boolean
        ' Bool_ starts as False, so any failure reports the DocNo as not unique.
        Dim Bool_ As Boolean = False
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim SQL As New SqlClient.SqlCommand
        Try
            Dim I As Int64
            Dim SQL_ = ""
            SQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            SQL_ &= "SELECT COUNT(*) " & vbNewLine
            SQL_ &= "FROM SL_PriceListH A" & vbNewLine
            SQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            SQL_ &= "AND (A.DocNo = @DocNo)" & vbNewLine
            ' Excluding RowID_ lets an edited row keep its own number. For a new row, pass a RowID
            ' that no row has, so every row with the same DocNo is counted.
            SQL_ &= "AND (A.RowID <> @RowID)" & vbNewLine
            SQL_ &= vbNewLine
            '-----------------------------------------------------------------------------
            Cn.Open()
            With SQL
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQL_
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@DocNo", DocNo_)
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            I = 0
            ' ExecuteScalar returns the COUNT. GetNumericValue is given zero as the fallback
            ' value. A count of 0 means the number is free for this company; for example, a count
            ' of 1 means another row already uses it.
            I = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(SQL.ExecuteScalar, Decimal.Zero)
            If I = 0 Then Bool_ = True Else Bool_ = False
        Catch SqlExc As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
            End With
        Catch exc As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
            End With
        Finally
            SQL = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return Bool_
    End Function
    '
    ' Name:         Get_New_DocNo
    '
    ' Description:  Returns Max Of DocNo in table plus one
    '
    Public Function Get_New_DocNo() As Int64
        Dim I As Int64 = 1
        Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim SQL As New SqlClient.SqlCommand
        Try
            Dim SQL_ = ""
            SQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            ' Takes the highest DocNo for the current company and adds one. ISNULL turns an empty
            ' table into 0 + 1 = 1, and a highest value of 17 gives 18.
            SQL_ &= "SELECT ISNULL(MAX(A.DocNo),0) + 1" & vbNewLine
            SQL_ &= "FROM SL_PriceListH A" & vbNewLine
            SQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            SQL_ &= vbNewLine
            '-----------------------------------------------------------------------------
            Cn.Open()
            With SQL
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SQL_
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
            End With
            ' The one passed here is the fallback given to GetNumericValue for the scalar that
            ' ExecuteScalar returns.
            I = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(SQL.ExecuteScalar, Decimal.One)
        Catch SqlExc As SqlClient.SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_New_DocNo"
            End With
        Catch exc As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_New_DocNo"
            End With
        Finally
            SQL = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return I
    End Function

End Class
End Namespace
