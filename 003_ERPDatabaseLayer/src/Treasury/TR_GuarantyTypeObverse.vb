' Reads and writes rows of the TR_GuarantyTypeObverse table, each tied to a company and a
' guaranty-type category. Insert_, Update_ and Delete_ get their SQL text from SQL_Builder and run
' it on the Connection and Transaction held by the instance, so the caller controls the unit of
' work. Select_By_RowID, Select_All and IsUnique_RowName each open their own connection from the
' shared connection string, outside that transaction. None of the methods rethrow: a failure is
' written to the shared PublicVariables.Err_ record, and the method returns False or an empty
' DataTable, so callers must check the result and then read Err_.
Option Strict On
Option Explicit On
Imports System.Data.SqlClient

Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation

Imports ERP_Common
Imports ERP_Common.PublicVariables

Namespace Treasury
    Public Class TR_GuarantyTypeObverse

        ''' <summary>
        ''' Prefix for the ErrRutine value, so a logged error names this class and the method that
        ''' failed, e.g. "...TR_GuarantyTypeObverse.Update_".
        ''' </summary>
        Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_GuarantyTypeObverse."
        Public Const TableName_ As String = "TR_GuarantyTypeObverse"

        ''' <summary>
        ''' Column-name constants, passed to SQL_Builder and usable by callers to read columns out
        ''' of the returned DataTables.
        ''' </summary>
        Public Const RowID As String = "RowID" 'باکد گردش
        Public Const GN_Company_ID As String = "GN_Company_ID" 'شرکت
        Public Const TR_Fix_GuarantyTypeCategory_ID As String = "TR_Fix_GuarantyTypeCategory_ID" 'دسته بندی نوع تضمین

        Public Const RowName As String = "RowName" 'عنوان
        Public Const IsActive As String = "IsActive" 'فعال/غیر فعال
        Public Const RowDesc As String = "RowDesc" 'توضیحات

        ''' <summary>
        ''' Audit columns. Insert_ fills InsertedBy, FDateInsert and FTimeInsert, and Update_ fills
        ''' the update ones. InsertServerDateTime is never written here.
        ''' </summary>
        Public Const InsertedBy As String = "InsertedBy"
        Public Const UpdatedBy As String = "UpdatedBy"
        Public Const FDateInsert As String = "FDateInsert"
        Public Const FDateUpdate As String = "FDateUpdate"
        Public Const FTimeInsert As String = "FTimeInsert"
        Public Const FTimeUpdate As String = "FTimeUpdate"
        Public Const InsertServerDateTime As String = "InsertServerDateTime"
        Public Const UpdateServerDateTime As String = "UpdateServerDateTime"
        Public Const RowUpdateVersion As String = "RowUpdateVersion"
        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue" 'باکد یگانه

