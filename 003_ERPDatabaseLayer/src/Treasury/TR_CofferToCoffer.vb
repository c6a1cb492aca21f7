' Reads and writes TR_CofferToCoffer rows, each of which moves an amount Tot from coffer
' TR_Coffer_ID_From to coffer TR_Coffer_ID_To. It also checks whether such a row may still be
' edited or deleted. Insert_, Update_ and Delete_ run on the Connection and Transaction the caller
' assigns, so several writes can share one transaction, while the select, numbering and uniqueness
' methods open and close their own connection from PublicVariables.CnString. The company ID and
' user ID come from PublicVariables, so inserts and queries are scoped to the current company. The
' data-access methods catch their own exceptions, write them to PublicVariables.Err_ and return
' False, an empty table or a default value, and CanEdit and CanDelete build on Select_By_RowID and
' the accounting classes.
Imports ERP_Common
Imports WelmeviaLibrary.WelmeviaSQL

Namespace Treasury
    Public Class TR_CofferToCoffer

#Region " Class Member Declarations "
        ''' <summary>
        ''' Prefixed to the method name to form Err_.ErrRutine in every catch block, for example
        ''' ClassFullName_ &amp; "Insert_".
        ''' </summary>
        Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_CofferToCoffer."
        ''' <summary>
        ''' Passed to every Sql_Builder call as the target table, and used as the name of the empty
        ''' placeholder table the select methods return when Fill produced nothing.
        ''' </summary>
        Public Const TableName_ As String = "TR_CofferToCoffer"
        ''' <summary>
        ''' These constants hold column names. Insert_ and Update_ pair them by position with
        ''' values, and Get_TR_RecPayH reads the TR_RecPayH_ID column through its constant.
        ''' </summary>
        Public Const RowID = "RowID"
        Public Const GN_Company_ID = "GN_Company_ID"
        Public Const TR_Coffer_ID_From = "TR_Coffer_ID_From"
        Public Const TR_Coffer_ID_To = "TR_Coffer_ID_To"
        Public Const TR_RecPayH_ID = "TR_RecPayH_ID"
        Public Const DocNo = "DocNo"
        Public Const Tot = "Tot"
        Public Const FDate = "FDate"
        Public Const Babat = "Babat"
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
#End Region

#Region " Constructor And Destructor "
        ''' <summary>
        ''' Use this constructor for the write methods. The caller owns both objects: this class
        ''' never opens, commits, rolls back or closes them, so the connection must already be open
        ''' before Insert_, Update_ or Delete_ runs.
        ''' </summary>
        Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
            Transaction_ = _Transaction
            Connection_ = _Connection
        End Sub
        ''' <summary>
        ''' Leaves Connection and Transaction as Nothing, which is enough for the select, numbering
        ''' and check methods. Assign Connection before any write, or ExecuteNonQuery fails and the
        ''' write returns False with the error stored in Err_.
        ''' </summary>
        Public Sub New()
        End Sub
#End Region

#Region " Class Property Declarations "
        ''' <summary>
        ''' Attached to every write command and may be Nothing when the caller works without a
        ''' transaction. When it is set, ADO.NET requires it to belong to Connection_.
        ''' </summary>
        Private Transaction_ As SqlClient.SqlTransaction
        Public Property Transaction() As SqlClient.SqlTransaction
            Get
                Return Transaction_
            End Get
            Set(ByVal Value As SqlClient.SqlTransaction)
                Transaction_ = Value
            End Set
        End Property

        ''' <summary>
        ''' Only the write methods use this connection, while every reading method opens a fresh one
        ''' from PublicVariables.CnString.
        ''' </summary>
        Private Connection_ As SqlClient.SqlConnection
        Public Property Connection() As SqlClient.SqlConnection
            Get
                Return Connection_
            End Get
            Set(ByVal Value As SqlClient.SqlConnection)
                Connection_ = Value
            End Set
        End Property
#End Region

