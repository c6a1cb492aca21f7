' Reads and writes rows of the AC_DocH accounting document header table, scoped to the company and
' financial year in CurrentCompanyInfo_ and CurrentFinancialYearInfo_. The insert, update, fixing
' and delete methods run on the Connection_ and Transaction_ given to the constructor, so a caller
' can group several of them and commit or roll back once. The read methods open and close their
' own connection from CnString and read under READ UNCOMMITTED, so they can see rows the caller's
' open transaction has written. Each try block catches SqlException and other exceptions, records
' message, number and routine in Err_, and lets the method return its initial value.
Imports System.Data.SqlClient
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_Common
Imports ERP_Common.Enums
Imports ERP_Common.PublicVariables
Imports ERP_DatabaseLayer.General

Namespace Accounting

    ''' <summary>
    ''' سربار اسناد حسابداری
    ''' </summary>
    Public Class AC_DocH
        ''' <summary>
        ''' فضای نام این کلاس
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Accounting.AC_DocH."

        ''' <summary>
        ''' نام جدول
        ''' </summary>
        Public Const TableName_ As String = "AC_DocH"
        ''' <summary>
        ''' Column-name constants. They are used as the names in the column arrays handed to
        ''' SQL_Builder, where each name is matched by position with the value array, so each must
        ''' equal the database column name. Callers can also use them to read columns from the
        ''' DataTables returned by the select methods.
        ''' </summary>
        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const AC_FinancialYear_ID As String = "AC_FinancialYear_ID"
        Public Const AC_Fix_DocHType_ID As String = "AC_Fix_DocHType_ID"
        Public Const GN_Fix_Systems_ID As String = "GN_Fix_Systems_ID"
        Public Const DocNo As String = "DocNo"
        Public Const FDate As String = "FDate"
        Public Const Fixed As String = "Fixed"
        Public Const FixedBy As String = "FixedBy"
        Public Const AC_AcceptDocHRowID_Last As String = "AC_AcceptDocHRowID_Last"
        ''' <summary>
        ''' Holds a header's number from before a renumbering pass. Only
        ''' Update_DocNo_BeforeRenumbering writes this column, and it touches nothing else.
        ''' </summary>
        Public Const DocNo_BeforeRenumbering As String = "DocNo_BeforeRenumbering"
        ''' <summary>
        ''' A second numbering sequence, separate from DocNo, given when a header becomes fixed.
        ''' Update_Fixed fills it from Get_New_DocNoFixed and Update_Fixed_Cancel sets it back to
        ''' NULL. Select_For_Fixed and Select_For_Fixed_Cancel pick rows by whether it is NULL.
        ''' </summary>
        Public Const DocNoFixed As String = "DocNoFixed"
        Public Const RowDesc As String = "RowDesc"
        Public Const InsertedBy As String = "InsertedBy"
        Public Const UpdatedBy As String = "UpdatedBy"
        Public Const FDateInsert As String = "FDateInsert"
        Public Const FDateUpdate As String = "FDateUpdate"
        Public Const FTimeInsert As String = "FTimeInsert"
        Public Const FTimeUpdate As String = "FTimeUpdate"
        Public Const InsertServerDateTime As String = "InsertServerDateTime"
        Public Const UpdateServerDateTime As String = "UpdateServerDateTime"
        ''' <summary>
        ''' Never written as a literal value. Update_ and Update_DocNo send the expression
        ''' RowUpdateVersion + 1, so the server raises it by one on each such update. Example: a row
        ''' at 4 becomes 5 after Update_, then 6 after a following Update_DocNo.
        ''' Update_DocNo_BeforeRenumbering and the fixing methods leave it unchanged.
        ''' </summary>
        Public Const RowUpdateVersion As String = "RowUpdateVersion"
        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

        ''' <summary>
        ''' ترانزکشن اس کیو ال
        ''' </summary>
        Private Transaction_ As SqlTransaction

        ''' <summary>
        ''' ترانزاکشن آولیه
        ''' </summary>
        Public Property Transaction() As SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal value As SqlTransaction)
                Transaction_ = value
            End Set
        End Property

        ''' <summary>
        ''' اتصال آولیه
        ''' </summary>
        Private Connection_ As SqlConnection
        ''' <summary>
        ''' The connection and transaction must be set together before any write method runs,
        ''' through the two-argument constructor or these properties, because each write command
        ''' takes both of them. The read methods ignore both and use their own connection.
        ''' </summary>
        Public Property Connection() As SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal value As SqlConnection)
                Connection_ = value
            End Set
        End Property

        ''' <summary>
        ''' متد سازنده کلاس
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            ' Stores the caller's transaction and its connection. The class never opens, commits,
            ' rolls back or closes them, so the caller keeps ownership of both and decides when
            ' the work is committed.
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' Leaves Connection_ and Transaction_ as Nothing. This is enough for the read and check
        ''' methods, which build their own connection from CnString. The write methods use these two
        ''' fields, so they need the properties set first.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Removes the detail rows of one header on the caller's transaction, as the first step of
        ''' Delete_. Only rows where both AC_Fix_AutoDoc_ID and AutoDocID are NULL are removed. Rows
        ''' carrying either value are left in AC_DocD.
        ''' </summary>
        Private Function Delete_DocD_(ByVal AC_DocH_ID_ As Int64) As Boolean
            Dim Result As Boolean = False
            Dim Cmd As New SqlCommand
            Dim SelectCommandText As String
            Try
                SelectCommandText = ""
                SelectCommandText &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SelectCommandText &= "DELETE FROM dbo.AC_DocD" & vbCrLf
                SelectCommandText &= "WHERE (AC_DocH_ID = @AC_DocH_ID)" & vbCrLf
                SelectCommandText &= "AND (AC_Fix_AutoDoc_ID IS NULL)" & vbCrLf 'مجموعه کارت موتور
                SelectCommandText &= "AND (AutoDocID IS NULL)" & vbCrLf 'اسناد اتوماتیک کارت موتور
                SelectCommandText &= "" & vbCrLf
                With Cmd
                    .Connection = Connection_
                    .Transaction = [Transaction_]
                    .CommandType = CommandType.Text
                    .CommandText = SelectCommandText
                    ' The header id is passed as a parameter rather than spliced into the text.
                    ' This is the only value the statement needs.
                    .Parameters.AddWithValue("@AC_DocH_ID", AC_DocH_ID_)
                End With
                ' The row count is not checked, so Result is True even when no detail row matched.
                ' A header with no manual lines therefore passes this step of Delete_.
                Cmd.ExecuteNonQuery()
                Result = True
            Catch SqlExp As SqlException
                Err_.ErrDesc = SqlExp.Message
                Err_.ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                Err_.ErrRutine = ClassFullName_
            Catch Exp As Exception
                Err_.ErrDesc = Err.Description
                Err_.ErrNumber = Err.Number
                Err_.ErrRutine = ClassFullName_
            Finally
                Cmd.Dispose()
            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Adds one header row and reports only success. The new RowID is not returned; Get_RowID
        ''' can find it by DocNo within the same company and year. Fixed, DocNoFixed and the update
        ''' audit columns are not written here. The date, document type, system and description come
        ''' from the caller.
        ''' </summary>
        Public Function Insert_(ByVal DocNo_ As Int64, ByVal FDate_ As String, ByVal AC_Fix_DocHType_ID_ As AC_Fix_DocHType, ByVal GN_Fix_Systems_ID_ As Enums.GN_Fix_Systems, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
            Dim Result As Boolean = False
            Dim Cmd As New SqlCommand
            Dim i_ As Integer
            Dim FinancialYearID_ As Integer

            Try
                ' Company, financial year and user come from the shared session objects, not from
                ' parameters. The header is stamped with whatever session is current when Insert_
                ' runs.
                Dim CompanyID_ As Integer = CurrentCompanyInfo_.RowID
                FinancialYearID_ = CurrentFinancialYearInfo_.RowID
                Dim UserID_ As Integer = CurrentUserInfo_.RowID
                ' The insert date is the Persian calendar string from FarsiDate and the time comes
                ' from Common.MyFormatTime. Both are taken from the client at call time, not from
                ' the server.
                Dim FDateInsert_ As String = FarsiDate.strFarsiDate
                Dim FTimeInsert_ As String = Common.MyFormatTime()

                ' The name and value arrays are paired by index. For example, index 2 pairs DocNo
                ' with DocNo_ and index 7 pairs InsertedBy with UserID_. A new column must be
                ' added at the same position in both arrays, or values land in the wrong columns.
                Dim ColumnsName_ As Object() = {GN_Company_ID, AC_FinancialYear_ID, DocNo, FDate, AC_Fix_DocHType_ID, GN_Fix_Systems_ID, RowDesc, _
                InsertedBy, FDateInsert, FTimeInsert, UniqueIdentifierValue}

                Dim ColumnsValue_ As Object() = {CompanyID_, FinancialYearID_, DocNo_, FDate_, AC_Fix_DocHType_ID_, GN_Fix_Systems_ID_, RowDesc_, _
                UserID_, FDateInsert_, FTimeInsert_, UniqueIdentifierValue_}

                ' The builder returns the command. Connection and transaction are attached only
                ' afterwards, so the insert runs inside the caller's transaction.
                Cmd = SQL_Builder.Build_Insert_Command(TableName_, ColumnsName_, ColumnsValue_)
                With Cmd
                    .Connection = Connection_
                    .Transaction = [Transaction_]
                    i_ = Cmd.ExecuteNonQuery()
                    ' Success means at least one row was inserted. A failing insert raises an
                    ' exception, which the catch blocks record in Err_ while Result stays False.
                    If i_ > 0 Then
                        Result = True
                    End If
                End With
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Insert_"
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Insert_"
                End With
            Finally
                Cmd = Nothing
            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Changes the editable fields of one header, found by RowID: number, date, description and
        ''' document type. It also stamps the update audit columns. Company, financial year, system,
        ''' the insert audit columns and the Fixed state are left as they were.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Int64, ByVal DocNo_ As Int64, ByVal FDate_ As String, ByVal AC_Fix_DocHType_ID_ As AC_Fix_DocHType, ByVal RowDesc_ As String) As Boolean
            Dim Result As Boolean = False
            Dim Cmd As New SqlCommand

            Try
                Dim UpdatedBy_ As Integer = CurrentUserInfo_.RowID
                Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
                Dim FTimeUpdate_ As String = Common.MyFormatTime()
                ' These two values are strings that begin with the <<Sql_Keyword>> marker followed
                ' by a SQL expression: GETDATE() for the server time and RowUpdateVersion + 1 for
                ' the version counter. They are passed to SQL_Builder in the same arrays as the
                ' plain values.
                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                Dim ColumnsName_ As Object() = {DocNo, FDate, RowDesc, AC_Fix_DocHType_ID, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
                Dim ColumnsValue_ As Object() = {DocNo_, FDate_, RowDesc_, AC_Fix_DocHType_ID_, UpdatedBy_, FDateUpdate_, FTimeUpdate_, UpdateServerDateTime_, RowUpdateVersion_}

                ' The filter text refers to @RowID, whose value is added to the built command
                ' below. An update that matches no row returns 0, so Result stays False.
                Cmd = SQL_Builder.Build_Update_Command(TableName_, ColumnsName_, ColumnsValue_, "(RowID = @RowID)")
                With Cmd
                    .Connection = Connection_
                    .Transaction = [Transaction_]
                    .Parameters.AddWithValue("@RowID", RowID_)
                    Dim i_ As Int32 = Cmd.ExecuteNonQuery()
                    If i_ > 0 Then
                        Result = True
                    End If
                End With
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_
                End With
            Finally
                Cmd.Dispose()
            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Rewrites only the DocNo of one header, plus the update audit columns and version. It
        ''' serves renumbering, where many headers are changed one after another inside the caller's
        ''' transaction.
        ''' </summary>
        Public Function Update_DocNo(ByVal RowID_ As Int64, ByVal DocNo_ As Int64) As Boolean
            Dim Result As Boolean = False
            Dim Cmd As New SqlCommand

            Try
                Dim UpdatedBy_ As Integer = CurrentUserInfo_.RowID
                Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
                Dim FTimeUpdate_ As String = Common.MyFormatTime()
                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                Dim ColumnsName_ As Object() = {DocNo, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
                Dim ColumnsValue_ As Object() = {DocNo_, UpdatedBy_, FDateUpdate_, FTimeUpdate_, UpdateServerDateTime_, RowUpdateVersion_}

                Cmd = SQL_Builder.Build_Update_Command(TableName_, ColumnsName_, ColumnsValue_, "(RowID = @RowID)")
                With Cmd
                    .Connection = Connection_
                    .Transaction = [Transaction_]
                    ' The timeout is raised to 300 seconds from the 30-second SqlCommand default.
                    ' This keeps a single update from timing out while the transaction holds many
                    ' locks.
                    .CommandTimeout = 300
                    .Parameters.AddWithValue("@RowID", RowID_)
                    Dim i_ As Int32 = Cmd.ExecuteNonQuery()
                    If i_ > 0 Then
                        Result = True
                    End If
                End With
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Update_DocNo"
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Update_DocNo"
                End With
            Finally
                Cmd.Dispose()
            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Saves a header's earlier number into DocNo_BeforeRenumbering, found by RowID. No audit
        ''' column or version is touched. Calling it before Update_DocNo keeps the old number next
        ''' to the new one.
        ''' </summary>
        Public Function Update_DocNo_BeforeRenumbering(ByVal RowID_ As Int64, ByVal DocNo_BeforeRenumbering_ As Int64) As Boolean
            Dim Result As Boolean = False
            Dim Cmd As New SqlCommand

            Try

                ' A one-element column array. The resulting update sets only this column, so the
                ' row's audit trail is left unchanged by this step.
                Dim ColumnsName_ As Object() = {DocNo_BeforeRenumbering}
                Dim ColumnsValue_ As Object() = {DocNo_BeforeRenumbering_}

                Cmd = SQL_Builder.Build_Update_Command(TableName_, ColumnsName_, ColumnsValue_, "(RowID = @RowID)")
                With Cmd
                    .Connection = Connection_
                    .Transaction = [Transaction_]
                    .CommandTimeout = 300
                    .Parameters.AddWithValue("@RowID", RowID_)
                    Dim i_ As Int32 = Cmd.ExecuteNonQuery()
                    If i_ > 0 Then
                        Result = True
                    End If
                End With
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Update_DocNo_BeforeRenumbering"
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Update_DocNo_BeforeRenumbering"
                End With
            Finally
                Cmd.Dispose()
            End Try

            Return Result

        End Function

        ''' <summary>
        ''' متد اسکیو ال لازم برای به روز رسانی فیلد قطعی
        ''' </summary>
        Public Function Update_Fixed(ByVal RowID_ As Int64) As Boolean
            Dim Result As Boolean = False
            Dim Cmd As New SqlCommand

            Try
                ' Fixed is always set to True here. FixedBy records the current session user; no
                ' separate fixing date is written.
                Dim Fixed_ As Boolean = True
                Dim UpdatedBy_ As Integer = CurrentUserInfo_.RowID
                ' Gets the next fixed number as MAX(DocNoFixed) + 1 over the current company and
                ' year. Example: if the highest DocNoFixed is 41 the header receives 42, and if
                ' none is set yet it receives 1. The read runs on its own connection under READ
                ' UNCOMMITTED, so numbers already given earlier in the same open transaction are
                ' counted.
                Dim DocNoFixed_ As Int64 = Get_New_DocNoFixed()
                ' Get_New_DocNoFixed returns -1 when its query fails. Exit Try then skips the
                ' update, so the header stays unfixed and the method returns False, with the
                ' lookup's error left in Err_.
                If DocNoFixed_ <= 0 Then Exit Try

                ' Three columns are set together, so a fixed header always carries its number and
                ' the user who fixed it.
                Dim ColumnsName_ As Object() = {Fixed, DocNoFixed, FixedBy}
                Dim ColumnsValue_ As Object() = {Fixed_, DocNoFixed_, UpdatedBy_}

                Cmd = SQL_Builder.Build_Update_Command(TableName_, ColumnsName_, ColumnsValue_, "(RowID = @RowID)")
                With Cmd
                    .Connection = Connection_
                    .Transaction = [Transaction_]
                    .CommandTimeout = 300
                    .Parameters.AddWithValue("@RowID", RowID_)
                    Dim i_ As Int32 = Cmd.ExecuteNonQuery()
                    If i_ > 0 Then
                        Result = True
                    End If
                End With
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Update_Fixed"
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Update_Fixed"
                End With
            Finally
                Cmd.Dispose()
            End Try

            Return Result

        End Function


        ''' <summary>
        ''' Reverses Update_Fixed for one header, found by RowID. It clears the flag, the fixed
        ''' number and the fixing user in one statement. The numbers of other fixed headers are not
        ''' changed, so cancelling a middle one leaves a gap in DocNoFixed.
        ''' </summary>
        Public Function Update_Fixed_Cancel(ByVal RowID_ As Int64) As Boolean
            Dim Result As Boolean = False
            Dim Cmd As New SqlCommand

            Try
                Dim Fixed_ As Boolean = False
                ' DBNull.Value is the ADO.NET form of SQL NULL. Passing it makes the columns empty
                ' instead of zero, which is what makes Select_For_Fixed list the header again.
                Dim DocNoFixedNULL As Object = DBNull.Value
                Dim FixedByNull As Object = DBNull.Value
                Dim ColumnsName_ As Object() = {Fixed, DocNoFixed, FixedBy}
                Dim ColumnsValue_ As Object() = {Fixed_, DocNoFixedNULL, FixedByNull}

                Cmd = SQL_Builder.Build_Update_Command(TableName_, ColumnsName_, ColumnsValue_, "(RowID = @RowID)")
                With Cmd
                    .Connection = Connection_
                    .Transaction = [Transaction_]
                    .CommandTimeout = 300
                    .Parameters.AddWithValue("@RowID", RowID_)
                    Dim i_ As Int32 = Cmd.ExecuteNonQuery()
                    If i_ > 0 Then
                        Result = True
                    End If
                End With
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Update_Fixed_Cancel"
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Update_Fixed_Cancel"
                End With
            Finally
                Cmd.Dispose()
            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Deletes a header together with its dependent data, all on the caller's transaction. The
        ''' order is: detail rows, then appendix entries, then the header. If any step returns False
        ''' the later steps are skipped and the method returns False. The caller can then roll back
        ''' the steps already done.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Int64) As Boolean
            Dim Result As Boolean = False
            Dim Cmd As New SqlCommand
            ' The appendix helper is built on the same transaction and connection, so its delete
            ' commits or rolls back together with the header.
            Dim GN_Appendix_ As New GN_Appendix(Transaction_, Connection_)

            Try
                ' Detail rows are removed first, while the header they point at still exists. See
                ' Delete_DocD_ for which rows are kept.
                If Not Delete_DocD_(RowID_) Then Exit Try
                ' Appendix entries are selected by the AC_DocH appendix type together with this
                ' header's RowID. This keeps attachments of other document kinds that share the
                ' same id untouched.
                If Not GN_Appendix_.Delete_(Enums.GN_Fix_AppendixType.AC_DocH, RowID_) Then
                    Exit Try
                End If

                Dim ColumnsName_ As Object() = {RowID}
                Dim ColumnsValue_ As Object() = {RowID_}

                ' Builds a delete keyed on the single RowID column. Success requires at least one
                ' header row removed; otherwise Result stays False even though the earlier steps
                ' ran.
                Cmd = SQL_Builder.Build_Delete_Command(TableName_, ColumnsName_, ColumnsValue_)
                With Cmd
                    .Connection = Connection_
                    .Transaction = [Transaction_]
                    Dim i_ As Int32 = Cmd.ExecuteNonQuery()
                    If i_ > 0 Then
                        Result = True
                    End If
                End With
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Delete_"
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Delete_"
                End With
            Finally
                GN_Appendix_ = Nothing
                Cmd.Dispose()
            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Returns all columns of one header, read on a new connection outside any transaction.
        ''' CanEdit and CanDelete use it as an existence check.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
            Dim Dt_ As New DataSet
            Dim Da_ As New SqlDataAdapter
            Dim cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try
                cn.Open()
                ' The builder gets the filter text. @RowID is bound on the command afterwards, so
                ' the text and the parameter name must stay identical.
                Cmd = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
                With Cmd
                    .Connection = cn
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Da_.SelectCommand = Cmd
                Da_.Fill(Dt_)
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_
                End With
            Finally
                Cmd.Dispose()
                Da_.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            ' If Fill never ran because of an error, the DataSet has no table. An empty DataTable
            ' is returned instead, so callers can safely test Rows.Count.
            If Dt_.Tables.Count = 0 Then Return New DataTable()
            Return Dt_.Tables(0)

        End Function

        ''' <summary>
        ''' Returns one header with readable names for its year, type and users, plus its line count
        ''' and its debit and credit totals. The caller's extra filter is applied on top. Each total
        ''' is a correlated subquery over AC_DocD.
        ''' </summary>
        Public Function Select_By_RowID_FullInfo(ByVal RowID_ As Int64, ByVal Where_ As String) As DataTable
            Dim Dt_ As New DataSet
            Dim Da_ As New SqlDataAdapter
            Dim cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try
                Dim Qr1 As String
                Qr1 = ""
                Qr1 &= "SELECT A.*" & vbCrLf
                Qr1 &= ",FY.RowName AS AC_FinancialYear_ID_N" & vbCrLf
                Qr1 &= ",U1.RowName AS InsertedBy_N" & vbCrLf
                Qr1 &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
                Qr1 &= ",U3.RowName AS FixedBy_N" & vbCrLf
                Qr1 &= ",DT.RowName AS AC_Fix_DocHType_ID_N" & vbCrLf
                ' Example: a header with lines whose BedTot values are 100 and 50 and whose BesTot
                ' values are 150 and 0 yields COUNT_DocD 2, SUM_BedTot 150 and SUM_BesTot 150. A
                ' header with no lines yields 0, 0 and 0 thanks to ISNULL.
                Qr1 &= ",(SELECT COUNT(*) FROM AC_DocD DD WHERE (DD.AC_DocH_ID = A.RowID)) AS COUNT_DocD" & vbCrLf
                Qr1 &= ",(SELECT ISNULL(SUM(DD.BedTot),0) FROM AC_DocD DD WHERE (DD.AC_DocH_ID = A.RowID)) AS SUM_BedTot" & vbCrLf
                Qr1 &= ",(SELECT ISNULL(SUM(DD.BesTot),0) FROM AC_DocD DD WHERE (DD.AC_DocH_ID = A.RowID)) AS SUM_BesTot" & vbCrLf
                Qr1 &= "FROM dbo.AC_DocH A" & vbCrLf
                Qr1 &= "LEFT JOIN AC_FinancialYear FY ON A.AC_FinancialYear_ID = FY.RowID" & vbCrLf
                Qr1 &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                Qr1 &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
                Qr1 &= "LEFT JOIN SC_UserInfo U3 ON A.FixedBy = U3.RowID" & vbCrLf
                Qr1 &= "LEFT JOIN AC_Fix_DocHType DT ON A.AC_Fix_DocHType_ID = DT.RowID" & vbCrLf
                Qr1 &= "WHERE (A.RowID = @RowID)" & vbCrLf
                Qr1 &= "" & vbCrLf

                Dim Query As String
                Query = ""
                Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Query &= "SELECT * FROM " & vbCrLf
                ' The inner query is wrapped as derived table Q. The caller's filter can then
                ' refer to computed columns such as SUM_BedTot or FixedBy_N, not only to table
                ' columns.
                Query &= "(" & Qr1 & ")Q" & vbCrLf
                Query &= "WHERE (1=1) " & vbCrLf
                ' Where_ is appended as-is after WHERE (1=1). It must be empty or begin with AND,
                ' and may use only columns of Q and the @RowID parameter.
                Query &= Where_ & vbCrLf
                Query &= "" & vbCrLf

                cn.Open()
                With Cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = Query
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Da_.SelectCommand = Cmd
                Da_.Fill(Dt_)
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_
                End With
            Finally
                Cmd.Dispose()
                Da_.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return Dt_.Tables(0)

        End Function

        ''' <summary>
        ''' Lists every header of the current company and year with line count, debit and credit
        ''' totals, type, system and user names. It also returns details of the latest acceptance
        ''' record. The caller's Where_ filters the result, which is ordered newest number first.
        ''' </summary>
        Public Function Select_All(ByVal Where_ As String) As DataTable
            Dim Dt_ As New DataSet
            Dim Da_ As New SqlDataAdapter
            Dim cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try
                Dim Qr1 As String
                Qr1 = ""
                Qr1 &= "SELECT A.*" & vbCrLf
                Qr1 &= ",ISNULL(DD.BedTot,0) AS Sum_BedTot" & vbCrLf
                Qr1 &= ",ISNULL(DD.BesTot,0) AS Sum_BesTot" & vbCrLf
                Qr1 &= ",ISNULL(DD.Count_DocD,0) AS Count_DocD" & vbCrLf
                Qr1 &= ",U1.RowName AS InsertedBy_N" & vbCrLf
                Qr1 &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
                Qr1 &= ",U3.RowName AS FixedBy_N" & vbCrLf
                Qr1 &= ",DT.RowName AS AC_Fix_DocHType_ID_N" & vbCrLf
                Qr1 &= ",FS.RowName AS GN_Fix_Systems_ID_N" & vbCrLf
                Qr1 &= ",ADL.RowName AS AC_AcceptDocLevel_ID_N" & vbCrLf
                Qr1 &= ",ADH.FDateInsert AS ADH_FDateInsert" & vbCrLf
                Qr1 &= ",ADH.FTimeInsert AS ADH_FTimeInsert" & vbCrLf
                Qr1 &= ",U4.RowName AS ADH_InsertedBy_N" & vbCrLf
                Qr1 &= "FROM dbo.AC_DocH A" & vbCrLf
                ' A derived table that totals the detail lines once per header. It replaces a
                ' per-row subquery. The LEFT JOIN keeps headers without lines, and the ISNULL
                ' calls above turn their missing totals into 0.
                Qr1 &= "LEFT JOIN " & vbCrLf
                Qr1 &= "(" & vbCrLf
                Qr1 &= "SELECT A.AC_DocH_ID" & vbCrLf
                Qr1 &= ",SUM(A.BedTot) AS BedTot" & vbCrLf
                Qr1 &= ",SUM(A.BesTot) AS BesTot" & vbCrLf
                Qr1 &= ",COUNT(*) AS Count_DocD" & vbCrLf
                Qr1 &= "FROM dbo.AC_DocD A" & vbCrLf
                Qr1 &= "WHERE (1=1)" & vbCrLf
                ' Detail lines are limited to the same year and company as the headers. Only lines
                ' whose own year and company columns match are summed.
                Qr1 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                Qr1 &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Qr1 &= "GROUP BY A.AC_DocH_ID" & vbCrLf
                Qr1 &= ")DD" & vbCrLf
                Qr1 &= "ON A.RowID = DD.AC_DocH_ID" & vbCrLf
                Qr1 &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                Qr1 &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
                Qr1 &= "LEFT JOIN SC_UserInfo U3 ON A.FixedBy = U3.RowID" & vbCrLf
                Qr1 &= "LEFT JOIN AC_Fix_DocHType DT ON A.AC_Fix_DocHType_ID = DT.RowID" & vbCrLf
                Qr1 &= "LEFT JOIN GN_Fix_Systems FS ON A.GN_Fix_Systems_ID = FS.RowID" & vbCrLf
                ' AC_AcceptDocHRowID_Last points at one acceptance record. From it the query takes
                ' the acceptance level name, insert date, insert time and inserting user. A header
                ' with no such record gets NULL in those columns.
                Qr1 &= "LEFT JOIN AC_AcceptDocH ADH ON A.AC_AcceptDocHRowID_Last = ADH.RowID" & vbCrLf
                Qr1 &= "LEFT JOIN AC_AcceptDocLevel ADL ON ADH.AC_AcceptDocLevel_ID = ADL.RowID" & vbCrLf
                Qr1 &= "LEFT JOIN SC_UserInfo U4 ON ADH.InsertedBy = U4.RowID" & vbCrLf
                Qr1 &= "WHERE (1=1)" & vbCrLf
                Qr1 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                Qr1 &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Qr1 &= "" & vbCrLf

                Dim Query As String
                Query = ""
                Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Query &= "SELECT * FROM " & vbCrLf
                Query &= "(" & Qr1 & ")Q" & vbCrLf
                Query &= "WHERE (1=1) " & vbCrLf
                ' Same rule as the full-info query: Where_ is empty or starts with AND and refers
                ' to columns of Q, including computed ones such as Sum_BesTot.
                Query &= Where_ & vbCrLf
                Query &= "ORDER BY DocNo DESC" & vbCrLf
                Query &= "" & vbCrLf

                cn.Open()
                With Cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = Query
                    ' Both parameters are used twice in the text, in the header filter and in the
                    ' derived table. One binding per name covers both places.
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                End With
                Da_.SelectCommand = Cmd
                Da_.Fill(Dt_)
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_
                End With
            Finally
                Cmd.Dispose()
                Da_.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return Dt_.Tables(0)

        End Function

        ''' <summary>
        ''' Proposes the next free document number for the current company and year as the highest
        ''' DocNo plus one. The read is made outside the caller's transaction, so two callers
        ''' running at the same moment can receive the same value. IsUnique_DocNo can check a number
        ''' before it is saved.
        ''' </summary>
        Public Function Get_New_DocNo() As Int64
            Dim Result As Int64 = 1
            Dim cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try
                Dim Query As String
                Query = ""
                Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                ' Example: existing numbers 1, 2 and 7 give 8, because gaps are not reused. A year
                ' with no headers gives ISNULL(NULL, 0) + 1 = 1.
                Query &= "SELECT ISNULL(MAX(A.DocNo),0) + 1" & vbCrLf
                Query &= "FROM AC_DocH A" & vbCrLf
                Query &= "WHERE (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                Query &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Query &= "" & vbCrLf

                cn.Open()
                With Cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = Query
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                End With
                ' ExecuteScalar returns the first column of the first row. The 1 passed to
                ' GetNumericValue is the fallback, matching the starting value of Result.
                Result = CType(Validating.GetNumericValue(Cmd.ExecuteScalar(), 1), Int64)
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_
                End With
            Finally
                Cmd = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Same scheme as Get_New_DocNo but over DocNoFixed. Result starts at -1, so a failed query
        ''' returns -1, which Update_Fixed treats as a stop signal.
        ''' </summary>
        Public Function Get_New_DocNoFixed() As Int64
            Dim Result As Int64 = -1
            Dim cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try
                Dim Query As String
                Query = ""
                Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                ' Headers that are not fixed have NULL here, and MAX ignores NULL. Example:
                ' DocNoFixed values 1, 2 and NULL give 3.
                Query &= "SELECT ISNULL(MAX(A.DocNoFixed),0) + 1" & vbCrLf
                Query &= "FROM AC_DocH A" & vbCrLf
                Query &= "WHERE (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                Query &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Query &= "" & vbCrLf

                cn.Open()
                With Cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = Query
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                End With
                Result = CType(Validating.GetNumericValue(Cmd.ExecuteScalar(), 1), Int64)
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_
                End With
            Finally
                Cmd = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Translates a document number into its RowID within the current company and year. It
        ''' returns -1 when no header has that number.
        ''' </summary>
        Public Function Get_RowID(ByVal DocNo_ As Int64) As Int64
            Dim Result As Int64 = -1
            Dim cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try
                Dim Query As String
                Query = ""
                Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Query &= "SELECT A.RowID " & vbCrLf
                Query &= "FROM AC_DocH A" & vbCrLf
                Query &= "WHERE (A.DocNo = @DocNo)" & vbCrLf
                Query &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                Query &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Query &= "" & vbCrLf

                cn.Open()
                With Cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = Query
                    .Parameters.AddWithValue("@DocNo", DocNo_)
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                End With
                ' If several headers shared the number, ExecuteScalar would return the RowID from
                ' the first row the server produced, since the query has no ORDER BY.
                Result = CType(Validating.GetNumericValue(Cmd.ExecuteScalar(), -1), Int64)
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_
                End With
            Finally
                Cmd = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Reports whether no other header of the current company and year uses the given document
        ''' type. RowID_ is the header being edited, so a header does not count against itself. For
        ''' a new header, pass a RowID that no row has.
        ''' </summary>
        Public Function IsUnique_AC_Fix_DocHType_ID(ByVal AC_Fix_DocHType_ID_ As AC_Fix_DocHType, ByVal RowID_ As Int64) As Boolean
            Dim Result As Boolean = False
            Dim cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand
            Dim Count_ As Int64

            Try
                Dim Query As String
                Query = ""
                Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Query &= "SELECT COUNT(*) " & vbCrLf
                Query &= "FROM AC_DocH A" & vbCrLf
                Query &= "WHERE (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                Query &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Query &= "AND (A.AC_Fix_DocHType_ID = @AC_Fix_DocHType_ID)" & vbCrLf
                ' Excluding the header's own row lets an unchanged header be saved again. Example:
                ' editing header 15, which already has this type, counts only the other rows, so
                ' the result can be True.
                Query &= "AND (A.RowID <> @RowID)" & vbCrLf
                Query &= "" & vbCrLf

                cn.Open()
                With Cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = Query
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@AC_Fix_DocHType_ID", AC_Fix_DocHType_ID_)
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Count_ = 0
                Count_ = CType(Validating.GetNumericValue(Cmd.ExecuteScalar(), 0), Int64)
                ' Any count above zero means the type is taken. If the query fails, Result stays
                ' False, so the type is reported as not unique.
                If Count_ = 0 Then
                    Result = True
                Else
                    Result = False
                End If
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_
                End With
            Finally
                Cmd = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Reports whether a document number is free in the current company and year, apart from
        ''' the header RowID_ itself. For a new header, pass a RowID that no row has. A failed query
        ''' also gives False, which blocks the save.
        ''' </summary>
        Public Function IsUnique_DocNo(ByVal DocNo_ As Int64, ByVal RowID_ As Int64) As Boolean
            Dim Result As Boolean = False
            Dim cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand
            Dim Count_ As Int64

            Try
                Dim Query As String
                Query = ""
                Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Query &= "SELECT COUNT(*) " & vbCrLf
                Query &= "FROM AC_DocH A" & vbCrLf
                Query &= "WHERE (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                Query &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Query &= "AND (A.DocNo = @DocNo)" & vbCrLf
                Query &= "AND (A.RowID <> @RowID)" & vbCrLf
                Query &= "" & vbCrLf

                cn.Open()
                With Cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = Query
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@DocNo", DocNo_)
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Count_ = 0
                Count_ = CType(Validating.GetNumericValue(Cmd.ExecuteScalar(), 0), Int64)
                If Count_ = 0 Then
                    Result = True
                Else
                    Result = False
                End If
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_
                End With
            Finally
                Cmd = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Finds the header a given system created on a given date in the current company and year.
        ''' When several match, the largest RowID is returned.
        ''' </summary>
        Public Function Get_RowID_By_GN_Fix_Systems_ID(ByVal GN_Fix_Systems_ID_ As Enums.GN_Fix_Systems, ByVal FDate_ As String) As Int64
            Dim Result As Int64 = 1
            Dim cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try
                Dim Query As String
                Query = ""
                Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                ' MAX returns a row even when nothing matches. ISNULL then turns the NULL into -1,
                ' so a missing header shows up as -1 rather than as no row.
                Query &= "SELECT ISNULL(MAX(A.RowID),-1) " & vbCrLf
                Query &= "FROM AC_DocH A" & vbCrLf
                Query &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Query &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                Query &= "AND (A.GN_Fix_Systems_ID = @GN_Fix_Systems_ID)" & vbCrLf
                Query &= "AND (A.FDate = @FDate)" & vbCrLf
                Query &= "" & vbCrLf

                cn.Open()
                With Cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = Query
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Fix_Systems_ID", GN_Fix_Systems_ID_)
                    ' FDate is compared as the exact string passed in, so it must use the same
                    ' date format as the stored FDate values.
                    .Parameters.AddWithValue("@FDate", FDate_)
                End With
                Result = CType(Validating.GetNumericValue(Cmd.ExecuteScalar(), -1), Int64)
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_
                End With
            Finally
                Cmd = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Returns the lowest document number in the current company and year, or 0 when there are
        ''' no headers.
        ''' </summary>
        Public Function Get_First_DocNo() As Int64
            Dim Result As Int64 = 0
            Dim cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try
                Dim Query As String
                Query = ""
                Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Query &= "SELECT ISNULL(MIN(A.DocNo),0) " & vbCrLf
                Query &= "FROM AC_DocH A" & vbCrLf
                Query &= "WHERE (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                Query &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Query &= "" & vbCrLf

                cn.Open()
                With Cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = Query
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                End With
                Result = CType(Validating.GetNumericValue(Cmd.ExecuteScalar(), 0), Int64)
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_
                End With
            Finally
                Cmd = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Returns the highest document number in the current company and year, or 0 when there are
        ''' none. Unlike Get_New_DocNo it does not add one.
        ''' </summary>
        Public Function Get_Last_DocNo() As Int64
            Dim Result As Int64 = 0
            Dim cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try
                Dim Query As String
                Query = ""
                Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Query &= "SELECT ISNULL(MAX(A.DocNo),0) " & vbCrLf
                Query &= "FROM AC_DocH A" & vbCrLf
                Query &= "WHERE (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                Query &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Query &= "" & vbCrLf

                cn.Open()
                With Cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = Query
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                End With
                Result = CType(Validating.GetNumericValue(Cmd.ExecuteScalar(), 0), Int64)
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_
                End With
            Finally
                Cmd = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Returns the document number of a header with the given document type in the current
        ''' company and year. It gives 0 when there is none, because ExecuteScalar then returns
        ''' Nothing and 0 is the fallback.
        ''' </summary>
        Public Function Get_Eftetahieh_Ekhtetamieh_DocNo(ByVal _AC_Fix_DocHType As Enums.AC_Fix_DocHType) As Int64
            Dim Result As Int64 = 0
            Dim cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try
                Dim Query As String
                Query = ""
                Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Query &= "SELECT TOP(1) ISNULL(A.DocNo,0) " & vbCrLf
                Query &= "FROM AC_DocH A" & vbCrLf
                Query &= "WHERE (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                Query &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Query &= "AND (A.AC_Fix_DocHType_ID = @AC_Fix_DocHType_ID)" & vbCrLf
                Query &= "" & vbCrLf

                cn.Open()
                With Cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = Query
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@AC_Fix_DocHType_ID", _AC_Fix_DocHType)
                End With
                Result = CType(Validating.GetNumericValue(Cmd.ExecuteScalar(), 0), Int64)
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_
                End With
            Finally
                Cmd = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Returns only the DocNo column for the current company and year, in ascending order,
        ''' after applying the caller's Where_. In an ascending list such as 1, 2, 4, a missing
        ''' number shows up as a step greater than one.
        ''' </summary>
        Public Function Select_DocNo_ForFindingMissing(ByVal Where_ As String) As DataTable
            Dim Dt_ As New DataSet
            Dim Da_ As New SqlDataAdapter
            Dim cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try
                Dim Qr1 As String
                Qr1 = ""
                Qr1 &= "SELECT A.DocNo" & vbCrLf
                Qr1 &= "FROM AC_DocH A" & vbCrLf
                Qr1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Qr1 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                Qr1 &= "" & vbCrLf
                Qr1 &= "" & vbCrLf

                Dim Query As String
                Query = ""
                Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Query &= "SELECT * FROM " & vbCrLf
                Query &= "(" & Qr1 & ")Q" & vbCrLf
                Query &= "WHERE (1=1) " & vbCrLf
                ' Where_ must be empty or start with AND. The inner query exposes only DocNo, so
                ' the filter can refer to no other column.
                Query &= Where_ & vbCrLf
                Query &= "ORDER BY DocNo ASC" & vbCrLf
                Query &= "" & vbCrLf

                cn.Open()
                With Cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = Query
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                End With
                Da_.SelectCommand = Cmd
                Da_.Fill(Dt_)
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_
                End With
            Finally
                Cmd.Dispose()
                Da_.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return Dt_.Tables(0)

        End Function

        ''' <summary>
        ''' Returns RowID, date and number of every header in the current company and year, ordered
        ''' by date and then by number. This is the order a renumbering pass needs: its Nth row is
        ''' the header that should receive number N. Update_DocNo_BeforeRenumbering and Update_DocNo
        ''' take these RowIDs.
        ''' </summary>
        Public Function Select_For_Renumbering_DocNo() As DataTable
            Dim Dt_ As New DataSet
            Dim Da_ As New SqlDataAdapter
            Dim cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try
                Dim Qr1 As String
                Qr1 = ""
                Qr1 &= "SELECT A.RowID , A.FDate , A.DocNo" & vbCrLf
                Qr1 &= "FROM AC_DocH A" & vbCrLf
                Qr1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Qr1 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                ' Ties on the same date keep their existing relative order. Example: two headers
                ' on one date with numbers 9 and 4 come out as 4 then 9.
                Qr1 &= "ORDER BY FDate ASC,DocNo ASC" & vbCrLf
                Qr1 &= "" & vbCrLf

                Dim Query As String
                Query = ""
                Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                ' Qr1 is used directly instead of being wrapped as derived table Q. SQL Server
                ' rejects an ORDER BY inside a derived table that has no TOP.
                Query &= Qr1 & vbCrLf
                Query &= "" & vbCrLf

                cn.Open()
                With Cmd
                    .Connection = cn
                    ' A 2000-second timeout allows for a full year of headers, and for locks held
                    ' by a renumbering transaction that is still running.
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = Query
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                End With
                Da_.SelectCommand = Cmd
                Da_.Fill(Dt_)
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Select_For_Renumbering_DocNo"
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Select_For_Renumbering_DocNo"
                End With
            Finally
                Cmd.Dispose()
                Da_.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return Dt_.Tables(0)

        End Function

        ''' <summary>
        ''' Lists the RowID of every header in the current company and year that has no fixed number
        ''' yet, in DocNo order. Fixing them in this order with Update_Fixed gives fixed numbers
        ''' that follow the document numbers. Example: if the highest DocNoFixed is 10 and DocNo 5
        ''' and 7 are unfixed, they receive 11 and 12.
        ''' </summary>
        Public Function Select_For_Fixed() As DataTable
            Dim Dt_ As New DataSet
            Dim Da_ As New SqlDataAdapter
            Dim cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try
                Dim Qr1 As String
                Qr1 = ""
                Qr1 &= "SELECT A.RowID , A.DocNoFixed" & vbCrLf
                Qr1 &= "FROM AC_DocH A" & vbCrLf
                Qr1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Qr1 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                ' Selection is by DocNoFixed being NULL, not by the Fixed flag, so a row after
                ' Update_Fixed_Cancel qualifies again.
                Qr1 &= "AND (A.DocNoFixed IS NULL)" & vbCrLf
                Qr1 &= "ORDER BY DocNo ASC" & vbCrLf
                Qr1 &= "" & vbCrLf

                Dim Query As String
                Query = ""
                Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Query &= Qr1 & vbCrLf
                Query &= "" & vbCrLf

                cn.Open()
                With Cmd
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = Query
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                End With
                Da_.SelectCommand = Cmd
                Da_.Fill(Dt_)
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Select_For_Fixed"
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Select_For_Fixed"
                End With
            Finally
                Cmd.Dispose()
                Da_.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return Dt_.Tables(0)

        End Function

        ''' <summary>
        ''' Lists every header in the current company and year that has a fixed number, ordered by
        ''' that number. This is the input for cancelling fixes through Update_Fixed_Cancel.
        ''' </summary>
        Public Function Select_For_Fixed_Cancel() As DataTable
            Dim Dt_ As New DataSet
            Dim Da_ As New SqlDataAdapter
            Dim cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try
                Dim Qr1 As String
                Qr1 = ""
                Qr1 &= "SELECT A.RowID , A.DocNoFixed" & vbCrLf
                Qr1 &= "FROM AC_DocH A" & vbCrLf
                Qr1 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Qr1 &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                Qr1 &= "AND (A.DocNoFixed IS NOT NULL)" & vbCrLf
                ' Ascending order of DocNoFixed. A caller that wants to undo the highest numbers
                ' first must walk the table from its end.
                Qr1 &= "ORDER BY DocNoFixed ASC" & vbCrLf
                Qr1 &= "" & vbCrLf

                Dim Query As String
                Query = ""
                Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Query &= Qr1 & vbCrLf
                Query &= "" & vbCrLf

                cn.Open()
                With Cmd
                    .Connection = cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = Query
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                End With
                Da_.SelectCommand = Cmd
                Da_.Fill(Dt_)
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Select_For_Fixed_Cancel"
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Select_For_Fixed_Cancel"
                End With
            Finally
                Cmd.Dispose()
                Da_.Dispose()
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return Dt_.Tables(0)

        End Function

        ''' <summary>
        ''' Reads the Fixed flag of one header. A missing row or a NULL flag gives False through the
        ''' fallback passed to GetBooleanValue. A failed query also leaves False.
        ''' </summary>
        Public Function Get_Fixed(ByVal RowID_ As Int64) As Boolean
            Dim Result As Boolean = False
            Dim cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try
                Dim Query As String
                Query = ""
                Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Query &= "SELECT Fixed " & vbCrLf
                Query &= "FROM AC_DocH A" & vbCrLf
                Query &= "WHERE (A.RowID = @RowID)" & vbCrLf
                Query &= "" & vbCrLf

                cn.Open()
                With Cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = Query
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                Result = Validating.GetBooleanValue(Cmd.ExecuteScalar(), False)
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Get_Fixed"
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Get_Fixed"
                End With
            Finally
                Cmd = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Counts the headers of the current company and year whose Fixed flag is set. The value
        ''' True is bound as a parameter, and NULL flags are not counted.
        ''' </summary>
        Public Function Get_Count_Fixed() As Int64
            Dim Result As Int64 = 0
            Dim cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try
                Dim Query As String
                Query = ""
                Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Query &= "SELECT COUNT(*) " & vbCrLf
                Query &= "FROM AC_DocH A" & vbCrLf
                Query &= "WHERE  (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Query &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                Query &= "AND (A.Fixed = @Fixed)" & vbCrLf
                Query &= "" & vbCrLf

                cn.Open()
                With Cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = Query
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                    .Parameters.AddWithValue("@Fixed", True)
                End With
                Result = CType(Validating.GetNumericValue(Cmd.ExecuteScalar(), 0), Int64)
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Get_Count_Fixed"
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Get_Count_Fixed"
                End With
            Finally
                Cmd = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Decides whether a header may be edited. It must exist and must not be fixed; anything
        ''' else puts a message in Err_. When IsShowErrMsg_ is True and editing is refused, the
        ''' message is also shown through Err_.MsgErr.
        ''' </summary>
        Public Function CanEdit(ByVal RowID_ As Int64, ByVal IsShowErrMsg_ As Boolean) As Boolean
            Dim Result As Boolean = False
            ' Clearing first keeps an older error in the shared Err_ from being taken as this
            ' check's reason.
            Err_.ClearErr()
            Dim Dt = Select_By_RowID(RowID_)
            ' Select_By_RowID returns an empty table, not Nothing, when the row is missing or the
            ' query fails, so this count test always applies.
            If Dt.Rows.Count <= 0 Then
                Err_.ErrDesc = "رکورد انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد"
            ElseIf Get_Fixed(RowID_) Then
                Err_.ErrDesc = "این سند قطعی شده است ، امکان ویرایش وجود ندارد"
            Else
                Result = True
            End If
            ' A message is shown only for a refusal and only when asked, so callers can check
            ' silently before a batch operation.
            If Not Result And IsShowErrMsg_ Then Err_.MsgErr()

            Return Result

        End Function

        ''' <summary>
        ''' Decides whether a header may be deleted. It checks in order: the header exists, it is
        ''' not fixed, and AC_AcceptDocH.Is_Accepted does not report it as accepted. The first
        ''' failing check sets the message in Err_, which is shown only when IsShowErrMsg_ is True.
        ''' </summary>
        Public Function CanDelete(ByVal RowID_ As Int64, ByVal IsShowErrMsg_ As Boolean) As Boolean
            Dim Result As Boolean = False
            Err_.ClearErr()
            Dim Dt = Select_By_RowID(RowID_)
            If Dt.Rows.Count <= 0 Then
                Err_.ErrDesc = "رکورد انتخاب شده در پایگاه داده یافت نشد، امکان حذف وجود ندارد"
            ElseIf Get_Fixed(RowID_) Then
                Err_.ErrDesc = "این سند قطعی شده است ، امکان حذف وجود ندارد"
            Else
                ' The acceptance check is reached only for an existing, unfixed header. A
                ' not-found or fixed header never calls it.
                Dim AC_AcceptDocH_ As New AC_AcceptDocH
                If AC_AcceptDocH_.Is_Accepted(RowID_) Then
                    Err_.ErrDesc = "این سند تایید شده است ، امکان حذف وجود ندارد"
                Else
                    Result = True
                End If
            End If
            If Not Result And IsShowErrMsg_ Then Err_.MsgErr()

            Return Result

        End Function

        ''' <summary>
        ''' بازگشت تعداد اسنادی که مغایرت بین سطر های اسناد روزنامه برای انها وجود دارد
        ''' </summary>
        Public Function Get_Count_NotBalancedDocH() As Int64
            ' Starts at 0, so a failed query reports no unbalanced headers, with the error kept in
            ' Err_.
            Dim Result As Int64 = 0
            Dim cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try
                Dim Query As String
                Query = ""
                Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Query &= "SELECT COUNT(V.AC_DocH_ID)" & vbCrLf
                Query &= "FROM" & vbCrLf
                Query &= "(" & vbCrLf
                Query &= "SELECT A.AC_DocH_ID" & vbCrLf
                Query &= ",SUM(A.BedTot) AS SumBedTot" & vbCrLf
                Query &= ",SUM(A.BesTot) AS SumBesTot" & vbCrLf
                Query &= "FROM AC_DocD A" & vbCrLf
                ' The INNER JOIN starts from detail lines, so headers without lines never appear
                ' in the count. Company and year are filtered on the header, not on the line.
                Query &= "INNER JOIN AC_DocH DH ON A.AC_DocH_ID = DH.RowID" & vbCrLf
                Query &= "WHERE (DH.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Query &= "AND (DH.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                Query &= "GROUP BY A.AC_DocH_ID" & vbCrLf
                ' Only headers whose debit and credit totals differ are kept. Example: lines with
                ' BedTot 100 and BesTot 90 are counted, while 100 against 100 is not. If every
                ' BedTot or every BesTot of a header is NULL, the sum is NULL, the comparison is
                ' not true, and the header is left out.
                Query &= "HAVING SUM(A.BedTot) <> SUM(A.BesTot)" & vbCrLf
                Query &= ")V" & vbCrLf
                Query &= "" & vbCrLf

                cn.Open()
                With Cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = Query
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", CurrentFinancialYearInfo_.RowID)
                End With
                Result = CType(Validating.GetNumericValue(Cmd.ExecuteScalar(), 0), Int64)
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Get_Count_NotBalancedDocH"
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Get_Count_NotBalancedDocH"
                End With
            Finally
                Cmd = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Returns the RowID of the header with document type 3 in the given financial year, or -1
        ''' when there is none. The year is a parameter rather than the current session year, and no
        ''' company filter is applied.
        ''' </summary>
        Public Function Get_RowID_Ekhtetamieh(ByVal AC_FinancialYear_ID_ As Int64) As Int64
            Dim Result As Int64 = -1
            Dim cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try
                Dim Query As String
                Query = ""
                Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Query &= "SELECT A.RowID " & vbCrLf
                Query &= "FROM AC_DocH A" & vbCrLf
                Query &= "WHERE (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                ' The type is written into the query text as the literal 3, not bound as a
                ' parameter like the other type checks in this class.
                Query &= "AND (A.AC_Fix_DocHType_ID = 3)" & vbCrLf
                Query &= "" & vbCrLf

                cn.Open()
                With Cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = Query
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", AC_FinancialYear_ID_)
                End With
                Result = CType(Validating.GetNumericValue(Cmd.ExecuteScalar(), -1), Int64)
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Get_RowID_Ekhtetamieh"
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Get_RowID_Ekhtetamieh"
                End With
            Finally
                Cmd = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Returns the smallest FDate for the company and year passed in, not those of the session.
        ''' With no headers MIN gives NULL, which the fallback turns into an empty string, as does a
        ''' failed query.
        ''' </summary>
        Public Function Get_MIN_FDate(ByVal GN_Company_ID_ As Int64, ByVal AC_FinancialYear_ID_ As Int64) As String
            Dim Result As String = ""
            Dim cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try
                Dim Query As String
                Query = ""
                Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Query &= "SELECT MIN(A.FDate) " & vbCrLf
                Query &= "FROM AC_DocH A" & vbCrLf
                Query &= "WHERE  (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Query &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                Query &= "" & vbCrLf

                cn.Open()
                With Cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = Query
                    .Parameters.AddWithValue("@GN_Company_ID", GN_Company_ID_)
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", AC_FinancialYear_ID_)
                End With
                ' FDate is compared as stored text, so MIN follows the column's own sort order.
                Result = CType(Validating.GetStringValue(Cmd.ExecuteScalar(), ""), String)
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Get_MIN_FDate"
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Get_MIN_FDate"
                End With
            Finally
                Cmd = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Counterpart of Get_MIN_FDate using MAX. Together they give the date range a company's
        ''' year has used, or empty strings when the year has no headers.
        ''' </summary>
        Public Function Get_MAX_FDate(ByVal GN_Company_ID_ As Int64, ByVal AC_FinancialYear_ID_ As Int64) As String
            Dim Result As String = ""
            Dim cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try
                Dim Query As String
                Query = ""
                Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Query &= "SELECT MAX(A.FDate) " & vbCrLf
                Query &= "FROM AC_DocH A" & vbCrLf
                Query &= "WHERE  (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Query &= "AND (A.AC_FinancialYear_ID = @AC_FinancialYear_ID)" & vbCrLf
                Query &= "" & vbCrLf

                cn.Open()
                With Cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = Query
                    .Parameters.AddWithValue("@GN_Company_ID", GN_Company_ID_)
                    .Parameters.AddWithValue("@AC_FinancialYear_ID", AC_FinancialYear_ID_)
                End With
                Result = CType(Validating.GetStringValue(Cmd.ExecuteScalar(), ""), String)
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Get_MAX_FDate"
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = "ERP_DatabaseLayer.Accounting.AC_DocH.Get_MAX_FDate"
                End With
            Finally
                Cmd = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Counts every header of the current company across all financial years, since only the
        ''' company filter is applied. It returns 0 when there are none or when the query fails.
        ''' </summary>
        Public Function Get_Count_DocH_For_FreeVersionMaximum() As Int64
            Dim Result As Int64 = 0
            Dim cn As New SqlConnection(CnString)
            Dim Cmd As New SqlCommand

            Try
                Dim Query As String
                Query = ""
                Query &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Query &= "SELECT COUNT(*) " & vbCrLf
                Query &= "FROM AC_DocH A" & vbCrLf
                ' No financial-year condition is present here, unlike the other counts in this
                ' class, so the total grows as years go by.
                Query &= "WHERE  (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                Query &= "" & vbCrLf

                cn.Open()
                With Cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = Query
                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                End With
                Result = CType(Validating.GetNumericValue(Cmd.ExecuteScalar(), 0), Int64)
            Catch SqlExp As SqlException
                With Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_
                End With
            Catch Exp As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_
                End With
            Finally
                Cmd = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try

            Return Result

        End Function

    End Class

End Namespace