#Region "Property"

        ''' <summary>
        ''' Shared by the three write methods. Set both through the first constructor or the
        ''' properties before calling them.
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

#End Region

        ''' <summary>
        ''' Use this constructor before writing, so each write joins the caller's open connection
        ''' and transaction.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' Leaves Connection and Transaction as Nothing. Only the select methods work without
        ''' setting them later, because those open their own connection.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Returns True only when at least one row was inserted. The company and inserting user
        ''' come from the session, not from the arguments, so a row can only be created for the
        ''' current company.
        ''' </summary>
        Public Function Insert_(ByVal TR_Fix_GuarantyTypeCategory_ID_ As Int32,
                                ByVal RowName_ As String,
                                ByVal RowDesc_ As String,
                                ByVal UniqueIdentifierValue_ As String) _
        As Boolean

            Dim ReturnValue_ As Boolean = False
            Dim Command_ As New SqlCommand
            Try
                ' CInt throws if the session has no company or user loaded. The general Catch then
                ' records the error and the method returns False.
                Dim CurrentCompanyID_ As Int32 = CInt(PublicVariables.CurrentCompanyInfo_.RowID)
                Dim CurrentUserID_ As Int32 = CInt(PublicVariables.CurrentUserInfo_.RowID)
                Dim tmpFDateInsert_ As String = FarsiDate.strFarsiDate
                Dim tmpFTimeInsert_ As String = Common.Common.MyFormatTime

                ' The field and value arrays are matched by position, so an added column must go
                ' at the same index in both arrays.
                Dim tmpFields_() As Object = {GN_Company_ID, TR_Fix_GuarantyTypeCategory_ID, RowName, RowDesc, UniqueIdentifierValue, InsertedBy, _
                                              FDateInsert, FTimeInsert}

                Dim tmpValues_() As Object = {CurrentCompanyID_, TR_Fix_GuarantyTypeCategory_ID_, RowName_, RowDesc_, UniqueIdentifierValue_, CurrentUserID_, _
                                              tmpFDateInsert_, tmpFTimeInsert_}

                Command_ = SQL_Builder.Build_Insert_Command(TableName_, tmpFields_, tmpValues_)
                With Command_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' ExecuteNonQuery throws if Connection_ is Nothing or closed, or if
                    ' Transaction_ does not belong to it. Any such error ends up in Err_.
                    Dim Row_Affected_ As Int32 = Command_.ExecuteNonQuery()
                    If Row_Affected_ > 0 Then ReturnValue_ = True
                End With

            Catch SqlExp_ As SqlException
                ' SQL errors keep the provider message, and ErrNumber joins the VB error number
                ' and the SqlException code with "/".
                Dim Message_ As String = SqlExp_.Message
                ERP_Common.PublicVariables.Err_.ErrDesc = Message_
                ERP_Common.PublicVariables.Err_.ErrNumber = CStr(Err.Number) & "/" & SqlExp_.ErrorCode
                ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Insert_"

            Catch exp_ As Exception
                ' The general handler uses only Err.Number and Err.Description, which VB fills
                ' from the caught exception.
                ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
                ERP_Common.PublicVariables.Err_.ErrNumber = CStr(Err.Number)
                ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Insert_"

            Finally
                ' Runs on success and failure alike. It disposes the command only; the connection
                ' and transaction stay open for the caller to commit or roll back.
                Command_.Dispose()
            End Try
            Return ReturnValue_

        End Function 'Insert_


        ''' <summary>
        ''' Changes only the name, description and active flag. The company and category of an
        ''' existing row are left as they are. If no row has RowID_, the method returns False
        ''' without writing anything to Err_.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Int64,
                                ByVal RowName_ As String,
                                ByVal RowDesc_ As String,
                                ByVal IsActive_ As Boolean) _
        As Boolean

            Dim ReturnValue_ As Boolean = False
            Dim Command_ As New SqlCommand
            Try
                Dim CurrentUserID_ As Int32 = CInt(PublicVariables.CurrentUserInfo_.RowID)
                Dim tmpFDateUpdate_ As String = FarsiDate.strFarsiDate
                Dim tmpFTimeUpdate_ As String = Common.Common.MyFormatTime
                ' Both values are strings that start with a marker followed by a SQL expression,
                ' not literal data, unlike the other values in the array. How that marker is
                ' turned into SQL depends on SQL_Builder.
                Dim tmpUpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim tmpRowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                ' RowUpdateVersion is increased on each update, e.g. from 3 to 4.
                Dim tmpFields_() As Object = {RowName, IsActive, RowDesc, UpdatedBy, _
                                              FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}

                Dim tmpValues_() As Object = {RowName_, IsActive_, RowDesc_, CurrentUserID_, _
                                              tmpFDateUpdate_, tmpFTimeUpdate_, tmpUpdateServerDateTime_, tmpRowUpdateVersion_}

                ' The WHERE text uses @RowID, so the parameter added below must keep exactly that
                ' name.
                Command_ = SQL_Builder.Build_Update_Command(TableName_, tmpFields_, tmpValues_, "(RowID = @RowID)")

                With Command_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .Parameters.AddWithValue("@RowID", RowID_)
                    Dim Row_Affected_ As Int32 = Command_.ExecuteNonQuery()
                    If Row_Affected_ > 0 Then ReturnValue_ = True
                End With

            Catch SqlExp_ As SqlException
                Dim Message_ As String = SqlExp_.Message
                ERP_Common.PublicVariables.Err_.ErrDesc = Message_
                ERP_Common.PublicVariables.Err_.ErrNumber = CStr(Err.Number) & "/" & SqlExp_.ErrorCode
                ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_"

            Catch exp_ As Exception
                ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
                ERP_Common.PublicVariables.Err_.ErrNumber = CStr(Err.Number)
                ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Update_"

            Finally
                Command_.Dispose()
            End Try
            Return ReturnValue_

        End Function 'Update_


        ''' <summary>
        ''' Removes the row from the table. Setting IsActive to 0 through Update_ is the other way
        ''' to retire a row, and Select_All then reports it as Deleted.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Int64) _
        As Boolean

            Dim ReturnValue_ As Boolean = False
            Dim Command_ As New SqlCommand
            Try

                Dim tmpFields_() As Object = {RowID}
                Dim tmpValues_() As Object = {RowID_}

                ' The single field/value pair RowID = RowID_ is what identifies the row to remove.
                Command_ = SQL_Builder.Build_Delete_Command(TableName_, tmpFields_, tmpValues_)

                With Command_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    Dim Row_Affected_ As Int32 = Command_.ExecuteNonQuery()
                    ' A RowID that matches no row gives 0 affected rows and a False result, with
                    ' Err_ left untouched.
                    If Row_Affected_ > 0 Then ReturnValue_ = True
                End With

            Catch SqlExp_ As SqlException
                Dim Message_ As String = SqlExp_.Message
                ERP_Common.PublicVariables.Err_.ErrDesc = Message_
                ERP_Common.PublicVariables.Err_.ErrNumber = CStr(Err.Number) & "/" & SqlExp_.ErrorCode
                ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Delete_"

            Catch exp_ As Exception
                ERP_Common.PublicVariables.Err_.ErrDesc = Err.Description
                ERP_Common.PublicVariables.Err_.ErrNumber = CStr(Err.Number)
                ERP_Common.PublicVariables.Err_.ErrRutine = ClassFullName_ & "Delete_"

            Finally
                Command_.Dispose()
            End Try
            Return ReturnValue_

        End Function 'Delete_


        ''' <summary>
        ''' Filters on RowID alone, not on the current company. The result has only the table's own
        ''' columns, without the name columns that Select_All adds.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable

            Dim Ds_ As New DataSet
            Dim DataAdapter_ As New SqlDataAdapter
            ' This local Connection_ hides the class field, so the read never uses the caller's
            ' connection or transaction.
            Dim Connection_ As New SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim Command_ As New SqlCommand

            Try
                Connection_.Open()
                Command_ = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
                With Command_
                    .Connection = Connection_
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                DataAdapter_.SelectCommand = Command_
                DataAdapter_.Fill(Ds_)

            Catch SqlExp_ As SqlException
                With ERP_Common.PublicVariables.Err_
                    .ErrDesc = SqlExp_.Message
                    .ErrNumber = CStr(Err.Number) & "/" & SqlExp_.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With

            Catch Exp As System.Exception
                With ERP_Common.PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With

            Finally
                Command_.Dispose()
                DataAdapter_.Dispose()
                ' The connection is closed here whether Fill succeeded or threw.
                If Connection_.State = ConnectionState.Open Then Connection_.Close()
            End Try

            ' If Fill never ran because of an error, the DataSet has no tables. Callers then get
            ' an empty table with no columns, not Nothing.
            If Ds_.Tables.Count = 0 Then Return New DataTable
            Return Ds_.Tables(0)

        End Function 'Select_By_RowID


        ''' <summary>
        ''' Where_ is appended after "WHERE (1=1)" on the outer query, so it must begin with AND,
        ''' e.g. "AND RowName LIKE N'%x%'", or be empty. It can refer to any column of Q, including
        ''' the *_N name columns.
        ''' </summary>
        Public Function Select_All(ByVal IsActive_ As Enums.IsActive,
                                   ByVal Where_ As String) _
        As DataTable

            Dim Ds_ As New DataSet
            Dim DataAdapter_ As New SqlDataAdapter
            Dim Connection_ As New SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim Command_ As New SqlCommand

            Try
                Dim ActiveCondition_ As String = ""
                ' The Select Case has no Else, so any value other than these three adds no filter,
                ' the same as All.
                Select Case IsActive_
                    Case Enums.IsActive.All
                        ActiveCondition_ = ""
                    Case Enums.IsActive.Active
                        ActiveCondition_ = "and (A.IsActive=1)"
                    Case Enums.IsActive.Deleted
                        ActiveCondition_ = "and (A.IsActive=0)"
                End Select

                Dim tmpSQL_ As String = ""
                tmpSQL_ &= "SELECT A.*" & vbCrLf
                ' The category title and the names of the inserting and updating users are
                ' returned as extra *_N columns.
                tmpSQL_ &= ",GTC.RowName AS TR_Fix_GuarantyTypeCategory_ID_N" & vbCrLf
                tmpSQL_ &= ",U1.RowName AS InsertedBy_N" & vbCrLf
                tmpSQL_ &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
                tmpSQL_ &= "FROM TR_GuarantyTypeObverse A " & vbCrLf
                ' LEFT JOINs keep a row even when its category or user has no match; the matching
                ' *_N column is then NULL.
                tmpSQL_ &= "LEFT JOIN TR_Fix_GuarantyTypeCategory GTC ON A.TR_Fix_GuarantyTypeCategory_ID = GTC.RowID" & vbCrLf
                tmpSQL_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                tmpSQL_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
                tmpSQL_ &= "WHERE (1=1)" & vbCrLf
                ' Limits the inner query to the session's company before the caller's filter runs.
                tmpSQL_ &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                tmpSQL_ &= ActiveCondition_ & vbCrLf

                Dim SqlText_ As String = ""
                ' Reads without waiting on locks, so rows written by another open transaction, not
                ' yet committed, can show up here.
                SqlText_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SqlText_ &= "SELECT * FROM " & vbCrLf
                ' Wrapping the inner query as Q lets Where_ filter on the alias columns, which
                ' could not be used in the inner WHERE.
                SqlText_ &= "(" & tmpSQL_ & ")Q" & vbCrLf
                SqlText_ &= "WHERE (1=1) " & vbCrLf
                SqlText_ &= Where_ & vbCrLf
                SqlText_ &= "" & vbCrLf

                Connection_.Open()
                With Command_
                    .Connection = Connection_
                    .CommandType = CommandType.Text
                    .CommandText = SqlText_
                    ' The company id is the only bound parameter. Where_ is sent as part of the
                    ' SQL text.
                    .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                End With
                DataAdapter_.SelectCommand = Command_
                DataAdapter_.Fill(Ds_)

            Catch SqlExp_ As SqlException
                With ERP_Common.PublicVariables.Err_
                    .ErrDesc = SqlExp_.Message
                    .ErrNumber = CStr(Err.Number) & "/" & SqlExp_.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With

            Catch Exp As System.Exception
                With ERP_Common.PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With

            Finally
                Command_.Dispose()
                DataAdapter_.Dispose()
                If Connection_.State = ConnectionState.Open Then Connection_.Close()
            End Try

            ' As in Select_By_RowID, an error leaves no table, and an empty DataTable is returned
            ' in its place.
            If Ds_.Tables.Count = 0 Then Return New DataTable
            Return Ds_.Tables(0)

        End Function 'Select_All


        ''' <summary>
        ''' Returns True when no other row of the current company in the same category uses the
        ''' name. Pass the row's own RowID_ when renaming, e.g. 5 for row 5, so the row does not
        ''' clash with itself. Pass a RowID that no row has when checking a new name.
        ''' </summary>
        Public Function IsUnique_RowName(ByVal TR_Fix_GuarantyTypeCategory_ID_ As Int32,
                                         ByVal RowName_ As String,
                                         ByVal RowID_ As Int64) _
        As Boolean

            Dim ReturnValue_ As Boolean = False
            Dim Connection_ As New SqlConnection(ERP_Common.PublicVariables.CnString)
            Dim Command_ As New SqlCommand

            Try

                Dim tmpSQL_ As String = ""
                tmpSQL_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                tmpSQL_ &= "SELECT COUNT(*) " & vbCrLf
                tmpSQL_ &= "FROM TR_GuarantyTypeObverse A" & vbCrLf
                tmpSQL_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                tmpSQL_ &= "AND (A.TR_Fix_GuarantyTypeCategory_ID = @TR_Fix_GuarantyTypeCategory_ID)" & vbCrLf
                ' A row counts as a clash if its name equals the name as given or either of the
                ' two variants built below.
                tmpSQL_ &= "AND ((A.RowName = N'' + @RowName + '')" & vbCrLf
                tmpSQL_ &= "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbCrLf
                tmpSQL_ &= "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbCrLf
                ' This excludes the row being edited from the count.
                tmpSQL_ &= "AND (A.RowID <> @RowID)" & vbCrLf
                tmpSQL_ &= "" & vbCrLf

                Connection_.Open()
                With Command_
                    .Connection = Connection_
                    .CommandType = CommandType.Text
                    .CommandText = tmpSQL_
                    .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@TR_Fix_GuarantyTypeCategory_ID", TR_Fix_GuarantyTypeCategory_ID_)
                    .Parameters.AddWithValue("@RowName", RowName_)
                    ' The name is compared in three forms: as given, and as returned by GetFarsi
                    ' and GetArabic. This catches names that differ only in which of those
                    ' character forms they use.
                    .Parameters.AddWithValue("@RowName_Farsi", WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowName_))
                    .Parameters.AddWithValue("@RowName_Arabic", WelmeviaLibrary.WelmeviaValidation.Validating.GetArabic(RowName_))
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                Dim FieldCount_ As Int64 = 0
                ' The count is passed through GetNumericValue with 0 as its fallback. A count of 0
                ' means unique, e.g. count 1 gives False.
                FieldCount_ = CType(Validating.GetNumericValue(Command_.ExecuteScalar, 0), Int64)
                If (FieldCount_ = 0) Then
                    ReturnValue_ = True
                Else
                    ReturnValue_ = False
                End If

            Catch SqlExp_ As SqlException
                With ERP_Common.PublicVariables.Err_
                    .ErrDesc = SqlExp_.Message
                    .ErrNumber = CStr(Err.Number) & "/" & SqlExp_.ErrorCode
                    .ErrRutine = ClassFullName_ & "IsUnique_RowName"
                End With

            Catch Exp As System.Exception
                With ERP_Common.PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = CStr(Err.Number)
                    .ErrRutine = ClassFullName_ & "IsUnique_RowName"
                End With

            Finally
                Command_ = Nothing
                If Connection_.State = ConnectionState.Open Then Connection_.Close()
            End Try

            ' ReturnValue_ starts as False, so any failure makes the name report as not unique.
            Return ReturnValue_

        End Function 'IsUnique_RowName


#Region "Custom Method..."



#End Region

    End Class 'TR_GuarantyTypeObverse
End Namespace
