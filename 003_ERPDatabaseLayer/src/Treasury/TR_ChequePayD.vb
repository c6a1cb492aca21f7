' Provides data access for the TR_ChequePayD table, whose rows are detail entries that each belong
' to a TR_ChequePayH header through TR_ChequePayH_ID. Insert_, both Update_ overloads and Delete_
' run on the connection and transaction held by the instance. Every read opens its own connection
' from CnString. Insert_ calls Get_Max_RowID so that a new row records the RowID of the newest
' earlier detail row of the same header. Select_All, Select_For_AutoDoc and CanEdit each look up
' accounting documents by mapping the TR_Fix_ChequePayAction_ID of a row to an auto-document kind.
' Failures are either reported through Msg.ErrSql or recorded in PublicVariables.Err_ for the
' caller to inspect.
Imports System.Data.SqlClient
Imports ERP_Common
Imports WelmeviaLibrary

Namespace Treasury
    Public Class TR_ChequePayD

        ''' <summary>
        ''' Prefix for the ErrRutine text written to PublicVariables.Err_; a method name is appended
        ''' to it, for example "ERP_DatabaseLayer.Treasury.TR_ChequePayD.Get_Max_RowID".
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_ChequePayD."

        ''' <summary>
        ''' Table name passed to the SQL builder by Insert_, Update_, Delete_ and Select_By_RowID;
        ''' the hand-written queries name the table literally instead of using this constant.
        ''' </summary>
        Public Const TableName_ As String = "TR_ChequePayD"
        Public Const RowID As String = "RowID"

        ''' <summary>
        ''' Column names of TR_ChequePayD. They are used both as entries in the field arrays passed
        ''' to the SQL builder and as indexers into DataRows returned by Select_By_RowID, so
        ''' renaming one changes both the SQL and the row lookups.
        ''' </summary>
        Public Const GN_Company_ID As String = "GN_Company_ID"
        Public Const TR_ChequePayH_ID As String = "TR_ChequePayH_ID"
        Public Const TR_Fix_ChequePayAction_ID As String = "TR_Fix_ChequePayAction_ID"
        Public Const GN_Person_ID As String = "GN_Person_ID"
        Public Const TR_ChequePayD_ID As String = "TR_ChequePayD_ID"
        Public Const TR_Fix_ChequeType_ID As String = "TR_Fix_ChequeType_ID"
        Public Const TR_GuarantyType_ID As String = "TR_GuarantyType_ID"
        Public Const TR_GuarantyTypeObverse_ID As String = "TR_GuarantyTypeObverse_ID"
        Public Const TR_RecPayH_ID As String = "TR_RecPayH_ID"
        Public Const FDate As String = "FDate"
        Public Const FDate2 As String = "FDate2"
        Public Const Tot As String = "Tot"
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
        ''' Shared by every write method (Insert_, both Update_ overloads, Delete_), which attach
        ''' both of these fields to their command. Read methods ignore them and use a separate
        ''' connection. Callers must therefore supply an open connection, and its transaction if
        ''' there is one, before calling any write method.
        ''' </summary>
        Private Transaction_ As SqlTransaction
        Private Connection_ As SqlConnection

        ''' <summary>
        ''' ترانزکشن مقدار دهی می گردد
        ''' </summary>
        Public Property Transaction() As SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal Value As SqlTransaction)
                Transaction_ = Value
            End Set
        End Property

        ''' <summary>
        ''' کانکشن مقدار دهی می گردد
        ''' </summary>
        Public Property Connection() As SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal Value As SqlConnection)
                Connection_ = Value
            End Set
        End Property

        ''' <summary>
        ''' Use this constructor for writes. The caller keeps ownership of the connection and
        ''' transaction: this class never opens, commits or closes them.
        ''' </summary>
        Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub

        ''' <summary>
        ''' Leaves the connection and transaction as Nothing. That is enough for the select, Get_
        ''' and CanEdit methods. Insert_, Update_ and Delete_ need the Connection and Transaction
        ''' properties set first, because ExecuteNonQuery without a connection throws an
        ''' InvalidOperationException that their SqlException handlers do not catch.
        ''' </summary>
        Sub New()

        End Sub

        ''' <summary>
        ''' درج جدید در جدول چکهای پرداختنی - جزئیات
        ''' </summary>
        Public Function Insert_( _
                                ByVal TR_Fix_ChequeType_ID_ As Integer, _
                                ByVal TR_GuarantyType_ID_ As Object, _
                                ByVal TR_GuarantyTypeObverse_ID_ As Object, _
                                ByVal TR_ChequePayH_ID_ As Long, _
                                ByVal TR_Fix_ChequePayAction_ID_ As ERP_Common.Enums.TR_Fix_ChequePayAction, _
                                ByVal GN_Person_ID_ As Object, _
                                ByVal FDate_ As String, _
                                ByVal FDate2_ As String, _
                                ByVal Tot_ As Decimal, _
                                ByVal RowDesc_ As String, _
                                ByVal TR_RecPayH_ID_ As Object, _
                                ByVal UniqueIdentifierValue_ As String _
                                ) As Boolean

            ' Returns True only when the insert affects at least one row. It returns False if the
            ' SqlException handler reports a database error, or if the preceding Get_Max_RowID
            ' lookup recorded an error.
            Dim Rtn As Boolean = False
            Dim SqlCmd As New SqlCommand
            Try
                Dim TR_ChequePayD_ID_ As Object

                ' Get_Max_RowID reports failure only by writing ErrDesc, so the error is cleared
                ' first. Otherwise a message left over from an earlier call would wrongly abort
                ' this insert.
                PublicVariables.Err_.ClearErr()
                ' The new row's TR_ChequePayD_ID is the largest existing RowID under the same
                ' header, which is the newest earlier detail row. Example: header 12 already has
                ' detail rows 40 and 57, so the new row stores 57. The first detail of a header
                ' gets no match and -1, and that becomes NULL below. This query runs on its own
                ' connection, not inside Transaction_.
                TR_ChequePayD_ID_ = WelmeviaLibrary.WelmeviaValidation.GetNumericValue(Get_Max_RowID(TR_ChequePayH_ID_), -1)
                If Not String.IsNullOrEmpty(PublicVariables.Err_.ErrDesc) Then Return False
                ' Here and in the four checks below, -1 is the caller's sentinel for "no value"
                ' and becomes DBNull, so the column is stored as NULL rather than -1.
                If TR_ChequePayD_ID_ = -1 Then TR_ChequePayD_ID_ = DBNull.Value

                If GN_Person_ID_ = -1 Then GN_Person_ID_ = DBNull.Value
                If TR_GuarantyType_ID_ = -1 Then TR_GuarantyType_ID_ = DBNull.Value
                If TR_GuarantyTypeObverse_ID_ = -1 Then TR_GuarantyTypeObverse_ID_ = DBNull.Value
                If TR_RecPayH_ID_ = -1 Then TR_RecPayH_ID_ = DBNull.Value

                ' Company, inserting user and the client-side Farsi date and time come from the
                ' session-wide PublicVariables rather than from parameters. Every row is therefore
                ' stamped with whoever is logged in at insert time.
                Dim GN_Company_ID_ As Integer = PublicVariables.CurrentCompanyInfo_.RowID
                Dim InsertedBy_ As Integer = PublicVariables.CurrentUserInfo_.RowID
                Dim FDateInsert_ As String = FarsiDate.strFarsiDate
                Dim FTimeInsert_ As String = WelmeviaLibrary.Common.MyFormatTime

                ' Must line up position by position with ValueList_Ins: the builder pairs the nth
                ' field with the nth value. Adding or reordering a column in only one of the two
                ' arrays writes values into the wrong columns.
                Dim FieldsList_Ins() As Object = { _
                                                    GN_Company_ID, _
                                                    TR_ChequePayH_ID, _
                                                    FDate, _
                                                    FDate2, _
                                                    Tot, _
                                                    TR_Fix_ChequePayAction_ID, _
                                                    GN_Person_ID, _
                                                    TR_ChequePayD_ID, _
                                                    TR_Fix_ChequeType_ID, _
                                                    TR_GuarantyType_ID, _
                                                    TR_GuarantyTypeObverse_ID, _
                                                    TR_RecPayH_ID, _
                                                    RowDesc, _
                                                    UniqueIdentifierValue, _
                                                    InsertedBy, _
                                                    FDateInsert, _
                                                    FTimeInsert _
                                                }

                Dim ValueList_Ins() As Object = { _
                                                    GN_Company_ID_, _
                                                    TR_ChequePayH_ID_, _
                                                    FDate_, _
                                                    FDate2_, _
                                                    Tot_, _
                                                    TR_Fix_ChequePayAction_ID_, _
                                                    GN_Person_ID_, _
                                                    TR_ChequePayD_ID_, _
                                                    TR_Fix_ChequeType_ID_, _
                                                    TR_GuarantyType_ID_, _
                                                    TR_GuarantyTypeObverse_ID_, _
                                                    TR_RecPayH_ID_, _
                                                    RowDesc_, _
                                                    UniqueIdentifierValue_, _
                                                    InsertedBy_, _
                                                    FDateInsert_, _
                                                    FTimeInsert_ _
                                                 }


                ' The builder returns a new command for the table, fields and values, and it
                ' replaces the one created at declaration. The Finally block disposes whichever
                ' command SqlCmd holds at that point.
                SqlCmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, FieldsList_Ins, ValueList_Ins)

                ' Attaching the instance's connection and transaction makes this insert commit or
                ' roll back together with the caller's other work on the same transaction.
                With SqlCmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                End With

                ' ExecuteNonQuery returns the number of affected rows; any positive count counts
                ' as success.
                Dim Res As Integer = SqlCmd.ExecuteNonQuery
                If Res > 0 Then
                    Rtn = True
                End If

            Catch SqlExp As SqlException
                ' A SqlException is converted into a Farsi message and reported through
                ' Msg.ErrSql, and the method returns False. Other exception types are not caught
                ' here and reach the caller after the Finally block runs.
                Msg.ErrSql(Msg.GetFarsiException(SqlExp))
            Finally
                ' Runs whether the insert succeeded, failed or threw, so the command is always
                ' released; the connection itself belongs to the caller.
                SqlCmd.Dispose()
            End Try
            Return Rtn
        End Function

        ''' <summary>
        ''' بروز رسانی جدول چکهای پرداختنی - جزئیات
        ''' </summary>
        Public Function Update_( _
                                ByVal RowID_ As Long, _
                                ByVal TR_Fix_ChequeType_ID_ As Integer, _
                                ByVal TR_GuarantyType_ID_ As Object, _
                                ByVal TR_GuarantyTypeObverse_ID_ As Object, _
                                ByVal TR_Fix_ChequePayAction_ID_ As ERP_Common.Enums.TR_Fix_ChequePayAction, _
                                ByVal GN_Person_ID_ As Object, _
                                ByVal RowDesc_ As String, _
                                ByVal FDate_ As String, _
                                ByVal FDate2_ As String, _
                                ByVal Tot_ As Decimal _
                                ) As Boolean


            ' Rewrites the editable business columns and the update audit columns of one row,
            ' chosen by RowID. Company, header link, TR_ChequePayD_ID, TR_RecPayH_ID and the
            ' insert audit columns are not in the field list, so they keep their stored values.
            ' Returns True only if at least one row was affected.
            Dim Rtn As Boolean = False
            Dim SqlCmd As New SqlCommand
            Try
                ' Same -1 to NULL sentinel rule as Insert_, applied to the three nullable lookups
                ' this overload writes.
                If GN_Person_ID_ = -1 Then GN_Person_ID_ = DBNull.Value
                If TR_GuarantyType_ID_ = -1 Then TR_GuarantyType_ID_ = DBNull.Value
                If TR_GuarantyTypeObverse_ID_ = -1 Then TR_GuarantyTypeObverse_ID_ = DBNull.Value

                Dim UpdatedBy_ As Integer = PublicVariables.CurrentUserInfo_.RowID
                Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
                Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.MyFormatTime

                ' These two values go to the builder as strings carrying the "<<Sql_Keyword>>"
                ' prefix. The text after the prefix is an SQL expression: the server's current
                ' time, and the stored RowUpdateVersion plus one. Each successful update therefore
                ' raises the row's version by one, for example from 3 to 4.
                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                ' Must stay aligned with ValueList_Upd position by position, exactly as the insert
                ' arrays are.
                Dim FieldsList_Upd() As Object = { _
                                                    FDate, _
                                                    RowDesc, _
                                                    TR_Fix_ChequePayAction_ID, _
                                                    GN_Person_ID, _
                                                    FDate2, _
                                                    Tot, _
                                                    TR_Fix_ChequeType_ID, _
                                                    TR_GuarantyType_ID, _
                                                    TR_GuarantyTypeObverse_ID, _
                                                    UpdatedBy, _
                                                    FDateUpdate, _
                                                    FTimeUpdate, _
                                                    UpdateServerDateTime, _
                                                    RowUpdateVersion _
                                                }

                Dim ValueList_Upd() As Object = { _
                                                    FDate_, _
                                                    RowDesc_, _
                                                    TR_Fix_ChequePayAction_ID_, _
                                                    GN_Person_ID_, _
                                                    FDate2_, _
                                                    Tot_, _
                                                    TR_Fix_ChequeType_ID_, _
                                                    TR_GuarantyType_ID_, _
                                                    TR_GuarantyTypeObverse_ID_, _
                                                    UpdatedBy_, _
                                                    FDateUpdate_, _
                                                    FTimeUpdate_, _
                                                    UpdateServerDateTime_, _
                                                    RowUpdateVersion_ _
                                                 }

                ' The row filter is passed as text with the @RowID placeholder, and the matching
                ' parameter is added to the returned command below.
                SqlCmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, FieldsList_Upd, ValueList_Upd, "(RowID = @RowID)")

                With SqlCmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    ' Without this parameter the "(RowID = @RowID)" filter would fail at execution
                    ' with an undeclared-variable SqlException, which would be reported and return
                    ' False.
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                ' If no row has the given RowID, zero rows are affected and the method returns
                ' False without raising an error.
                Dim Res As Integer = SqlCmd.ExecuteNonQuery
                If Res > 0 Then
                    Rtn = True
                End If

            Catch SqlExp As SqlException
                Msg.ErrSql(Msg.GetFarsiException(SqlExp))
            Finally
                SqlCmd.Dispose()
            End Try
            Return Rtn
        End Function

        ''' <summary>
        ''' به روز کردن شرح و تاریخ یک رکورد جزئیات
        ''' </summary>
        ''' <param name="RowID_">شماره ردیف چکهای پرداختنی - جزئیات</param>
        ''' <param name="RowDesc_">شرح</param>
        ''' <param name="FDate_">تاریخ سند - یافتن سند حسابداری دفتر روزنامه</param>
        Public Function Update_(ByVal RowID_ As Long, ByVal RowDesc_ As String, ByVal FDate_ As String) As Boolean

            ' Narrower overload that changes only FDate and RowDesc, plus the same update audit
            ' columns and version increment as the full overload. Action, amount, person and the
            ' other lookups are left as stored.
            Dim Rtn As Boolean = False
            Dim SqlCmd As New SqlCommand
            Try
                Dim UpdatedBy_ As Integer = PublicVariables.CurrentUserInfo_.RowID
                Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
                Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.MyFormatTime

                Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
                Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

                ' Aligned with ValueList_Upd below: seven fields and seven values in the same
                ' order.
                Dim FieldsList_Upd() As Object = { _
                                                    FDate, _
                                                    RowDesc, _
                                                    UpdatedBy, _
                                                    FDateUpdate, _
                                                    FTimeUpdate, _
                                                    UpdateServerDateTime, _
                                                    RowUpdateVersion _
                                                }

                Dim ValueList_Upd() As Object = { _
                                                    FDate_, _
                                                    RowDesc_, _
                                                    UpdatedBy_, _
                                                    FDateUpdate_, _
                                                    FTimeUpdate_, _
                                                    UpdateServerDateTime_, _
                                                    RowUpdateVersion_ _
                                                 }

                ' Same RowID filter and parameter binding as the full Update_ overload, run on the
                ' caller's connection and transaction.
                SqlCmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, FieldsList_Upd, ValueList_Upd, "(RowID = @RowID)")

                With SqlCmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                Dim Res As Integer = SqlCmd.ExecuteNonQuery
                If Res > 0 Then
                    Rtn = True
                End If

            Catch SqlExp As SqlException
                Msg.ErrSql(Msg.GetFarsiException(SqlExp))
            Finally
                SqlCmd.Dispose()
            End Try
            Return Rtn
        End Function

        ''' <summary>
        ''' حذف از جدول چکهای پرداختنی - جزئیات
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Long) As Boolean
            ' Deletes the row whose RowID equals RowID_, inside the caller's transaction. Returns
            ' False when nothing was deleted, for example when the row is already gone, or when a
            ' SqlException is reported.
            Dim Rtn As Boolean = False
            Dim SqlCmd As New SqlCommand

            Try
                ' The field and value arrays hold one pair each, so the builder's delete filter is
                ' RowID alone.
                Dim FieldsList_Del() As Object = {RowID}
                Dim ValueList_Del() As Object = {RowID_}


                SqlCmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, FieldsList_Del, ValueList_Del)

                With SqlCmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                End With

                ' A positive affected-row count is treated as a successful delete.
                Dim Res As Integer = SqlCmd.ExecuteNonQuery
                If Res > 0 Then
                    Rtn = True
                End If

            Catch SqlExp As SqlException
                Msg.ErrSql(Msg.GetFarsiException(SqlExp))
            Finally
                SqlCmd.Dispose()
            End Try
            Return Rtn
        End Function

        ''' <summary>
        ''' انتخاب از جدول چکهای پرداختنی - جزئیات با شماره ردیف
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
            ' Reads one row on a fresh connection built from CnString, independent of Connection_
            ' and Transaction_. The connection is opened and closed inside this call.
            Dim Ds As New DataSet
            Dim Da As New SqlDataAdapter
            Dim Cn As New SqlConnection(CnString)
            Dim SqlCmd As New SqlCommand
            Try
                Cn.Open()

                ' The builder produces a select of all columns with the given filter. Its @RowID
                ' placeholder is bound on the returned command just below.
                SqlCmd = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")

                With SqlCmd
                    .Connection = Cn
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With


                Da.SelectCommand = SqlCmd
                ' Fill adds a table to Ds only if the command runs. After a reported SqlException,
                ' Ds has no tables.
                Da.Fill(Ds)

            Catch SqlExp As SqlException
                Msg.ErrSql(Msg.GetFarsiException(SqlExp))
            Finally
                SqlCmd.Dispose()
                Da.Dispose()
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            ' Callers always receive a DataTable, never Nothing: an empty one after a failure, and
            ' a table with zero rows when no row has that RowID.
            If Ds.Tables.Count = 0 Then Return New DataTable
            Return Ds.Tables(0)

        End Function

        ''' <summary>
        ''' انتخاب رکوردهای چکهای پرداختنی - جزئیات در یک چکهای پرداختنی - سرفصل جهت ویرایش در پاشنه ویرایش
        ''' </summary>
        ''' <returns>جدول اطلاعاتی چکهای پرداختنی - جزئیات</returns>
        Public Function Select_All(ByVal TR_ChequePayH_ID_ As Long, ByVal Where_ As String) As DataTable
            ' Returns every detail row of one header with display names resolved through joins.
            ' For each row it also returns the accounting document (AC_DocH_ID, DocNo and
            ' financial-year name) recorded for that row's action. Where_ is applied on top of the
            ' joined result, so it can filter on alias columns.
            Dim Ds As New DataSet
            Dim Da As New SqlDataAdapter
            Dim Cn As New SqlConnection(CnString)
            Dim SqlCmd As New SqlCommand
            Try

                Dim Str1 As String = ""
                ' Inner query; the user lookups, action, cheque type, guaranty types, person and
                ' TR_RecPayH are all LEFT JOINs, so a missing reference yields NULL columns rather
                ' than dropping the row.
                Str1 &= "SELECT A.*" & vbCrLf
                Str1 &= ",FCPA.RowName AS TR_Fix_ChequePayAction_ID_N" & vbCrLf
                Str1 &= ",FCPA.StatusName AS StatusName" & vbCrLf
                Str1 &= ",P.RowCode AS GN_Person_ID_C" & vbCrLf
                Str1 &= ",P.RowName AS GN_Person_ID_N" & vbCrLf
                Str1 &= ",FCT.RowName AS TR_Fix_ChequeType_ID_N " & vbCrLf
                Str1 &= ",FGT.RowName AS TR_GuarantyType_ID_N " & vbCrLf
                Str1 &= ",FGTO.RowName AS TR_GuarantyTypeObverse_ID_N " & vbCrLf
                ' Builds text from the TR_RecPayH type name, a space and its DocNo. With SQL
                ' Server's default null concatenation, a row without a TR_RecPayH gives NULL here.
                Str1 &= ",FRPT.RowName + N' ' + CAST(RPH.DocNo AS NVARCHAR(100)) AS TR_RecPayH_DocNo " & vbCrLf
                Str1 &= "" & vbCrLf
                ' These three CASE columns pick the document join that matches the row's action.
                ' Actions 1 and 3 read DD1, 2 reads DD2, 4 reads DD3 and 5 reads DD4. Any other
                ' action has no WHEN branch, so AC_DocH_ID, DocNo and AC_FinancialYear_ID_N are
                ' NULL.
                Str1 &= ",CASE " & vbCrLf
                Str1 &= vbTab & "WHEN A.TR_Fix_ChequePayAction_ID IN(1,3) THEN DD1.AC_DocH_ID" & vbCrLf
                Str1 &= vbTab & "WHEN A.TR_Fix_ChequePayAction_ID = 2 THEN DD2.AC_DocH_ID" & vbCrLf
                Str1 &= vbTab & "WHEN A.TR_Fix_ChequePayAction_ID = 4 THEN DD3.AC_DocH_ID" & vbCrLf
                Str1 &= vbTab & "WHEN A.TR_Fix_ChequePayAction_ID = 5 THEN DD4.AC_DocH_ID" & vbCrLf
                Str1 &= "END AS AC_DocH_ID" & vbCrLf
                Str1 &= ",CASE " & vbCrLf
                Str1 &= vbTab & "WHEN A.TR_Fix_ChequePayAction_ID IN(1,3) THEN DH1.DocNo" & vbCrLf
                Str1 &= vbTab & "WHEN A.TR_Fix_ChequePayAction_ID = 2 THEN DH2.DocNo" & vbCrLf
                Str1 &= vbTab & "WHEN A.TR_Fix_ChequePayAction_ID = 4 THEN DH3.DocNo" & vbCrLf
                Str1 &= vbTab & "WHEN A.TR_Fix_ChequePayAction_ID = 5 THEN DH4.DocNo" & vbCrLf
                Str1 &= "END AS DocNo" & vbCrLf
                Str1 &= ",CASE " & vbCrLf
                Str1 &= vbTab & "WHEN A.TR_Fix_ChequePayAction_ID IN(1,3) THEN FY1.RowName" & vbCrLf
                Str1 &= vbTab & "WHEN A.TR_Fix_ChequePayAction_ID = 2 THEN FY2.RowName" & vbCrLf
                Str1 &= vbTab & "WHEN A.TR_Fix_ChequePayAction_ID = 4 THEN FY3.RowName" & vbCrLf
                Str1 &= vbTab & "WHEN A.TR_Fix_ChequePayAction_ID = 5 THEN FY4.RowName" & vbCrLf
                Str1 &= "END AS AC_FinancialYear_ID_N" & vbCrLf
                Str1 &= ",U1.RowName AS InsertedBy_N" & vbCrLf
                Str1 &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
                ' A is the detail table; every other table is optional information joined onto
                ' each detail row.
                Str1 &= "FROM TR_ChequePayD A " & vbCrLf
                Str1 &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                Str1 &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
                Str1 &= "LEFT JOIN TR_Fix_ChequePayAction FCPA ON A.TR_Fix_ChequePayAction_ID = FCPA.RowID" & vbCrLf
                Str1 &= "LEFT JOIN TR_Fix_ChequeType FCT ON A.TR_Fix_ChequeType_ID = FCT.RowID" & vbCrLf
                Str1 &= "LEFT JOIN TR_GuarantyType FGT ON A.TR_GuarantyType_ID = FGT.RowID" & vbCrLf
                Str1 &= "LEFT JOIN TR_GuarantyTypeObverse FGTO ON A.TR_GuarantyTypeObverse_ID = FGTO.RowID" & vbCrLf
                Str1 &= "LEFT JOIN GN_Person P ON A.GN_Person_ID = P.RowID" & vbCrLf
                Str1 &= "LEFT JOIN TR_RecPayH RPH ON A.TR_RecPayH_ID = RPH.RowID" & vbCrLf
                Str1 &= "LEFT JOIN TR_Fix_RecPayType FRPT ON RPH.TR_Fix_RecPayType_ID = FRPT.RowID" & vbCrLf
                ' Each AC_DocD join repeats the action condition of its CASE branch, so at most
                ' one of DD1 to DD4 can match a given detail row. The line must point back to this
                ' row through AutoDocID and carry AutoDoc_Recognition = 1. If several AC_DocD
                ' lines match, the detail row appears once per matching line.
                Str1 &= "LEFT JOIN AC_DocD DD1 ON A.RowID = DD1.AutoDocID AND DD1.AC_Fix_AutoDoc_ID = 1 AND DD1.AutoDoc_Recognition = 1 AND A.TR_Fix_ChequePayAction_ID IN(1,3)" & vbCrLf
                Str1 &= "LEFT JOIN AC_DocD DD2 ON A.RowID = DD2.AutoDocID AND DD2.AC_Fix_AutoDoc_ID = 2 AND DD2.AutoDoc_Recognition = 1 AND A.TR_Fix_ChequePayAction_ID = 2" & vbCrLf
                Str1 &= "LEFT JOIN AC_DocD DD3 ON A.RowID = DD3.AutoDocID AND DD3.AC_Fix_AutoDoc_ID = 10 AND DD3.AutoDoc_Recognition = 1 AND A.TR_Fix_ChequePayAction_ID = 4" & vbCrLf
                Str1 &= "LEFT JOIN AC_DocD DD4 ON A.RowID = DD4.AutoDocID AND DD4.AC_Fix_AutoDoc_ID = 11 AND DD4.AutoDoc_Recognition = 1 AND A.TR_Fix_ChequePayAction_ID = 5" & vbCrLf
                ' Document headers and then financial years are reached only through the matched
                ' AC_DocD line. When no line matched, all of these columns stay NULL.
                Str1 &= "LEFT JOIN AC_DocH DH1 ON DD1.AC_DocH_ID = DH1.RowID" & vbCrLf
                Str1 &= "LEFT JOIN AC_DocH DH2 ON DD2.AC_DocH_ID = DH2.RowID" & vbCrLf
                Str1 &= "LEFT JOIN AC_DocH DH3 ON DD3.AC_DocH_ID = DH3.RowID" & vbCrLf
                Str1 &= "LEFT JOIN AC_DocH DH4 ON DD4.AC_DocH_ID = DH4.RowID" & vbCrLf
                Str1 &= "LEFT JOIN AC_FinancialYear FY1 ON DH1.AC_FinancialYear_ID = FY1.RowID" & vbCrLf
                Str1 &= "LEFT JOIN AC_FinancialYear FY2 ON DH2.AC_FinancialYear_ID = FY2.RowID" & vbCrLf
                Str1 &= "LEFT JOIN AC_FinancialYear FY3 ON DH3.AC_FinancialYear_ID = FY3.RowID" & vbCrLf
                Str1 &= "LEFT JOIN AC_FinancialYear FY4 ON DH4.AC_FinancialYear_ID = FY4.RowID" & vbCrLf
                ' The header filter is inside the inner query and bound as a parameter; only the
                ' caller's Where_ text is appended outside it.
                Str1 &= "WHERE (A.TR_ChequePayH_ID = @TR_ChequePayH_ID)" & vbCrLf
                Str1 &= "" & vbCrLf

                Dim Str2 As String = ""
                ' READ UNCOMMITTED applies to this connection's statements, so the query can see
                ' rows that other transactions have not committed yet, and it is not blocked by
                ' their locks.
                Str2 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Str2 &= "SELECT * FROM " & vbCrLf
                ' Wrapping the query as derived table Q lets Where_ refer to computed aliases such
                ' as GN_Person_ID_N or DocNo, which a WHERE clause on the inner query could not
                ' use.
                Str2 &= "(" & Str1 & ")Q" & vbCrLf
                Str2 &= "WHERE (1=1) " & vbCrLf
                ' Where_ is appended after "WHERE (1=1)", so it must be empty or begin with a
                ' connector such as "AND ...".
                Str2 &= Where_ & vbCrLf
                Str2 &= "" & vbCrLf

                Cn.Open()
                With SqlCmd
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = Str2
                    ' Only the header id is bound as a parameter; Where_ becomes part of the
                    ' command text as given.
                    .Parameters.AddWithValue("@TR_ChequePayH_ID", TR_ChequePayH_ID_)
                End With

                Da.SelectCommand = SqlCmd
                Da.Fill(Ds)

            Catch SqlExp As SqlException
                Msg.ErrSql(Msg.GetFarsiException(SqlExp))
            Finally
                SqlCmd.Dispose()
                Da.Dispose()
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            ' Same result contract as Select_By_RowID: an empty DataTable if the query failed,
            ' otherwise the filled table.
            If Ds.Tables.Count = 0 Then Return New DataTable
            Return Ds.Tables(0)

        End Function

        ''' <summary>
        ''' حداقل شماره ردیف رکوردهای یک چکهای پرداختنی - سرفصل را تعیین می نماید
        ''' </summary>
        ''' <param name="TR_ChequePayH_ID_">شماره یکتای چکهای پرداختنی - سرفصل</param>
        Public Function Get_Min_RowID(ByVal TR_ChequePayH_ID_ As Long) As Long
            ' Returns the smallest detail RowID under a header, which is its earliest inserted
            ' detail row. Returns -1 when the header has no details or the query fails.
            Dim Rtn As Long = -1
            Dim Cn As New SqlConnection(CnString)
            Dim SqlCmd As New SqlCommand
            Try
                Dim Str As String = ""
                Str &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                ' MIN over no rows yields a single NULL, which the numeric conversion below turns
                ' into -1.
                Str &= "SELECT MIN(A.RowID) " & vbCrLf
                Str &= "FROM TR_ChequePayD A" & vbCrLf
                Str &= "WHERE (A.TR_ChequePayH_ID = @TR_ChequePayH_ID)" & vbCrLf
                Str &= "" & vbCrLf

                Cn.Open()
                With SqlCmd
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = Str
                    .Parameters.AddWithValue("@TR_ChequePayH_ID", TR_ChequePayH_ID_)
                End With

                ' ExecuteScalar takes the first column of the first row; the -1 fallback covers
                ' NULL or a missing result.
                Rtn = WelmeviaLibrary.WelmeviaValidation.GetNumericValue(SqlCmd.ExecuteScalar, -1)

            Catch SqlExp As SqlException
                ' Here and in the other Get_ methods, errors are recorded in PublicVariables.Err_
                ' instead of being shown. Callers such as Insert_ check Err_.ErrDesc to tell a
                ' failure apart from a legitimate -1. The general Exception branch takes its
                ' description from the Err object.
                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_Min_RowID"
                End With
            Catch Exp As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_Min_RowID"
                End With
            Finally
                ' The command is only released by reference here. The connection is closed
                ' whenever it was opened, including after an error.
                SqlCmd = Nothing
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try

            Return Rtn
        End Function

        ''' <summary>
        ''' حداکثر شماره ردیف رکوردهای یک چکهای پرداختنی - سرفصل را تعیین می نماید
        ''' </summary>
        ''' <param name="TR_ChequePayH_ID_">شماره یکتای چکهای پرداختنی - سرفصل</param>
        Public Function Get_Max_RowID(ByVal TR_ChequePayH_ID_ As Long) As Long
            ' Returns the largest detail RowID under a header, or -1 when it has none or the query
            ' fails. Insert_ uses this value as the new row's TR_ChequePayD_ID, so a change here
            ' changes how detail rows are chained.
            Dim Rtn As Long = -1
            Dim Cn As New SqlConnection(CnString)
            Dim SqlCmd As New SqlCommand
            Try
                Dim Str As String = ""
                Str &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                ' MAX over no rows yields NULL, which becomes -1 below, the value Insert_ turns
                ' into a NULL TR_ChequePayD_ID.
                Str &= "SELECT MAX(A.RowID) " & vbCrLf
                Str &= "FROM TR_ChequePayD A" & vbCrLf
                Str &= "WHERE (A.TR_ChequePayH_ID = @TR_ChequePayH_ID)" & vbCrLf
                Str &= "" & vbCrLf

                Cn.Open()
                With SqlCmd
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = Str
                    .Parameters.AddWithValue("@TR_ChequePayH_ID", TR_ChequePayH_ID_)
                End With

                ' The -1 fallback also applies after a caught exception, because Rtn keeps its
                ' initial value.
                Rtn = WelmeviaLibrary.WelmeviaValidation.GetNumericValue(SqlCmd.ExecuteScalar, -1)

            Catch SqlExp As SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_Max_RowID"
                End With
            Catch Exp As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_Max_RowID"
                End With
            Finally
                SqlCmd = Nothing
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try

            Return Rtn
        End Function

        ''' <summary>
        ''' شمارش تعداد رکوردهای یک چکهای پرداختنی - سرفصل را تعیین می نماید
        ''' </summary>
        ''' <param name="TR_ChequePayH_ID_">شماره یکتای چکهای پرداختنی - سرفصل</param>
        Public Function Get_Count_RowID(ByVal TR_ChequePayH_ID_ As Long) As Long
            ' Counts the detail rows of a header. Unlike the min and max lookups, a header with no
            ' rows gives 0; -1 appears only after an error recorded in Err_.
            Dim Rtn As Long = -1
            Dim Cn As New SqlConnection(CnString)
            Dim SqlCmd As New SqlCommand
            Try
                Dim Str As String = ""
                Str &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                ' COUNT(A.RowID) never returns NULL, so an existing header with no details yields
                ' 0 here.
                Str &= "SELECT COUNT(A.RowID) " & vbCrLf
                Str &= "FROM TR_ChequePayD A" & vbCrLf
                Str &= "WHERE (A.TR_ChequePayH_ID = @TR_ChequePayH_ID)" & vbCrLf
                Str &= "" & vbCrLf

                Cn.Open()
                With SqlCmd
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = Str
                    .Parameters.AddWithValue("@TR_ChequePayH_ID", TR_ChequePayH_ID_)
                End With

                ' Same fallback conversion as the min and max lookups, kept for the failure path.
                Rtn = WelmeviaLibrary.WelmeviaValidation.GetNumericValue(SqlCmd.ExecuteScalar, -1)

            Catch SqlExp As SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_Count_RowID"
                End With
            Catch Exp As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_Count_RowID"
                End With
            Finally
                SqlCmd = Nothing
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try

            Return Rtn
        End Function

        ''' <summary>
        ''' انتخاب جهت تولید سند حسابداری
        ''' </summary>
        ''' <param name="TR_Fix_ChequePayAction_IDs_">جدا شده با کاما</param>
        Public Function Select_For_AutoDoc(ByVal TR_Fix_ChequePayAction_IDs_ As String, ByVal Where_ As String) As DataTable
            ' Lists detail rows of the current company that still need an accounting document. A
            ' row qualifies only if it has no AC_DocD line of the auto-document kind matching the
            ' requested actions and no TR_RecPayH link. Returns an empty table, with the error
            ' recorded in Err_, if anything fails.
            Dim Rtn As New DataTable
            Dim Ds As New DataSet
            Dim Da As New SqlDataAdapter
            Dim Cn As New SqlConnection(CnString)
            Dim SqlCmd As New SqlCommand
            Try

                Dim Str1 As String = ""
                ' Unlike Select_All, the result also includes header data (FDate1, IsTodayCheque,
                ' Babat, header description), the coffer and the bank account reached through
                ' cheque book page and cheque book.
                Str1 &= "SELECT A.RowID" & vbCrLf
                Str1 &= ",A.FDate" & vbCrLf
                Str1 &= ",A.RowDesc" & vbCrLf
                Str1 &= ",A.TR_ChequePayD_ID" & vbCrLf
                Str1 &= ",FCPA.StatusName" & vbCrLf
                Str1 &= ",CPH.FDate1" & vbCrLf
                Str1 &= ",A.FDate2 " & vbCrLf
                Str1 &= ",CPH.IsTodayCheque " & vbCrLf
                Str1 &= ",CPH.Babat " & vbCrLf
                Str1 &= ",A.Tot " & vbCrLf
                Str1 &= ",CPH.RowDesc AS TR_ChequePayH_RowDesc" & vbCrLf
                Str1 &= ",P.RowCode AS GN_Person_ID_C" & vbCrLf
                Str1 &= ",P.RowName AS GN_Person_ID_N" & vbCrLf
                Str1 &= ",C.RowName AS TR_Coffer_ID_N" & vbCrLf
                Str1 &= ",CBP.Serial" & vbCrLf
                Str1 &= ",BA.RowCode AS TR_BankAccount_ID_C" & vbCrLf
                Str1 &= ",BA.RowName AS TR_BankAccount_ID_N" & vbCrLf
                Str1 &= ",U1.RowName AS InsertedBy_N" & vbCrLf
                Str1 &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
                Str1 &= "FROM TR_ChequePayD A " & vbCrLf
                Str1 &= "LEFT JOIN TR_ChequePayH CPH ON A.TR_ChequePayH_ID = CPH.RowID" & vbCrLf
                Str1 &= "LEFT JOIN TR_Fix_ChequePayAction FCPA ON A.TR_Fix_ChequePayAction_ID = FCPA.RowID" & vbCrLf
                Str1 &= "LEFT JOIN GN_Person P ON A.GN_Person_ID = P.RowID" & vbCrLf
                Str1 &= "LEFT JOIN TR_Coffer C ON CPH.TR_Coffer_ID = C.RowID" & vbCrLf
                Str1 &= "LEFT JOIN TR_ChequeBookPage CBP ON CPH.TR_ChequeBookPage_ID = CBP.RowID" & vbCrLf
                Str1 &= "LEFT JOIN TR_ChequeBook CB ON CBP.TR_ChequeBook_ID = CB.RowID" & vbCrLf
                Str1 &= "LEFT JOIN TR_BankAccount BA ON CB.TR_BankAccount_ID = BA.RowID" & vbCrLf
                Str1 &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
                Str1 &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
                ' The action list must match one of these strings exactly to choose the document
                ' kind. "1,3" checks AC_Fix_AutoDoc_ID 1, "2" checks 2, "4" checks 10 and "5"
                ' checks 11, the same pairs Select_All uses. "1, 3" with a space matches no case.
                Select Case TR_Fix_ChequePayAction_IDs_
                    Case "1,3"
                        Str1 &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 1 AND DD.AutoDoc_Recognition = 1" & vbCrLf
                    Case "2"
                        Str1 &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 2 AND DD.AutoDoc_Recognition = 1" & vbCrLf
                    Case "4"
                        Str1 &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 10 AND DD.AutoDoc_Recognition = 1" & vbCrLf
                    Case "5"
                        Str1 &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 11 AND DD.AutoDoc_Recognition = 1" & vbCrLf
                    ' For any other list, the join condition is never true, so DD.RowID is always
                    ' NULL and no row is excluded as already posted.
                    Case Else
                        Str1 &= "LEFT JOIN AC_DocD DD ON 1 = 0" & vbCrLf
                End Select
                ' Keeps only rows with no matching AC_DocD line, i.e. rows not yet posted for this
                ' document kind.
                Str1 &= "WHERE (DD.RowID IS NULL)" & vbCrLf
                Str1 &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
                ' Rows linked to a TR_RecPayH are left out regardless of action.
                Str1 &= "AND (A.TR_RecPayH_ID IS NULL)" & vbCrLf
                ' Each comma-separated id becomes its own integer parameter. "1,3" gives
                ' @TR_Fix_ChequePayAction_ID0 = 1 and @TR_Fix_ChequePayAction_ID1 = 3, filtered as
                ' IN(@TR_Fix_ChequePayAction_ID0,@TR_Fix_ChequePayAction_ID1). A blank list adds
                ' no action filter at all.
                If TR_Fix_ChequePayAction_IDs_.Trim.Length > 0 Then
                    Dim ActionIDs() As String = TR_Fix_ChequePayAction_IDs_.Split(","c)
                    Dim ParamNames As String = ""
                    For I As Integer = 0 To ActionIDs.Length - 1
                        Dim ParamName As String = "@TR_Fix_ChequePayAction_ID" & I
                        ' Integer.Parse throws a FormatException on a non-numeric entry, such as
                        ' the empty piece in "1,,3". The general catch records it in Err_ and the
                        ' method returns an empty table.
                        SqlCmd.Parameters.AddWithValue(ParamName, Integer.Parse(ActionIDs(I).Trim))
                        If I > 0 Then ParamNames &= ","
                        ParamNames &= ParamName
                    Next
                    Str1 &= "AND (A.TR_Fix_ChequePayAction_ID IN(" & ParamNames & ") )" & vbCrLf
                End If
                Str1 &= "" & vbCrLf

                Dim Str2 As String = ""
                Str2 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Str2 &= "SELECT * FROM " & vbCrLf
                Str2 &= "(" & Str1 & ")Q" & vbCrLf
                Str2 &= "WHERE (1=1) " & vbCrLf
                ' As in Select_All, Where_ filters the wrapped result Q and must be empty or start
                ' with a connector such as "AND".
                Str2 &= Where_ & vbCrLf
                Str2 &= "" & vbCrLf

                Cn.Open()
                With SqlCmd
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = Str2
                    ' The company filter always comes from the logged-in session; callers cannot
                    ' select another company's rows.
                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                End With

                Da.SelectCommand = SqlCmd
                Da.Fill(Ds)
                ' Reached only after a successful Fill, so the first table exists here; on error
                ' Rtn stays the empty table created at declaration.
                Rtn = Ds.Tables(0)

            Catch SqlExp As SqlException
                With PublicVariables.Err_
                    .ErrDesc = SqlExp.Message
                    .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
                End With
            Catch Exp As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
                End With
            Finally
                SqlCmd.Dispose()
                Da.Dispose()
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            Return Rtn
        End Function

        ''' <summary>
        ''' متد بازیابی شماره سند غیرنقدی از جزئیات چک پرداختنی
        ''' </summary>
        ''' <param name="RowID_">شماره یکتا جزئیات</param>
        ''' <returns>شماره سند غیرنقدی</returns>
        Public Function Get_TR_RecPayH(ByVal RowID_ As Long) As Long
            ' Reads the row through Select_By_RowID and returns its TR_RecPayH_ID. Returns -1 when
            ' the row is missing, the column is NULL or the read failed.
            Dim Rtn As Long = -1
            Dim Tbl As DataTable

            Tbl = Select_By_RowID(RowID_)
            If Tbl.Rows.Count > 0 Then
                ' The -1 fallback covers a DBNull column value, the normal state of rows never
                ' linked to a TR_RecPayH.
                Rtn = WelmeviaLibrary.WelmeviaValidation.GetNumericValue(Tbl.Rows(0)(TR_RecPayH_ID), -1)
            End If

            Return Rtn
        End Function

        ''' <summary>
        ''' سرگروه چک پرداختنی که این جزئیات از آن است؛ اگر یافت نشود -1
        ''' </summary>
        Public Function Get_TR_ChequePayH_ID(ByVal RowID_ As Long) As Long
            ' Same lookup pattern as Get_TR_RecPayH, returning the header id, or -1 if the row is
            ' not found.
            Dim Rtn As Long = -1
            Dim Tbl As DataTable = Select_By_RowID(RowID_)
            If Tbl.Rows.Count > 0 Then
                Rtn = WelmeviaLibrary.WelmeviaValidation.GetNumericValue(Tbl.Rows(0)(TR_ChequePayH_ID), -1)
            End If
            Return Rtn
        End Function

        ''' <summary>
        ''' حساب بانکی دسته چکی که برگه چک پرداختی از آن است؛ اگر یافت نشود -1
        ''' </summary>
        Public Function Get_TR_BankAccount_ID(ByVal RowID_ As Long) As Long
            ' Follows the detail row to its header, the cheque book page, the cheque book and the
            ' bank account. Returns -1 if any link is missing or a SqlException is reported.
            Dim Rtn As Long = -1
            Dim Cn As New SqlConnection(CnString)
            Dim SqlCmd As New SqlCommand
            Try
                Dim Str1 As String = ""
                Str1 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                Str1 &= "SELECT CB.TR_BankAccount_ID" & vbCrLf
                Str1 &= "FROM TR_ChequePayD A" & vbCrLf
                ' These are INNER JOINs, so a header without a cheque book page, or a page without
                ' a book, produces no row. ExecuteScalar then returns Nothing and the result is
                ' -1.
                Str1 &= "INNER JOIN TR_ChequePayH CPH ON A.TR_ChequePayH_ID = CPH.RowID" & vbCrLf
                Str1 &= "INNER JOIN TR_ChequeBookPage CBP ON CPH.TR_ChequeBookPage_ID = CBP.RowID" & vbCrLf
                Str1 &= "INNER JOIN TR_ChequeBook CB ON CBP.TR_ChequeBook_ID = CB.RowID" & vbCrLf
                Str1 &= "WHERE (A.RowID = @RowID)" & vbCrLf

                Cn.Open()
                With SqlCmd
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = Str1
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With
                ' The numeric fallback is -1, and CLng converts the result to the method's Long
                ' return type.
                Rtn = CLng(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(SqlCmd.ExecuteScalar, -1))

            Catch SqlExp As SqlException
                Msg.ErrSql(Msg.GetFarsiException(SqlExp))
            Finally
                SqlCmd.Dispose()
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            Return Rtn
        End Function

        ''' <summary>
        ''' بررسی می نماید که آیا رکورد انتخاب شده اجازه ویرایش دارد یا خیر
        ''' </summary>
        ''' <param name="RowID_">شماره ردیف</param>
        ''' <param name="IsShowErrMsg_">آیا پیغام خطا نشان داده شود یا خیر</param>
        ''' <returns>اگر اجازه ویرایش داشت پس مثبت می گردد</returns>
        Public Function CanEdit(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
            ' Decides whether a detail row may be edited. It refuses when the row is missing, when
            ' the accounting document for its action is locked, or when that document belongs to
            ' another financial year. The reason goes into Err_.ErrDesc and is shown only when
            ' IsShowErrMsg_ is True.
            Dim Rtn As Boolean = False
            ' Cleared first so that a True result leaves Err_ empty, and a False result leaves
            ' only the reason set by this call.
            PublicVariables.Err_.ClearErr()

            ' A fresh instance is enough because Select_By_RowID uses its own connection; the
            ' transaction of the current instance plays no part in this check.
            Dim TR_ChequePayD_ As New TR_ChequePayD
            Dim Tbl As DataTable = TR_ChequePayD_.Select_By_RowID(RowID_)

            Dim TR_Fix_ChequePayAction_ID_ As Integer = -1
            Dim TR_ChequePayH_ID_ As Long = -1
            ' The action decides which auto-document kind to look up below. The header id is read
            ' from the row as well.
            If Tbl.Rows.Count > 0 Then
                TR_Fix_ChequePayAction_ID_ = WelmeviaLibrary.WelmeviaValidation.GetNumericValue(Tbl.Rows(0)(TR_Fix_ChequePayAction_ID), -1)
                TR_ChequePayH_ID_ = WelmeviaLibrary.WelmeviaValidation.GetNumericValue(Tbl.Rows(0)(TR_ChequePayH_ID), -1)
            Else
                ' A missing row is refused outright; no document checks are made.
                PublicVariables.Err_.ErrDesc = "عملیات انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد"
                GoTo ExitPart
            End If

            Dim AC_DocD_ As New Accounting.AC_DocD
            Dim AC_DocH_ As New Accounting.AC_DocH
            Dim AC_DocH_ID_ As Long = -1
            ' Maps the action to the auto-document kind with the same grouping as Select_All: 1
            ' and 3 together, then 2, 4 and 5 each separately. Get_AC_DocH_ID is given the detail
            ' RowID, which matches AutoDocID in the queries of this class.
            Select Case TR_Fix_ChequePayAction_ID_
                Case 1, 3
                    AC_DocH_ID_ = AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.Treasury_Cheque_Pay_Act_1_Cash, RowID_)
                Case 2
                    AC_DocH_ID_ = AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.Treasury_Cheque_Pay_Act_2_Collect, RowID_)
                Case 4
                    AC_DocH_ID_ = AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.Treasury_Cheque_Pay_Act_4_Return_to_Seller, RowID_)
                Case 5
                    AC_DocH_ID_ = AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.Treasury_Cheque_Pay_Act_5_Change_Guaranty, RowID_)
                ' Action 6, like any action not listed, leaves AC_DocH_ID_ at -1. The document
                ' checks below are then skipped and the row counts as editable.
                Case 6
            End Select

            ' Without a posted document there is nothing to protect, so only rows with a found
            ' document header go through the lock and year checks.
            If AC_DocH_ID_ <> -1 Then
                Dim Tbl_DocH As DataTable = AC_DocH_.Select_By_RowID(AC_DocH_ID_)
                Dim AC_FinancialYear_ID_ As Long = -1
                If Tbl_DocH.Rows.Count > 0 Then
                    ' If the document header row cannot be read, the year stays -1. That differs
                    ' from the current year, so the edit is refused below.
                    AC_FinancialYear_ID_ = WelmeviaLibrary.WelmeviaValidation.GetNumericValue(Tbl_DocH.Rows(0)("AC_FinancialYear_ID"), -1)
                End If

                ' The lock check runs before the year check, so a locked document is reported as
                ' locked even if it also belongs to another year.
                If ERP_DatabaseLayer.General.Functions.IsLocked(ERP_Common.Enums.GN_Fix_LockedRecordsType.Accounting_Doc, AC_DocH_ID_, False) Then
                    PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                    GoTo ExitPart
                ElseIf AC_FinancialYear_ID_ <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                    PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان ویرایش وجود ندارد"
                    GoTo ExitPart
                End If
            End If

            Rtn = True

ExitPart:
            ' Every refusal path jumps here with ErrDesc set. Err_.MsgErr shows it only when the
            ' edit is refused and the caller asked for messages; otherwise the caller can read
            ' Err_.ErrDesc itself.
            If Not Rtn And IsShowErrMsg_ Then PublicVariables.Err_.MsgErr()
            Return Rtn
        End Function

    End Class
End Namespace