#Region " Insert Method "
        ''' <summary>
        ''' Insert new row in TR_CofferToCoffer Table
        ''' </summary>
        ''' <param name="TR_Coffer_ID_From_">Enter TR_Coffer_ID_From Value</param>
        ''' <param name="TR_Coffer_ID_To_">Enter TR_Coffer_ID_To Value</param>
        ''' <param name="Tot_">Enter Tot Value</param>
        ''' <param name="Babat_">Enter Babat Value</param>
        ''' <param name="FDate_">Enter FDate Value</param>
        ''' <param name="DocNo_">Enter DocNo Value</param>
        ''' <param name="RowDesc_">Enter RowDesc Value</param>
        ''' <returns>Boolean Value (IsSucceed)</returns>
        Public Function Insert_(ByVal TR_Coffer_ID_From_ As Long, _
                                ByVal TR_Coffer_ID_To_ As Long, _
                                ByVal Tot_ As Decimal, _
                                ByVal Babat_ As String, _
                                ByVal FDate_ As String, _
                                ByVal DocNo_ As Long, _
                                ByVal RowDesc_ As String, _
                                ByVal TR_RecPayH_ID_ As Object, _
                                ByVal UniqueIdentifierValue_ As String) As Boolean

            ' Stays False unless ExecuteNonQuery runs and reports at least one row, so any caught
            ' exception yields False.
            Dim IsSucceed As Boolean = False
            Dim Cmd As New SqlClient.SqlCommand

            Try
                Dim FarsiDate As String
                Dim ColumnsName() As Object
                Dim ColumnsValue() As Object

                Dim Time As String
                Dim GN_Company_ID_ As Integer
                Dim InsertedBy_ As Integer
                Dim Rows_Affected As Integer

                ' -1 is the caller's marker for no receipt/payment header, and it is stored as
                ' DBNull so the column is NULL. Select_For_AutoDoc relies on that NULL
                ' (A.TR_RecPayH_ID IS NULL), and Get_TR_RecPayH maps a NULL back to -1.
                If TR_RecPayH_ID_ = -1 Then
                    TR_RecPayH_ID_ = System.DBNull.Value
                End If

                ' Company and inserting user are not parameters but are read from PublicVariables,
                ' so both must be set before inserting. The same company ID filters Select_All,
                ' Get_New_DocNo and IsUnique_DocNo, so a row saved under another company is
                ' invisible to them.
                GN_Company_ID_ = PublicVariables.CurrentCompanyInfo_.RowID
                '========================================================================
                InsertedBy_ = PublicVariables.CurrentUserInfo_.RowID

                '========================================================================
                FarsiDate = WelmeviaLibrary.FarsiDate.strFarsiDate
                Time = WelmeviaLibrary.Common.Common.MyFormatTime()

                ' ColumnsName and ColumnsValue are parallel arrays: the n-th name receives the
                ' n-th value. Adding or removing a column means editing both at the same position.
                ' For example, the 10th name, TR_RecPayH_ID, takes TR_RecPayH_ID_, which may now
                ' be DBNull.
                ColumnsName = {GN_Company_ID, _
                               TR_Coffer_ID_From, _
                               TR_Coffer_ID_To, _
                               Tot, _
                               Babat, _
                               FDate, _
                               DocNo, _
                               RowDesc, _
                               UniqueIdentifierValue, _
                               TR_RecPayH_ID, _
                               InsertedBy, _
                               FDateInsert, _
                               FTimeInsert _
                              }

                ColumnsValue = {GN_Company_ID_, _
                                TR_Coffer_ID_From_, _
                                TR_Coffer_ID_To_, _
                                Tot_, _
                                Babat_, _
                                FDate_, _
                                DocNo_, _
                                RowDesc_, _
                                UniqueIdentifierValue_, _
                                TR_RecPayH_ID_, _
                                InsertedBy_, _
                                FarsiDate, _
                                Time _
                               }
                '========================================================================
                Cmd = Sql_Builder.Build_Insert_Command(TableName_, ColumnsName, ColumnsValue)

                ' The command built by Sql_Builder gets the caller's connection and transaction
                ' here. Nothing opens the connection, so it must already be open.
                With Cmd
                    .Connection = Connection_
                    .Transaction = Transaction_

                    Rows_Affected = Cmd.ExecuteNonQuery()
                    If Rows_Affected > 0 Then IsSucceed = True
                End With

            Catch ex As SqlClient.SqlException
                ' For SQL errors, ErrNumber joins the VB Err.Number and SqlException.ErrorCode
                ' with a slash, and ErrRutine names this class and method.
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Catch ex As Exception
                ' Catches everything else, including an InvalidOperationException when Connection_
                ' is Nothing or closed.
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Insert_"
                End With
            Finally
                ' Disposes whichever command Cmd holds last: the built one, or the initial empty
                ' one if building failed. The caller's connection is left open.
                Cmd.Dispose()
            End Try
            Insert_ = IsSucceed
        End Function
#End Region

#Region " Update Method "
        ''' <summary>
        ''' update specific row in TR_CofferToCoffer Table
        ''' </summary>
        ''' <param name="TR_Coffer_ID_From_">Enter TR_Coffer_ID_From Value</param>
        ''' <param name="TR_Coffer_ID_To_">Enter TR_Coffer_ID_To Value</param>
        ''' <param name="Tot_">Enter Tot Value</param>
        ''' <param name="Babat_">Enter Babat Value</param>
        ''' <param name="FDate_">Enter FDate Value</param>
        ''' <param name="DocNo_">Enter DocNo Value</param>
        ''' <param name="RowDesc_">Enter RowDesc Value</param>
        ''' <returns>Boolean Value(IsSucceed)</returns>
        Public Function Update_(ByVal RowID_ As Long, _
                                ByVal TR_Coffer_ID_From_ As Long, _
                                ByVal TR_Coffer_ID_To_ As Long, _
                                ByVal Tot_ As Decimal, _
                                ByVal Babat_ As String, _
                                ByVal FDate_ As String, _
                                ByVal DocNo_ As Long, _
                                ByVal RowDesc_ As String) As Boolean

            ' Same success rule as Insert_: False unless at least one row is affected.
            Dim IsSucceed As Boolean = False
            Dim Cmd As New SqlClient.SqlCommand

            Try
                Dim UpdatedBy_ As Integer
                Dim FarsiDate As String
                Dim Time As String
                Dim RowUpdateVersion_ As String
                Dim UpdateServerDateTime_ As String
                Dim ColumnsName() As Object
                Dim ColumnsValue() As Object

                Dim Rows_Affected As Integer

                '========================================================================
                UpdatedBy_ = PublicVariables.CurrentUserInfo_.RowID
                '========================================================================
                FarsiDate = WelmeviaLibrary.FarsiDate.strFarsiDate
                ' FDateUpdate and FTimeUpdate come from the client-side date and time helpers,
                ' while UpdateServerDateTime is expressed separately below.
                Time = WelmeviaLibrary.Common.Common.MyFormatTime()
                '========================================================================
                UpdateServerDateTime_ = "<<Sql_Keyword>> GETDATE() "
                ' This value and UpdateServerDateTime_ carry SQL expressions tagged with
                ' <<Sql_Keyword>>, not data. RowUpdateVersion + 1 turns a row at version 3 into 4.
                ' How the tag is turned into SQL rests with Sql_Builder.Build_Update_Command.
                RowUpdateVersion_ = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
                '========================================================================
                ColumnsName = {TR_Coffer_ID_From, _
                               TR_Coffer_ID_To, _
                               Tot, _
                               Babat, _
                               FDate, _
                               DocNo, _
                               RowDesc, _
                               UpdatedBy, _
                               FDateUpdate, _
                               FTimeUpdate, _
                               UpdateServerDateTime, _
                               RowUpdateVersion _
                              }

                ' Kept parallel to ColumnsName. GN_Company_ID, InsertedBy, TR_RecPayH_ID and
                ' UniqueIdentifierValue are absent from both lists, so an update never changes
                ' them.
                ColumnsValue = {TR_Coffer_ID_From_, _
                                TR_Coffer_ID_To_, _
                                Tot_, _
                                Babat_, _
                                FDate_, _
                                DocNo_, _
                                RowDesc_, _
                                UpdatedBy_, _
                                FarsiDate, _
                                Time, _
                                UpdateServerDateTime_, _
                                RowUpdateVersion_ _
                               }
                '========================================================================
                Cmd = Sql_Builder.Build_Update_Command(TableName_, ColumnsName, ColumnsValue, "(RowID = @RowID)")

                ' The filter passed to the builder names @RowID, which is bound below, so the
                ' update targets only the row with that RowID.
                With Cmd
                    .Connection = Connection_
                    .Transaction = Transaction_
                    .Parameters.AddWithValue("@RowID", RowID_)

                    Rows_Affected = Cmd.ExecuteNonQuery()
                    ' When RowID_ matches no row, Rows_Affected is 0 and the method returns False
                    ' without writing anything to Err_.
                    If Rows_Affected > 0 Then IsSucceed = True
                End With

            Catch ex As SqlClient.SqlException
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
                Cmd.Dispose()
            End Try
            Update_ = IsSucceed
        End Function
