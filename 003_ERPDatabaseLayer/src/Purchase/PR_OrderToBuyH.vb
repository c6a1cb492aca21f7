' Maps the PR_OrderToBuyH header table for SQL Server. It provides column-name constants, write
' methods (insert, update, link update, cascading delete) and read methods (single row, filtered
' lists, scalar lookups, document-number helpers). Writes build their commands through the shared
' SQL builder and run them on the Connection and Transaction the caller supplies, so several
' writes can share one transaction. Reads ignore those and open their own connection from
' CnString, and the hand-written queries add read-uncommitted isolation. Company and user come
' from CurrentCompanyInfo_ and CurrentUserInfo_, and failures are recorded in Err_: writes and
' scalar reads then return their default value, while the DataTable reads rethrow.
Imports ERP_Common.PublicVariables

Namespace Purchase
    Public Class PR_OrderToBuyH
        ''' <summary>
        ''' Prefix for the ErrRutine text each catch block writes, followed by a method name, so a
        ''' logged failure can be traced to the method that recorded it.
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Purchase.PR_OrderToBuyH."

        ''' <summary>
        ''' Other table classes expose the same constant (General.GN_Person.TableName_,
        ''' Security.SC_UserInfo.TableName_ and so on), and the join queries below build their FROM
        ''' and JOIN clauses from those constants.
        ''' </summary>
        Public Const TableName_ As String = "PR_OrderToBuyH"

        ''' <summary>
        ''' Column names of PR_OrderToBuyH. Each constant also serves as a parameter name after an
        ''' @, so renaming a constant changes both the column referenced and the parameter bound to
        ''' it.
        ''' </summary>
        Public Const RowID As String = "RowID"
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const GN_Person_GN_Fix_PersonType_ID_Vendor As String = "GN_Person_GN_Fix_PersonType_ID_Vendor"
        ''' <summary>
        ''' Only Update_PR_BeforeInvoiceH_ID writes this link; Insert_ and Update_ leave it out of
        ''' their column lists, and it is stored as NULL when cleared.
        ''' </summary>
        Public Const PR_BeforeInvoiceH_ID As String = "PR_BeforeInvoiceH_ID"

        Public Const DocNo As String = "DocNo"
        Public Const FDate As String = "FDate"
        Public Const Conditions As String = "Conditions"
        ''' <summary>
        ''' Insert_ sets CountDetail and SumItemTot to zero and Update_ does not include them, so
        ''' this class only reads them afterwards (see Get_SumItemTot).
        ''' </summary>
        Public Const CountDetail As String = "CountDetail"
        Public Const SumItemTot As String = "SumItemTot"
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
        ''' Callers never pass RowUpdateVersion; each update method here writes its current value
        ''' plus one.
        ''' </summary>
        Public Const RowUpdateVersion As String = "RowUpdateVersion"
        Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"

        ''' <summary>
        ''' Used by Insert_, both update methods and Delete_, which also hands them to its child
        ''' deletes. The read methods never use them and open their own connection from CnString
        ''' instead.
        ''' </summary>
        Private Transaction_ As SqlClient.SqlTransaction
        Private Connection_ As SqlClient.SqlConnection

        Public Property Transaction() As SqlClient.SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal Value As SqlClient.SqlTransaction)
                Transaction_ = Value
            End Set
        End Property

        Public Property Connection() As SqlClient.SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal Value As SqlClient.SqlConnection)
                Connection_ = Value
            End Set
        End Property

        ''' <summary>
        ''' Binds the instance to a caller's open connection and transaction, so every write made
        ''' through it commits or rolls back together with the caller's other work.
        ''' </summary>
        Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' Leaves Connection and Transaction as Nothing. This suits the read methods, which open
        ''' their own connection, while a write through such an instance runs a command with no
        ''' connection, ends in the general catch and returns False.
        ''' </summary>
        Sub New()
        End Sub

        ''' <summary>
        ''' Inserts one header row and returns True once ExecuteNonQuery completes, or False after
        ''' recording the failure in Err_. The caller supplies vendor, DocNo, date, conditions,
        ''' description and UniqueIdentifierValue; company, inserting user and the insert date and
        ''' time are filled in here. DocNo is not checked here; IsUnique_DocNo is the separate
        ''' check.
        ''' </summary>
        Public Function Insert_(ByVal GN_Person_GN_Fix_PersonType_ID_Vendor_ As Long, ByVal DocNo_ As Long, ByVal FDate_ As String, ByVal Conditions_ As String, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
            Dim Result As Boolean = False
            Dim Sql_ As New SqlClient.SqlCommand

            Try
                ' Company and user come from the imported public variables, so the new row belongs
                ' to the same current company that Select_All, IsUnique_DocNo and Get_New_DocNo
                ' later filter on.
                Dim _CurrentCompanyInfo_RowID As Integer = CurrentCompanyInfo_.RowID
                Dim _CurrentUserInfo_RowID As Integer = CurrentUserInfo_.RowID
                ' The client produces the insert date and time through the shared date and time
                ' helpers, not the server.
                Dim FDateInsert_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
                Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()

                ' A new header starts with no detail lines and a zero total.
                Dim CountDetail_ As Integer = 0
                Dim SumItemTot_ As Decimal = 0

                ' ColumnsName_ and ListOfValue_ are matched by position: the twelfth name goes
                ' with the twelfth value. Adding a column therefore means inserting its name and
                ' its value at the same index in both arrays.
                Dim ColumnsName_ As Object() = {GN_Company_ID, GN_Person_GN_Fix_PersonType_ID_Vendor, DocNo, FDate,
                    Conditions, CountDetail, SumItemTot, RowDesc, InsertedBy, FDateInsert, FTimeInsert, UniqueIdentifierValue}
                Dim ListOfValue_ As Object() = {_CurrentCompanyInfo_RowID, GN_Person_GN_Fix_PersonType_ID_Vendor_, DocNo_, FDate_,
                    Conditions_, CountDetail_, SumItemTot_, RowDesc_, _CurrentUserInfo_RowID, FDateInsert_, FTimeInsert_, UniqueIdentifierValue_}
                ' The builder returns a new command that replaces the one created above.
                ' Connection, transaction and timeout must be set on this returned object, which
                ' is also the one disposed in Finally.
                Sql_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, ColumnsName_, ListOfValue_)

                With Sql_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' Writes allow 300 seconds, while the read queries allow 2000.
                    .CommandTimeout = 300
                End With

                ' The row count is not checked: any execution that completes counts as success.
                Sql_.ExecuteNonQuery()
                Result = True

            Catch Ex As SqlClient.SqlException
                ' For SQL errors the record holds the message and a combined number in the form
                ' Err.Number/ErrorCode; other errors record Err.Description and Err.Number. In
                ' both cases the exception is swallowed and the method returns False.
                With Err_
                    .ErrDesc = Ex.Message
                    .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Finally
                ' Disposes whichever command Sql_ holds at this point, which is the builder's
                ' command if that call was reached.
                Sql_.Dispose()
            End Try
            Return Result
        End Function

        ''' <summary>
        ''' Rewrites the editable fields of the row whose RowID equals RowID_ and stamps who changed
        ''' it and when. It returns True whenever the command runs, even if no row has that RowID.
        ''' </summary>
        Public Function Update_(ByVal RowID_ As Long, ByVal GN_Person_GN_Fix_PersonType_ID_Vendor_ As Long, ByVal DocNo_ As Long, ByVal FDate_ As String, ByVal Conditions_ As String, ByVal RowDesc_ As String) As Boolean
            Dim Result As Boolean = False
            Dim Sql_ As New SqlClient.SqlCommand

            Try
                Dim _CurrentUserInfo_RowID As Integer = CurrentUserInfo_.RowID
                Dim FDateUpdate_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
                Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
                ' These two values are SQL expressions tagged with the <<Sql_Keyword>> prefix for
                ' the builder, not plain data. With them the update sets UpdateServerDateTime to
                ' the server clock and raises RowUpdateVersion by one; for example, a row at
                ' version 3 is left at version 4.
                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                ' Company, InsertedBy and the insert stamps are left out, so an edit never moves a
                ' row to another company or changes its creation record.
                Dim ColumnsName_ As Object() = {GN_Person_GN_Fix_PersonType_ID_Vendor, DocNo, FDate, Conditions, RowDesc, UpdatedBy, FDateUpdate, FTimeUpdate,
                                                UpdateServerDateTime, RowUpdateVersion}
                Dim ListOfValue_ As Object() = {GN_Person_GN_Fix_PersonType_ID_Vendor_, DocNo_, FDate_, Conditions_, RowDesc_, _CurrentUserInfo_RowID, FDateUpdate_, FTimeUpdate_,
                                                UpdateServerDateTime_, RowUpdateVersion_}
                ' The WHERE text names @RowID, and the matching parameter can only be added after
                ' this call, on the command the builder returns.
                Sql_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, ColumnsName_, ListOfValue_, "(" & RowID & " = @" & RowID & ")")

                With Sql_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With

                ' Success means the statement ran, not that a row changed.
                Sql_.ExecuteNonQuery()
                Result = True

            Catch Ex As SqlClient.SqlException
                With Err_
                    .ErrDesc = Ex.Message
                    .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Update_"
                End With
            Finally
                Sql_.Dispose()
            End Try
            Return Result
        End Function

        ''' <summary>
        ''' Sets or clears the row's PR_BeforeInvoiceH_ID link, with the same who/when stamping and
        ''' version bump as Update_. Passing -1 clears the link: it is replaced by DBNull.Value, so
        ''' the column becomes NULL. For example, (7, 15) links row 7 to 15 and (7, -1) unlinks it.
        ''' </summary>
        Public Function Update_PR_BeforeInvoiceH_ID(ByVal RowID_ As Long, ByVal PR_BeforeInvoiceH_ID_ As Object) As Boolean
            Dim Result As Boolean = False
            Dim Sql_ As New SqlClient.SqlCommand

            Try
                ' The parameter is typed Object so it can hold either a number or DBNull.Value
                ' after this replacement.
                If PR_BeforeInvoiceH_ID_ = -1 Then
                    PR_BeforeInvoiceH_ID_ = DBNull.Value
                End If

                Dim _CurrentUserInfo_RowID As Integer = CurrentUserInfo_.RowID
                Dim FDateUpdate_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
                Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                ' Only the link and the update stamps are written; the header's other fields stay
                ' as they are.
                Dim ColumnsName_ As Object() = {PR_BeforeInvoiceH_ID, UpdatedBy, FDateUpdate, FTimeUpdate,
                                                UpdateServerDateTime, RowUpdateVersion}
                Dim ListOfValue_ As Object() = {PR_BeforeInvoiceH_ID_, _CurrentUserInfo_RowID, FDateUpdate_, FTimeUpdate_,
                                                UpdateServerDateTime_, RowUpdateVersion_}
                Sql_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, ColumnsName_, ListOfValue_, "(" & RowID & " = @" & RowID & ")")

                With Sql_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With

                Sql_.ExecuteNonQuery()
                Result = True

            Catch Ex As SqlClient.SqlException
                With Err_
                    .ErrDesc = Ex.Message
                    .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Update_PR_BeforeInvoiceH_ID"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Update_PR_BeforeInvoiceH_ID"
                End With
            Finally
                Sql_.Dispose()
            End Try
            Return Result
        End Function

        ''' <summary>
        ''' Deletes a header together with its dependents, in this order: first the appendix rows
        ''' registered under GN_Fix_AppendixType.PR_OrderToBuyH for this RowID, then the detail rows
        ''' through PR_OrderToBuyD.Delete_4, then the header itself. All three steps run on this
        ''' instance's transaction, so a caller can roll back the whole set.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Long) As Boolean
            Dim Result As Boolean = False
            Dim Sql_ As New SqlClient.SqlCommand

            Try
                Dim GN_Appendix_ As New General.GN_Appendix(Transaction_, Connection_)
                ' If either child delete reports False, Exit Function returns False at once and
                ' the header is left in place. Anything already deleted in this call stays within
                ' the caller's transaction.
                If GN_Appendix_.Delete_(ERP_Common.Enums.GN_Fix_AppendixType.PR_OrderToBuyH, RowID_) = False Then Exit Function
                Dim PR_OrderToBuyD_ As New PR_OrderToBuyD(Transaction_, Connection_)
                If PR_OrderToBuyD_.Delete_4(RowID_) = False Then Exit Function

                Dim ColumnsName_ As Object() = {RowID}
                Dim ListOfValue_ As Object() = {RowID_}
                ' The builder receives the key column and its value as paired arrays, the same
                ' position-matching convention as Insert_. The result deletes the row whose RowID
                ' equals RowID_.
                Sql_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, ColumnsName_, ListOfValue_)

                With Sql_
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .CommandTimeout = 300
                End With

                Sql_.ExecuteNonQuery()
                Result = True

            Catch Ex As SqlClient.SqlException
                With Err_
                    .ErrDesc = Ex.Message
                    .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Delete_"
                End With
            Finally
                Sql_.Dispose()
            End Try
            Return Result
        End Function

        ''' <summary>
        ''' Returns every column of one header as the first table of the filled DataSet; the table
        ''' is empty when no row has that RowID. The method opens and closes its own connection, so
        ''' it runs outside the Transaction set on this instance. Errors are recorded in Err_ and
        ''' then rethrown.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
            Dim Ds As New DataSet
            Dim Da As New SqlClient.SqlDataAdapter
            Dim Cn As New SqlClient.SqlConnection(CnString)
            Dim Sql_ As New SqlClient.SqlCommand

            Try
                Cn.Open()

                Sql_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)
                With Sql_
                    .Connection = Cn
                    .CommandTimeout = 2000
                    .Parameters.AddWithValue("@" & RowID, RowID_)
                End With
                Da.SelectCommand = Sql_
                Da.Fill(Ds)

            Catch Ex As SqlClient.SqlException
                With Err_
                    .ErrDesc = Ex.Message
                    .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
                Throw
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_By_RowID"
                End With
                Throw
            Finally
                Sql_.Dispose()
                Da.Dispose()
                ' The connection is closed here whether the fill succeeded or threw.
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            ' Reached only when no exception occurred, since both catch blocks rethrow.
            Return Ds.Tables(0)
        End Function

        ''' <summary>
        ''' Lists the current company's headers along with the vendor's code and name and the names
        ''' of the inserting and updating users. The vendor filter applies unless the vendor
        ''' argument is -1. SearchDocs_ adds an optional date or DocNo range, and Where_ is appended
        ''' as extra conditions on the wrapped result.
        ''' </summary>
        Public Function Select_All(ByVal GN_Person_GN_Fix_PersonType_ID_Vendor_ As Long, ByVal FDate_1_ As String, ByVal FDate_2_ As String, ByVal DocNo_1_ As Long, ByVal DocNo_2_ As Long, ByVal SearchDocs_ As ERP_Common.Enums.SearchDocs, ByVal Where_ As String) As DataTable
            Dim Ds As New DataSet
            Dim Da As New SqlClient.SqlDataAdapter
            Dim Cn As New SqlClient.SqlConnection(CnString)
            Dim Sql_ As New SqlClient.SqlCommand

            Try
                Dim _TotalSelect As String = ""
                ' The inner query returns A.* plus display columns whose aliases are built from
                ' constants. PR RowCode becomes GN_Person_GN_Fix_PersonType_ID_Vendor_C;
                ' P_1.RowName becomes the value of GN_Person_GN_Fix_PersonType.GN_Person_ID
                ' followed by _Vendor_N; the two user names become InsertedBy_N and UpdatedBy_N.
                _TotalSelect += "SELECT A.*" & vbCrLf
                _TotalSelect += ",PFPT_1.RowCode AS " & GN_Person_GN_Fix_PersonType_ID_Vendor & "_C" & vbCrLf
                _TotalSelect += ",P_1.RowName AS " & General.GN_Person_GN_Fix_PersonType.GN_Person_ID & "_Vendor_N" & vbCrLf

                _TotalSelect += ",U1.RowName AS " & InsertedBy & "_N" & vbCrLf
                _TotalSelect += ",U2.RowName AS " & UpdatedBy & "_N" & vbCrLf

                _TotalSelect += "FROM " & TableName_ & " A " & vbCrLf
                ' All joins are LEFT JOINs, so a header whose vendor or users have no match is
                ' still returned, with NULL in the joined columns. The vendor name takes two hops:
                ' from the header to the person-type row, then from that row's GN_Person_ID to
                ' GN_Person.
                _TotalSelect += "LEFT JOIN " & General.GN_Person_GN_Fix_PersonType.TableName_ & " PFPT_1 ON A." & GN_Person_GN_Fix_PersonType_ID_Vendor & " = PFPT_1." & General.GN_Person_GN_Fix_PersonType.RowID & vbCrLf
                _TotalSelect += "LEFT JOIN " & General.GN_Person.TableName_ & " P_1 ON PFPT_1." & General.GN_Person_GN_Fix_PersonType.GN_Person_ID & " = P_1." & General.GN_Person.RowID & vbCrLf

                _TotalSelect += "LEFT JOIN " & Security.SC_UserInfo.TableName_ & " U1 ON A." & PR_OrderToBuyH.InsertedBy & " = U1." & Security.SC_UserInfo.RowID & vbCrLf
                _TotalSelect += "LEFT JOIN " & Security.SC_UserInfo.TableName_ & " U2 ON A." & PR_OrderToBuyH.UpdatedBy & " = U2." & Security.SC_UserInfo.RowID & vbCrLf

                ' The company condition is always present and is bound from CurrentCompanyInfo_,
                ' so rows of other companies are never returned.
                _TotalSelect += "WHERE (A." & PR_OrderToBuyH.GN_Company_ID & " = @" & PR_OrderToBuyH.GN_Company_ID & ")" & vbCrLf
                ' A value of -1 means any vendor: no condition is added here, and no parameter is
                ' bound for it below.
                If GN_Person_GN_Fix_PersonType_ID_Vendor_ <> -1 Then
                    _TotalSelect += "AND (A." & PR_OrderToBuyH.GN_Person_GN_Fix_PersonType_ID_Vendor & " = @" & PR_OrderToBuyH.GN_Person_GN_Fix_PersonType_ID_Vendor & ")" & vbCrLf
                End If

                ' AllDocs adds no range. FDate and DocNo add an inclusive BETWEEN on that column;
                ' for example, DocNo_1_ = 10 and DocNo_2_ = 20 keep documents 10 through 20.
                Select Case SearchDocs_
                    Case ERP_Common.Enums.SearchDocs.AllDocs

                    Case ERP_Common.Enums.SearchDocs.FDate
                        _TotalSelect += "AND (A." & PR_OrderToBuyH.FDate & " BETWEEN @" & PR_OrderToBuyH.FDate & "_1" & " AND @" & PR_OrderToBuyH.FDate & "_2 )" & vbCrLf
                    Case ERP_Common.Enums.SearchDocs.DocNo
                        _TotalSelect += "AND (A." & PR_OrderToBuyH.DocNo & " BETWEEN @" & PR_OrderToBuyH.DocNo & "_1" & " AND @" & PR_OrderToBuyH.DocNo & "_2 )" & vbCrLf
                End Select

                _TotalSelect += "" & vbCrLf

                Dim Sql As String = ""
                ' Reads run at read-uncommitted isolation, so results can include rows that other
                ' transactions have not yet committed.
                Sql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sql += "SELECT * FROM " & vbCrLf
                ' The inner query is wrapped as derived table Q so that Where_ can refer to the
                ' computed alias columns such as InsertedBy_N. Because Where_ follows WHERE (1=1),
                ' it must be empty or begin with AND or OR, for example "AND (DocNo > 100)".
                Sql += "(" & _TotalSelect & ")Q" & vbCrLf
                Sql += "WHERE (1=1) " & vbCrLf
                Sql += "" & Where_ & vbCrLf
                Sql += "" & vbCrLf
                Cn.Open()
                With Sql_
                    .Connection = Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = Sql

                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID.ToString)

                    If GN_Person_GN_Fix_PersonType_ID_Vendor_ <> -1 Then
                        .Parameters.AddWithValue("@" & PR_OrderToBuyH.GN_Person_GN_Fix_PersonType_ID_Vendor, GN_Person_GN_Fix_PersonType_ID_Vendor_)
                    End If
                    ' Both range pairs are bound on every call, whichever SearchDocs_ mode is
                    ' chosen, so callers pass all four values even when only one pair, or neither,
                    ' is used.
                    .Parameters.AddWithValue("@" & PR_OrderToBuyH.FDate & "_1", FDate_1_)
                    .Parameters.AddWithValue("@" & PR_OrderToBuyH.FDate & "_2", FDate_2_)
                    .Parameters.AddWithValue("@" & PR_OrderToBuyH.DocNo & "_1", DocNo_1_)
                    .Parameters.AddWithValue("@" & PR_OrderToBuyH.DocNo & "_2", DocNo_2_)
                End With

                Da.SelectCommand = Sql_
                Da.Fill(Ds)

            Catch Ex As SqlClient.SqlException
                With Err_
                    .ErrDesc = Ex.Message
                    .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
                Throw
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
                Throw
            Finally
                Sql_.Dispose()
                Da.Dispose()
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            ' As in Select_By_RowID, this line is reached only when no exception occurred.
            Return Ds.Tables(0)
        End Function

        ''' <summary>
        ''' Returns True when no other header of the current company has DocNo_. RowID_ excludes one
        ''' row from the count, so a row being edited does not clash with itself. For example, if
        ''' only row 7 holds DocNo 42, (42, 7) counts 0 and returns True, while (42, 9) counts 1 and
        ''' returns False. On any error it returns False, the value Result starts with.
        ''' </summary>
        Public Function IsUnique_DocNo(ByVal DocNo_ As Long, ByVal RowID_ As Long) As Boolean
            Dim Result As Boolean = False
            Dim Cn As New SqlClient.SqlConnection(CnString)
            Dim Sql_ As New SqlClient.SqlCommand
            Dim RecordCount_ As Long

            Try
                Dim Sql As String = ""
                Sql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sql += "SELECT COUNT(*) " & vbCrLf
                Sql += "FROM " & TableName_ & " A" & vbCrLf
                Sql += "WHERE (A." & GN_Company_ID & " = @" & GN_Company_ID & ")" & vbCrLf
                Sql += "AND (A." & PR_OrderToBuyH.DocNo & " = @" & PR_OrderToBuyH.DocNo & ")" & vbCrLf
                Sql += "AND (A.RowID <> @RowID)" & vbCrLf
                Sql += "" & vbCrLf
                Cn.Open()
                With Sql_
                    .Connection = Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = Sql

                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@" & PR_OrderToBuyH.DocNo & "", DocNo_)

                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                RecordCount_ = 0
                ' COUNT(*) always yields one value; 0 is the fallback handed to the numeric
                ' helper.
                RecordCount_ = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Sql_.ExecuteScalar, 0), Long)
                If RecordCount_ = 0 Then
                    Result = True
                Else
                    Result = False
                End If

            Catch Ex As SqlClient.SqlException
                With Err_
                    .ErrDesc = Ex.Message
                    .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
                End With
            Finally
                Sql_ = Nothing
                ' The connection is closed on every path, including after an error.
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            Return Result
        End Function

        ''' <summary>
        ''' Proposes the next document number for the current company as the highest existing DocNo
        ''' plus one, so 41 gives 42. With no rows, ISNULL turns the NULL maximum into 0, giving 1.
        ''' On error it returns 1, its starting value and also the fallback given to the numeric
        ''' helper. The number is only read, not reserved; IsUnique_DocNo is the separate check
        ''' before saving.
        ''' </summary>
        Public Function Get_New_DocNo() As Long
            Dim Result As Long = 1
            Dim Cn As New SqlClient.SqlConnection(CnString)
            Dim Sql_ As New SqlClient.SqlCommand

            Try
                Dim Sql As String = ""
                Sql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sql += "SELECT ISNULL(MAX(A." & PR_OrderToBuyH.DocNo & "),0) + 1" & vbCrLf
                Sql += "FROM " & TableName_ & " A" & vbCrLf
                Sql += "WHERE (A." & GN_Company_ID & " = @" & GN_Company_ID & ")" & vbCrLf
                Sql += "" & vbCrLf
                Cn.Open()
                With Sql_
                    .Connection = Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = Sql

                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                End With

                Result = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Sql_.ExecuteScalar, 1), Long)

            Catch Ex As SqlClient.SqlException
                With Err_
                    .ErrDesc = Ex.Message
                    .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_New_DocNo"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_New_DocNo"
                End With
            Finally
                Sql_ = Nothing
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            Return Result
        End Function

        ''' <summary>
        ''' Returns the stored SumItemTot of one header. The value 0 serves as the starting value,
        ''' the fallback given to the numeric helper and the result on error.
        ''' </summary>
        Public Function Get_SumItemTot(ByVal RowID_ As Long) As Decimal
            Dim Result As Decimal = 0
            Dim Cn As New SqlClient.SqlConnection(CnString)
            Dim Sql_ As New SqlClient.SqlCommand

            Try
                Dim Sql As String = ""
                Sql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sql += "SELECT SumItemTot " & vbCrLf
                Sql += "FROM " & TableName_ & " A" & vbCrLf
                Sql += "WHERE (A." & PR_OrderToBuyH.RowID & " = @" & PR_OrderToBuyH.RowID & ")" & vbCrLf
                Sql += "" & vbCrLf
                Cn.Open()
                With Sql_
                    .Connection = Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = Sql

                    .Parameters.AddWithValue("@" & PR_OrderToBuyH.RowID, RowID_)
                End With
                Result = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Sql_.ExecuteScalar, 0), Decimal)

            Catch Ex As SqlClient.SqlException
                With Err_
                    .ErrDesc = Ex.Message
                    .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_SumItemTot"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_SumItemTot"
                End With
            Finally
                Sql_ = Nothing
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            Return Result
        End Function

        ''' <summary>
        ''' Returns the vendor id stored on one header. The value -1 serves as the starting value,
        ''' the fallback given to the numeric helper and the result on error. Passed on to
        ''' Select_All, that -1 would drop the vendor filter and list every vendor.
        ''' </summary>
        Public Function Get_GN_Person_GN_Fix_PersonType_ID_Vendor(ByVal RowID_ As Long) As Long
            Dim Result As Long = -1
            Dim Cn As New SqlClient.SqlConnection(CnString)
            Dim Sql_ As New SqlClient.SqlCommand

            Try
                Dim Sql As String = ""
                Sql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sql += "SELECT GN_Person_GN_Fix_PersonType_ID_Vendor " & vbCrLf
                Sql += "FROM " & TableName_ & " A" & vbCrLf
                Sql += "WHERE (A." & PR_OrderToBuyH.RowID & " = @" & PR_OrderToBuyH.RowID & ")" & vbCrLf
                Sql += "" & vbCrLf
                Cn.Open()
                With Sql_
                    .Connection = Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = Sql

                    .Parameters.AddWithValue("@" & PR_OrderToBuyH.RowID, RowID_)
                End With
                Result = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Sql_.ExecuteScalar, -1), Long)

            Catch Ex As SqlClient.SqlException
                With Err_
                    .ErrDesc = Ex.Message
                    .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_GN_Person_GN_Fix_PersonType_ID_Vendor"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_GN_Person_GN_Fix_PersonType_ID_Vendor"
                End With
            Finally
                Sql_ = Nothing
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            Return Result
        End Function

        ''' <summary>
        ''' Returns the PR_BeforeInvoiceH_ID link of one header, with -1 as the starting value, the
        ''' fallback given to the numeric helper and the result on error.
        ''' Update_PR_BeforeInvoiceH_ID turns the same -1 into NULL, so passing a returned -1 back
        ''' leaves the link cleared.
        ''' </summary>
        Public Function Get_PR_BeforeInvoiceH_ID(ByVal RowID_ As Long) As Long
            Dim Result As Long = -1
            Dim Cn As New SqlClient.SqlConnection(CnString)
            Dim Sql_ As New SqlClient.SqlCommand

            Try
                Dim Sql As String = ""
                Sql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sql += "SELECT PR_BeforeInvoiceH_ID " & vbCrLf
                Sql += "FROM " & TableName_ & " A" & vbCrLf
                Sql += "WHERE (A." & PR_OrderToBuyH.RowID & " = @" & PR_OrderToBuyH.RowID & ")" & vbCrLf
                Sql += "" & vbCrLf
                Cn.Open()
                With Sql_
                    .Connection = Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = Sql

                    .Parameters.AddWithValue("@" & PR_OrderToBuyH.RowID, RowID_)
                End With
                Result = CType(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Sql_.ExecuteScalar, -1), Long)

            Catch Ex As SqlClient.SqlException
                With Err_
                    .ErrDesc = Ex.Message
                    .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_PR_BeforeInvoiceH_ID"
                End With
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_PR_BeforeInvoiceH_ID"
                End With
            Finally
                Sql_ = Nothing
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            Return Result
        End Function

        ''' <summary>
        ''' Lists one vendor's headers in the current company that no PR_InvoiceH row references
        ''' through PR_OrderToBuyH_ID. Columns, SearchDocs_ ranges and Where_ work as in Select_All,
        ''' but here the vendor condition is always applied, so -1 does not mean any vendor.
        ''' </summary>
        Public Function Select_For_PR_InvoiceH(ByVal GN_Person_GN_Fix_PersonType_ID_Vendor_ As Long, ByVal FDate_1_ As String, ByVal FDate_2_ As String, ByVal DocNo_1_ As Long, ByVal DocNo_2_ As Long, ByVal SearchDocs_ As ERP_Common.Enums.SearchDocs, ByVal Where_ As String) As DataTable
            Dim Ds As New DataSet
            Dim Da As New SqlClient.SqlDataAdapter
            Dim Cn As New SqlClient.SqlConnection(CnString)
            Dim Sql_ As New SqlClient.SqlCommand

            Try
                Dim _TotalSelect As String = ""
                _TotalSelect += "SELECT A.*" & vbCrLf
                _TotalSelect += ",PFPT_1.RowCode AS " & GN_Person_GN_Fix_PersonType_ID_Vendor & "_C" & vbCrLf
                _TotalSelect += ",P_1.RowName AS " & General.GN_Person_GN_Fix_PersonType.GN_Person_ID & "_Vendor_N" & vbCrLf

                _TotalSelect += ",U1.RowName AS " & InsertedBy & "_N" & vbCrLf
                _TotalSelect += ",U2.RowName AS " & UpdatedBy & "_N" & vbCrLf

                _TotalSelect += "FROM " & TableName_ & " A " & vbCrLf
                _TotalSelect += "LEFT JOIN " & General.GN_Person_GN_Fix_PersonType.TableName_ & " PFPT_1 ON A." & GN_Person_GN_Fix_PersonType_ID_Vendor & " = PFPT_1." & General.GN_Person_GN_Fix_PersonType.RowID & vbCrLf
                _TotalSelect += "LEFT JOIN " & General.GN_Person.TableName_ & " P_1 ON PFPT_1." & General.GN_Person_GN_Fix_PersonType.GN_Person_ID & " = P_1." & General.GN_Person.RowID & vbCrLf
                ' Together with the IH.RowID IS NULL condition below, this LEFT JOIN keeps only
                ' orders that have no matching invoice. Every surviving order had no match, so
                ' each one appears once even though several invoices could match a single order.
                _TotalSelect += "LEFT JOIN " & Purchase.PR_InvoiceH.TableName_ & " IH ON A." & PR_OrderToBuyH.RowID & " = IH." & PR_InvoiceH.PR_OrderToBuyH_ID & vbCrLf

                _TotalSelect += "LEFT JOIN " & Security.SC_UserInfo.TableName_ & " U1 ON A." & PR_OrderToBuyH.InsertedBy & " = U1." & Security.SC_UserInfo.RowID & vbCrLf
                _TotalSelect += "LEFT JOIN " & Security.SC_UserInfo.TableName_ & " U2 ON A." & PR_OrderToBuyH.UpdatedBy & " = U2." & Security.SC_UserInfo.RowID & vbCrLf

                _TotalSelect += "WHERE (A." & PR_OrderToBuyH.GN_Company_ID & " = @" & PR_OrderToBuyH.GN_Company_ID & ")" & vbCrLf
                _TotalSelect += "AND (A." & PR_OrderToBuyH.GN_Person_GN_Fix_PersonType_ID_Vendor & " = @" & PR_OrderToBuyH.GN_Person_GN_Fix_PersonType_ID_Vendor & ")" & vbCrLf
                _TotalSelect += "AND (IH." & PR_InvoiceH.RowID & " IS NULL)" & vbCrLf

                Select Case SearchDocs_
                    Case ERP_Common.Enums.SearchDocs.AllDocs

                    Case ERP_Common.Enums.SearchDocs.FDate
                        _TotalSelect += "AND (A." & PR_OrderToBuyH.FDate & " BETWEEN @" & PR_OrderToBuyH.FDate & "_1" & " AND @" & PR_OrderToBuyH.FDate & "_2 )" & vbCrLf
                    Case ERP_Common.Enums.SearchDocs.DocNo
                        _TotalSelect += "AND (A." & PR_OrderToBuyH.DocNo & " BETWEEN @" & PR_OrderToBuyH.DocNo & "_1" & " AND @" & PR_OrderToBuyH.DocNo & "_2 )" & vbCrLf
                End Select

                _TotalSelect += "" & vbCrLf

                Dim Sql As String = ""
                Sql += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Sql += "SELECT * FROM " & vbCrLf
                Sql += "(" & _TotalSelect & ")Q" & vbCrLf
                Sql += "WHERE (1=1) " & vbCrLf
                Sql += "" & Where_ & vbCrLf
                Sql += "" & vbCrLf
                Cn.Open()
                With Sql_
                    .Connection = Cn
                    .CommandTimeout = 2000
                    .CommandType = CommandType.Text
                    .CommandText = Sql

                    .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID.ToString)
                    ' Bound unconditionally because the vendor condition above is always present.
                    .Parameters.AddWithValue("@" & PR_OrderToBuyH.GN_Person_GN_Fix_PersonType_ID_Vendor, GN_Person_GN_Fix_PersonType_ID_Vendor_)

                    .Parameters.AddWithValue("@" & PR_OrderToBuyH.FDate & "_1", FDate_1_)
                    .Parameters.AddWithValue("@" & PR_OrderToBuyH.FDate & "_2", FDate_2_)
                    .Parameters.AddWithValue("@" & PR_OrderToBuyH.DocNo & "_1", DocNo_1_)
                    .Parameters.AddWithValue("@" & PR_OrderToBuyH.DocNo & "_2", DocNo_2_)
                End With
                Da.SelectCommand = Sql_
                Da.Fill(Ds)

            Catch Ex As SqlClient.SqlException
                With Err_
                    .ErrDesc = Ex.Message
                    .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
                Throw
            Catch ex As Exception
                With Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_All"
                End With
                Throw
            Finally
                Sql_.Dispose()
                Da.Dispose()
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            Return Ds.Tables(0)
        End Function

    End Class
End Namespace