#End Region

#Region " Delete Method "
        ''' <summary>
        ''' Deletes by RowID alone, with no company condition, and does not call CanDelete itself,
        ''' so callers run that check first.
        ''' </summary>
        Public Function Delete_(ByVal RowID_ As Long) As Boolean
            Dim IsSucceed As Boolean = False
            Dim Cmd As New SqlClient.SqlCommand

            Try
                Dim ColumnsName() As Object
                Dim ColumnsValue() As Object
                Dim Rows_Affected As Integer

                '========================================================================
                ColumnsName = {RowID}
                ' One-element parallel arrays: Build_Delete_Command receives the condition column
                ' RowID paired with RowID_.
                ColumnsValue = {RowID_}
                '========================================================================
                Cmd = Sql_Builder.Build_Delete_Command(TableName_, ColumnsName, ColumnsValue)

                With Cmd
                    .Connection = Connection_
                    .Transaction = Transaction_

                    Rows_Affected = Cmd.ExecuteNonQuery()
                    ' Returns False when no row has that RowID, again without an Err_ entry.
                    If Rows_Affected > 0 Then IsSucceed = True
                End With

            Catch ex As SqlClient.SqlException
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
                Cmd.Dispose()
            End Try
            Delete_ = IsSucceed
        End Function
#End Region

#Region " Select Methods "
        ''' <summary>
        ''' Returns every column of one row, or an empty table. It uses its own connection rather
        ''' than Connection_ or Transaction_.
        ''' </summary>
        Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter
            Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim Cmd As New SqlClient.SqlCommand

            Try
                Cn.Open()

                ' The filter text references @RowID, which is bound on the next lines.
                Cmd = Sql_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")

                With Cmd
                    .Connection = Cn
                    .Parameters.AddWithValue("@RowID", RowID_)
                End With

                da.SelectCommand = Cmd
                ' Fill adds the result table to ds. If an exception is thrown earlier, ds keeps no
                ' tables.
                da.Fill(ds)
            Catch ex As SqlClient.SqlException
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
                Cmd.Dispose()
                da.Dispose()
                ' Closes only a connection that was actually opened, since Open itself may have
                ' failed.
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            ' A placeholder table with zero rows and zero columns keeps the return value non-null.
            ' Callers such as CanEdit and Get_TR_RecPayH test only Rows.Count.
            If ds.Tables.Count = 0 Then ds.Tables.Add(TableName_)
            Select_By_RowID = ds.Tables(0)
        End Function
        ''' <summary>
        ''' Lists the current company's rows in a date range, optionally narrowed by coffers and by
        ''' Where_. Where_ is appended as text after WHERE (1=1), so it must be empty or begin with
        ''' a connective such as AND.
        ''' </summary>
        Public Function Select_All(ByVal TR_Coffer_ID_From_ As Long, _
                                   ByVal TR_Coffer_ID_To_ As Long, _
                                   ByVal FDate1_ As String, _
                                   ByVal FDate2_ As String, _
                                   ByVal Where_ As String) As DataTable
            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter
            Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim Cmd As New SqlClient.SqlCommand

            Try
                Dim Sql As String
                Dim SqlKeyword As String

                ' The inner query adds coffer names, inserting and updating user names, a label
                ' for the linked receipt/payment header, and the linked accounting document number
                ' and financial year.
                Sql = ""
                Sql &= "SELECT A.*" & vbNewLine
                Sql &= ",C_1.RowName AS TR_Coffer_ID_From_N" & vbNewLine
                Sql &= ",C_2.RowName AS TR_Coffer_ID_To_N" & vbNewLine
                ' The label is the header type name, a space and the header DocNo. It is NULL when
                ' no header is linked, because adding NULL strings yields NULL under SQL Server's
                ' default setting.
                Sql &= ",FRPT.RowName + N' ' + CAST(RPH.DocNo AS NVARCHAR(100)) AS TR_RecPayH_DocNo " & vbNewLine
                Sql &= "" & vbNewLine
                Sql &= ",DD.AC_DocH_ID " & vbNewLine
                Sql &= ",DH.DocNo AS DocH_DocNo" & vbNewLine
                Sql &= ",FY.RowName AS AC_FinancialYear_ID_N" & vbNewLine
                Sql &= ",DH.AC_FinancialYear_ID" & vbNewLine
                Sql &= ",U1.RowName AS InsertedBy_N" & vbNewLine
                Sql &= ",U2.RowName AS UpdatedBy_N" & vbNewLine
                Sql &= "FROM TR_CofferToCoffer A " & vbNewLine
                Sql &= "LEFT JOIN TR_Coffer C_1 ON A.TR_Coffer_ID_From = C_1.RowID" & vbNewLine
                Sql &= "LEFT JOIN TR_Coffer C_2 ON A.TR_Coffer_ID_To = C_2.RowID" & vbNewLine
                Sql &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbNewLine
                Sql &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbNewLine
                Sql &= "LEFT JOIN TR_RecPayH RPH ON A.TR_RecPayH_ID = RPH.RowID" & vbNewLine
                Sql &= "LEFT JOIN TR_Fix_RecPayType FRPT ON RPH.TR_Fix_RecPayType_ID = FRPT.RowID" & vbNewLine
                ' Only AC_DocD rows whose AutoDocID equals this row's RowID, with
                ' AC_Fix_AutoDoc_ID 26 and AutoDoc_Recognition 1, are joined. Several such detail
                ' rows would repeat the record once per match.
                Sql &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 26 AND DD.AutoDoc_Recognition = 1" & vbNewLine
                Sql &= "LEFT JOIN AC_DocH DH ON DD.AC_DocH_ID = DH.RowID" & vbNewLine
                Sql &= "LEFT JOIN AC_FinancialYear FY ON DH.AC_FinancialYear_ID = FY.RowID" & vbNewLine
                Sql &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                ' BETWEEN includes both bounds, and because FDate is a string column, the
                ' comparison is textual.
                Sql &= "AND (A.FDate BETWEEN @FDate1 AND @FDate2)" & vbNewLine

                ' Any negative ID, such as -1, leaves the coffer unfiltered. For example, From 5
                ' and To -1 returns only transfers out of coffer 5, to any coffer.
                If TR_Coffer_ID_From_ > -1 Then
                    Sql &= "AND (A.TR_Coffer_ID_From = @TR_Coffer_ID_From)" & vbNewLine
                End If

                If TR_Coffer_ID_To_ > -1 Then
                    Sql &= "AND (A.TR_Coffer_ID_To = @TR_Coffer_ID_To)" & vbNewLine
                End If


                Sql &= "" & vbNewLine

                SqlKeyword = ""
                ' The whole batch reads uncommitted data. The inner query is wrapped as Q so that
                ' Where_ can refer to computed aliases such as TR_Coffer_ID_From_N or DocH_DocNo.
                SqlKeyword &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                SqlKeyword &= "SELECT * FROM " & vbNewLine
                SqlKeyword &= "(" & Sql & ")Q" & vbNewLine
                ' (1=1) keeps the statement valid when Where_ is empty and lets Where_ start with
                ' AND.
                SqlKeyword &= "WHERE (1=1) " & vbNewLine
                SqlKeyword &= Where_ & vbNewLine

                SqlKeyword &= "" & vbNewLine

                Cn.Open()

                With Cmd
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = SqlKeyword

                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)

                    ' Both coffer parameters are always added, even when the matching filter lines
                    ' were skipped, in which case the statement simply does not reference them.
                    .Parameters.AddWithValue("@TR_Coffer_ID_From", TR_Coffer_ID_From_)
                    .Parameters.AddWithValue("@TR_Coffer_ID_To", TR_Coffer_ID_To_)

                    .Parameters.AddWithValue("@FDate1", FDate1_)
                    .Parameters.AddWithValue("@FDate2", FDate2_)
                End With

                da.SelectCommand = Cmd
                da.Fill(ds)
            Catch ex As SqlClient.SqlException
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
                Cmd.Dispose()
                da.Dispose()
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            If ds.Tables.Count = 0 Then ds.Tables.Add(TableName_)
            Select_All = ds.Tables(0)
        End Function
        ''' <summary>
        ''' Returns the current company's rows that have no matching AC_DocD link and no
        ''' TR_RecPayH_ID, optionally narrowed by Where_, which follows the same rules as in
        ''' Select_All.
        ''' </summary>
        Public Function Select_For_AutoDoc(ByVal Where_ As String) As DataTable
            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter
            Dim Cn As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim Cmd As New SqlClient.SqlCommand

            Try
                Dim Sql As String
                Dim SqlKeyword As String

                Sql = ""
                Sql &= "SELECT A.*" & vbNewLine
                Sql &= ",C_1.RowName AS TR_Coffer_ID_From_N" & vbNewLine
                Sql &= ",C_2.RowName AS TR_Coffer_ID_To_N" & vbNewLine
                Sql &= "" & vbNewLine
                Sql &= ",DD.AC_DocH_ID " & vbNewLine
                Sql &= ",DH.DocNo AS DocH_DocNo" & vbNewLine
                Sql &= ",FY.RowName AS AC_FinancialYear_ID_N" & vbNewLine
                Sql &= ",DH.AC_FinancialYear_ID" & vbNewLine
                Sql &= ",U1.RowName AS InsertedBy_N" & vbNewLine
                Sql &= ",U2.RowName AS UpdatedBy_N" & vbNewLine
                Sql &= "FROM TR_CofferToCoffer A " & vbNewLine
                Sql &= "LEFT JOIN TR_Coffer C_1 ON A.TR_Coffer_ID_From = C_1.RowID" & vbNewLine
                Sql &= "LEFT JOIN TR_Coffer C_2 ON A.TR_Coffer_ID_To = C_2.RowID" & vbNewLine
                Sql &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbNewLine
                Sql &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbNewLine
                Sql &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 26 AND DD.AutoDoc_Recognition = 1" & vbNewLine
                Sql &= "LEFT JOIN AC_DocH DH ON DD.AC_DocH_ID = DH.RowID" & vbNewLine
                Sql &= "LEFT JOIN AC_FinancialYear FY ON DH.AC_FinancialYear_ID = FY.RowID" & vbNewLine
                ' After the LEFT JOIN, DD.RowID IS NULL keeps only rows with no matching detail,
                ' so the DD, DH and FY columns in this result are always NULL.
                Sql &= "WHERE (DD.RowID IS NULL)" & vbNewLine
                Sql &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                ' Rows tied to a receipt/payment header are left out. Insert_ stores NULL here
                ' when the caller passed -1.
                Sql &= "AND (A.TR_RecPayH_ID IS NULL)" & vbNewLine
                Sql &= "" & vbNewLine

                SqlKeyword = ""
                SqlKeyword &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                SqlKeyword &= "SELECT * FROM " & vbNewLine
                SqlKeyword &= "(" & Sql & ")Q" & vbNewLine
                SqlKeyword &= "WHERE (1=1) " & vbNewLine
                SqlKeyword &= Where_ & vbNewLine
                SqlKeyword &= "" & vbNewLine

                Cn.Open()

                With Cmd
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandText = SqlKeyword

                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                End With

                da.SelectCommand = Cmd
                da.Fill(ds)

            Catch ex As SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
                End With
            Finally
                Cmd.Dispose()
                da.Dispose()
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
            If ds.Tables.Count = 0 Then ds.Tables.Add(TableName_)
            Select_For_AutoDoc = ds.Tables(0)
        End Function
#End Region

#Region " Get New DocNo "
        ''' <summary>
        ''' Returns the next document number for the current company: MAX(DocNo) + 1, or 1 when the
        ''' company has no rows yet (ISNULL gives 0, plus 1). For example, a largest DocNo of 41
        ''' gives 42. The result is set to 1 before the Try, so any failure also returns 1.
        ''' </summary>
        Public Function Get_New_DocNo() As Long
            Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim Cmd As New SqlClient.SqlCommand

            Get_New_DocNo = 1
            Try
                Dim Sql As String

                Sql = ""
                Sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                Sql &= "SELECT ISNULL(MAX(A.DocNo),0) + 1" & vbNewLine
                Sql &= "FROM TR_CofferToCoffer A" & vbNewLine
                Sql &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                Sql &= "" & vbNewLine

                cn.Open()

                With Cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = Sql

                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                End With

                ' GetNumericValue is given 1 as the fallback for the scalar result.
                Get_New_DocNo = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar(), 1)

            Catch ex As SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "Get_New_DocNo"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "Get_New_DocNo"
                End With
            Finally
                Cmd = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try
        End Function
#End Region

#Region " Unique DocNo "
        ''' <summary>
        ''' True when no other row of the current company carries DocNo_. Excluding RowID_ lets a
        ''' row being edited keep its own number; for a new row, pass an ID that matches no row.
        ''' Errors leave the result False.
        ''' </summary>
        Public Function IsUnique_DocNo(ByVal DocNo_ As Long, ByVal RowID_ As Long) As Boolean
            Dim cn As New SqlClient.SqlConnection(PublicVariables.CnString)
            Dim Cmd As New SqlClient.SqlCommand

            IsUnique_DocNo = False
            Try
                Dim RecordsCount As Long
                Dim Sql As String

                Sql = ""
                Sql &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
                Sql &= "SELECT COUNT(*) " & vbNewLine
                Sql &= "FROM TR_CofferToCoffer A" & vbNewLine
                Sql &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
                Sql &= "AND (A.DocNo = @DocNo)" & vbNewLine
                Sql &= "AND (A.RowID <> @RowID)" & vbNewLine
                Sql &= "" & vbNewLine

                cn.Open()

                With Cmd
                    .Connection = cn
                    .CommandType = CommandType.Text
                    .CommandText = Sql

                    .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                    .Parameters.AddWithValue("@DocNo", DocNo_)
                    .Parameters.AddWithValue("@RowID", RowID_)

                End With

                RecordsCount = 0
                ' Example: if row 7 holds DocNo 42, checking (42, 7) counts 0 and returns True,
                ' while checking (42, 9) counts 1 and returns False.
                RecordsCount = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar(), 0)
                If RecordsCount = 0 Then
                    IsUnique_DocNo = True
                Else
                    IsUnique_DocNo = False
                End If

            Catch ex As SqlClient.SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
                End With
            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
                End With
            Finally
                Cmd = Nothing
                If cn.State = ConnectionState.Open Then cn.Close()
            End Try
        End Function
#End Region

#Region " Get TR_RecPayH ID "
        ''' <summary>
        ''' Returns the linked receipt/payment header ID. It returns -1 when the row is missing or
        ''' the column is NULL, which mirrors the -1-to-DBNull rule in Insert_.
        ''' </summary>
        Public Function Get_TR_RecPayH(ByVal RowID_ As Long) As Long
            Get_TR_RecPayH = -1
            Dim DT As DataTable

            DT = Me.Select_By_RowID(RowID_)
            If DT.Rows.Count > 0 Then
                Get_TR_RecPayH = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT.Rows(0).Item(TR_RecPayH_ID), -1)
            End If

        End Function
#End Region

#Region " Can Edit, Can Delete "
        ''' <summary>
        ''' Clears Err_ first, so whatever description remains afterwards belongs to this check.
        ''' Editing is refused when the row is missing; when a linked accounting document is locked;
        ''' or when that document's financial year differs from
        ''' PublicVariables.CurrentFinancialYearInfo_. A row with no linked document is always
        ''' editable.
        ''' </summary>
        Public Function CanEdit(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
            CanEdit = False
            PublicVariables.Err_.ClearErr()

            Dim DT As DataTable
            DT = Select_By_RowID(RowID_)

            If DT.Rows.Count <= 0 Then
                ' The row was not found: the method records a description and returns False.
                PublicVariables.Err_.ErrDesc = "برگه انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد"
            Else
                Dim AC_DocD_ As New ERP_DatabaseLayer.Accounting.AC_DocD
                Dim AC_DocH_ As New ERP_DatabaseLayer.Accounting.AC_DocH
                Dim AC_DocH_ID As Long = -1
                ' Finds the accounting document header linked through AC_DocD for
                ' TR_CofferToCoffer_Change and this RowID. A result of -1 means no document is
                ' linked, and the Else branch allows the edit.
                AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.TR_CofferToCoffer_Change, RowID_)
                If AC_DocH_ID <> -1 Then
                    Dim DT2 As DataTable = AC_DocH_.Select_By_RowID(AC_DocH_ID)
                    Dim AC_FinancialYear_ID_ As Long = -1
                    If DT2.Rows.Count > 0 Then
                        ' If the header row cannot be read, the financial year stays -1 and is
                        ' compared as that value below.
                        AC_FinancialYear_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT2.Rows(0).Item("AC_FinancialYear_ID"), -1)
                    End If

                    ' The lock check comes before the financial-year check, so a locked document
                    ' reports the lock message even when its year also differs.
                    If ERP_DatabaseLayer.General.Functions.IsLocked(ERP_Common.Enums.GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID, False) Then
                        PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                    ElseIf AC_FinancialYear_ID_ <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                        PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان ویرایش وجود ندارد"
                    Else
                        CanEdit = True
                    End If
                Else
                    CanEdit = True
                End If

            End If

            ' The message box appears only when the edit is refused and IsShowErrMsg_ is True.
            ' Otherwise the caller reads Err_.ErrDesc.
            If (CanEdit = False) And (IsShowErrMsg_ = True) Then PublicVariables.Err_.MsgErr()
        End Function

        ''' <summary>
        ''' Runs the same checks as CanEdit in the same order and differs only in the texts for a
        ''' missing row and a year mismatch. A rule changed in one method usually needs the same
        ''' change in the other.
        ''' </summary>
        Public Function CanDelete(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
            CanDelete = False
            PublicVariables.Err_.ClearErr()

            Dim DT As DataTable
            DT = Select_By_RowID(RowID_)

            If DT.Rows.Count <= 0 Then
                PublicVariables.Err_.ErrDesc = "برگه انتخاب شده در پایگاه داده یافت نشد، امکان حذف وجود ندارد"
            Else
                Dim AC_DocD_ As New ERP_DatabaseLayer.Accounting.AC_DocD
                Dim AC_DocH_ As New ERP_DatabaseLayer.Accounting.AC_DocH
                Dim AC_DocH_ID As Long = -1
                ' The same AC_DocD lookup as in CanEdit, where -1 again means no linked accounting
                ' document, so deletion is allowed.
                AC_DocH_ID = AC_DocD_.Get_AC_DocH_ID(ERP_Common.Enums.AC_Fix_AutoDoc.TR_CofferToCoffer_Change, RowID_)
                If AC_DocH_ID <> -1 Then
                    Dim DT2 As DataTable = AC_DocH_.Select_By_RowID(AC_DocH_ID)
                    Dim AC_FinancialYear_ID_ As Long = -1
                    If DT2.Rows.Count > 0 Then
                        AC_FinancialYear_ID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT2.Rows(0).Item("AC_FinancialYear_ID"), -1)
                    End If

                    ' Locked first, then financial year, exactly as in CanEdit.
                    If ERP_DatabaseLayer.General.Functions.IsLocked(ERP_Common.Enums.GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID, False) Then
                        PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                    ElseIf AC_FinancialYear_ID_ <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                        PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                    Else
                        CanDelete = True
                    End If
                Else
                    CanDelete = True
                End If

            End If

            ' Shows the stored message only when deletion is refused and the caller asked for it.
            If (CanDelete = False) And (IsShowErrMsg_ = True) Then PublicVariables.Err_.MsgErr()
        End Function
#End Region

    End Class
End Namespace
