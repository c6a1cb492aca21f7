' Reads and writes bank-to-bank transfer rows in the TR_BankToBank table, scoped to the current
' company held in PublicVariables. Insert_, Update_ and Delete_ run on the Connection and
' Transaction the caller assigns, so they can share one transaction with other writes. The select,
' numbering and uniqueness queries instead open and close their own connection from
' PublicVariables.CnString. No method lets an exception escape: failures are written into the
' shared PublicVariables.Err_ object and the method returns its default (False, an empty
' DataTable, 1 or -1). CanEdit and CanDelete use Select_By_RowID together with the AC_DocD and
' AC_DocH classes to refuse changes when the transfer's accounting document is locked or belongs
' to another financial year.
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports WelmeviaLibrary
Imports ERP_Common
Imports ERP_Common.Enums
Imports WelmeviaLibrary.WelmeviaValidation
Imports ERP_DatabaseLayer.Accounting

Namespace Treasury
''' <summary>
''' One instance can serve both kinds of work: the parameterless constructor is enough for the
''' select and check methods, while the write methods need Connection and Transaction set first.
''' </summary>
Public Class TR_BankToBank


    ''' <summary>
    ''' Prefixed to the method name in Err_.ErrRutine so a recorded error shows which routine raised
    ''' it.
    ''' </summary>
    Private Const ClassFullName_ = "ERP_DatabaseLayer.Treasury.TR_BankToBank."
    ''' <summary>
    ''' Used as the target table by the SQL builder calls; the hand-written queries name
    ''' TR_BankToBank directly, so renaming the table means changing both.
    ''' </summary>
    Public Const TableName_ As String = "TR_BankToBank"


    ''' <summary>
    ''' Column-name constants, passed to the SQL builder as field lists and reused to build
    ''' parameter names such as "@" &amp; RowID, so each must match the table's column name exactly.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const TR_BankAccount_ID_From As String = "TR_BankAccount_ID_From"
    Public Const TR_BankAccount_ID_To As String = "TR_BankAccount_ID_To"
    Public Const TR_RecPayH_ID As String = "TR_RecPayH_ID"
    Public Const DocNo As String = "DocNo"
    Public Const Tot As String = "Tot"
    Public Const FDate As String = "FDate"
    Public Const Babat As String = "Babat"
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

#Region "Database Layer Object Creation"

    ''' <summary>
    ''' Set only through the constructor or the properties and read only by Insert_, Update_ and
    ''' Delete_; this class never opens, commits or closes them, so the caller owns their lifetime.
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
    ''' The connection should already be open when a write method runs, because ExecuteNonQuery is
    ''' called without opening it here.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    ''' <summary>
    ''' Leaves Connection_ and Transaction_ as Nothing, so Insert_, Update_ or Delete_ on such an
    ''' instance fail inside their Try, record the error in Err_ and return False.
    ''' </summary>
    Public Sub New()

    End Sub


#End Region


#Region "SQL"
    ''' <summary>
    ''' Returns True when at least one row is inserted; on any exception it returns False and the
    ''' details are only in PublicVariables.Err_. Pass -1 as TR_RecPayH_ID_ when the transfer has no
    ''' linked TR_RecPayH row.
    ''' </summary>
    Public Function Insert_(ByVal TR_BankAccount_ID_From_ As Long, ByVal TR_BankAccount_ID_To_ As Long, ByVal Tot_ As Decimal, ByVal Babat_ As String, ByVal FDate_ As String, ByVal DocNo_ As Long, ByVal RowDesc_ As String, ByVal TR_RecPayH_ID_ As Object, ByVal UniqueIdentifierValue_ As String) As Boolean

        Dim Result As Boolean = False
        Dim Sql_Command_ As New SqlCommand
        Try


            ' TR_RecPayH_ID_ is typed Object so it can hold DBNull; a -1 sentinel is swapped for
            ' DBNull.Value so the column is stored as NULL instead of -1, which Select_For_AutoDoc
            ' depends on through its TR_RecPayH_ID IS NULL test.
            If TR_RecPayH_ID_ = -1 Then
                TR_RecPayH_ID_ = DBNull.Value
            End If


            ' Company, inserting user, insert date and insert time come from shared state and
            ' helpers, not from parameters, so callers cannot override them.
            Dim cpyID As Integer, usrid As Integer, Miladi As String, _Time As String
            cpyID = PublicVariables.CurrentCompanyInfo_.RowID
            usrid = PublicVariables.CurrentUserInfo_.RowID
            Miladi = FarsiDate.strFarsiDate()
            _Time = WelmeviaLibrary.Common.Common.MyFormatTime

            ' _FieldsArr and _ValuesArr are paired by position: the Nth field receives the Nth
            ' value, so adding or reordering a column must be done in both arrays at the same
            ' index.
            Dim _FieldsArr() As Object = { _
                                        GN_Company_ID, _
                                        TR_BankAccount_ID_From, _
                                        TR_BankAccount_ID_To, _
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
            Dim _ValuesArr() As Object = { _
                                        cpyID, _
                                        TR_BankAccount_ID_From_, _
                                        TR_BankAccount_ID_To_, _
                                        Tot_, _
                                        Babat_, _
                                        FDate_, _
                                        DocNo_, _
                                        RowDesc_, _
                                        UniqueIdentifierValue_, _
                                        TR_RecPayH_ID_, _
                                        usrid, _
                                        Miladi, _
                                        _Time _
                                        }

            ' The builder returns a new command that replaces the one created at declaration; only
            ' this returned command is bound to the caller's connection and transaction.
            Sql_Command_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Insert_Command(TableName_, _FieldsArr, _ValuesArr)
            With Sql_Command_
                .Connection = Connection_
                .Transaction = Transaction_
            End With

            Dim i As Integer
            ' ExecuteNonQuery returns the affected row count; anything above zero counts as
            ' success.
            i = Sql_Command_.ExecuteNonQuery
            If i > 0 Then
                Result = True
            End If

        Catch SqlExc As SqlException

            ' SQL errors store the server message plus a combined "Err.Number/ErrorCode" string;
            ' the general catch below stores only Err.Description and Err.Number.
            With PublicVariables.Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            Sql_Command_.Dispose()
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Rewrites the editable columns of one row found by RowID_. Company, InsertedBy and the insert
    ''' stamps are not in the field list, so they keep their first values.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long, ByVal TR_BankAccount_ID_From_ As Long, ByVal TR_BankAccount_ID_To_ As Long, ByVal Tot_ As Decimal, ByVal Babat_ As String, ByVal FDate_ As String, ByVal DocNo_ As Long, ByVal RowDesc_ As String) As Boolean

        Dim Result As Boolean = False
        Dim Sql_Command_ As New SqlCommand
        Try
            Dim usrid As Integer, Miladi As String, _Time As String, _UpdateServerDateTime_ As String
            Dim UpdateVersion As String
            usrid = PublicVariables.CurrentUserInfo_.RowID
            Miladi = FarsiDate.strFarsiDate()
            _Time = WelmeviaLibrary.Common.Common.MyFormatTime
            ' These two values are not data but SQL expression text marked for the builder, so the
            ' server clock and the stored version are used instead of values computed on the
            ' client.
            _UpdateServerDateTime_ = "<<Sql_Keyword>> GETDATE() "
            ' Each successful update raises RowUpdateVersion by one on the server; for example, a
            ' row at version 3 becomes 4 after this statement.
            UpdateVersion = "<<Sql_Keyword>> (" & RowUpdateVersion & " + 1) "

            ' Same positional pairing rule as in Insert_: the 12 fields here line up one to one
            ' with the 12 values below.
            Dim _FieldsArr() As Object = { _
                                        TR_BankAccount_ID_From, _
                                        TR_BankAccount_ID_To, _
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
            Dim _ValuesArr() As Object = { _
                                        TR_BankAccount_ID_From_, _
                                        TR_BankAccount_ID_To_, _
                                        Tot_, _
                                        Babat_, _
                                        FDate_, _
                                        DocNo_, _
                                        RowDesc_, _
                                        usrid, _
                                        Miladi, _
                                        _Time, _
                                        _UpdateServerDateTime_, _
                                        UpdateVersion _
                                        }

            ' The WHERE clause refers to @RowID, which the builder does not supply, so the
            ' parameter is added to the command right after.
            Sql_Command_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Update_Command(TableName_, _FieldsArr, _ValuesArr, "(" & RowID & " = @RowID)")
            With Sql_Command_
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With

            Dim i As Integer
            i = Sql_Command_.ExecuteNonQuery
            ' A RowID_ that matches no row gives a count of 0 and a False result with no error
            ' recorded in Err_, so False does not always mean an exception occurred.
            If i > 0 Then
                Result = True
            End If

        Catch SqlExc As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            Sql_Command_.Dispose()
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Removes one row by RowID_; this method itself does not check linked accounting documents, so
    ''' callers run CanDelete first when that rule applies.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean

        Dim Result As Boolean = False
        Dim Sql_Command_ As New SqlCommand
        Try

            ' Single-element where arrays, paired by position like the field arrays, give the
            ' builder a RowID = value condition.
            Dim _WhereFieldsArr() As Object = {RowID}
            Dim _WhereValuesArr() As Object = {RowID_}

            Sql_Command_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_Delete_Command(TableName_, _WhereFieldsArr, _WhereValuesArr)
            With Sql_Command_
                .Connection = Connection_
                .Transaction = Transaction_
            End With

            Dim i As Integer
            i = Sql_Command_.ExecuteNonQuery
            If i > 0 Then
                Result = True
            End If

        Catch SqlExc As SqlException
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
            Sql_Command_.Dispose()
        End Try
        Return Result

    End Function


    ''' <summary>
    ''' Returns the full row for RowID_, or a DataTable with no rows. On an error the table also has
    ''' no columns, because the DataSet was never filled.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable

        Dim DS_ As New DataSet
        Dim SqlDA_ As New SqlDataAdapter
        ' Uses its own connection rather than Connection_ and Transaction_, so it works on an
        ' instance built with the parameterless constructor.
        Dim Sql_Connection_ As New SqlConnection(PublicVariables.CnString)
        Dim Sql_Command_ As New SqlCommand

        Try

            Sql_Connection_.Open()

            Sql_Command_ = WelmeviaLibrary.WelmeviaSQL.SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With Sql_Command_
                .Connection = Sql_Connection_
                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With

            SqlDA_.SelectCommand = Sql_Command_
            ' Fill creates one table in DS_ even when no row matches; DS_ stays empty only if an
            ' exception skipped this line.
            SqlDA_.Fill(DS_)

        Catch SqlExc As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Finally
            Sql_Command_.Dispose()
            SqlDA_.Dispose()
            If Sql_Connection_.State = ConnectionState.Open Then Sql_Connection_.Close()
        End Try
        ' Callers can always read Rows.Count on the result without a Nothing check.
        If DS_.Tables.Count = 0 Then Return New DataTable
        Return DS_.Tables(0)

    End Function

    ''' <summary>
    ''' Lists the current company's transfers between two FDate bounds, with account codes and
    ''' names, user names, the linked TR_RecPayH document and any accounting document. Pass -1 (or
    ''' any negative value) for an account ID to skip that filter. Where_ is extra SQL appended to
    ''' the outer query.
    ''' </summary>
    Public Function Select_All(ByVal TR_BankAccount_ID_From_ As Long, ByVal TR_BankAccount_ID_To_ As Long, ByVal FDate1_ As String, ByVal FDate2_ As String, ByVal Where_ As String) As DataTable

        Dim DS_ As New DataSet
        Dim SqlDA_ As New SqlDataAdapter
        Dim Sql_Connection_ As New SqlConnection(PublicVariables.CnString)
        Dim Sql_Command_ As New SqlCommand

        Try

            Dim SQL_ As String = ""
            SQL_ += "SELECT A.*" & vbNewLine
            SQL_ += ",BA_1.RowCode AS TR_BankAccount_ID_From_C" & vbNewLine
            SQL_ += ",BA_1.RowName AS TR_BankAccount_ID_From_N" & vbNewLine
            SQL_ += ",BA_2.RowCode AS TR_BankAccount_ID_To_C" & vbNewLine
            SQL_ += ",BA_2.RowName AS TR_BankAccount_ID_To_N" & vbNewLine
            ' If the transfer has no TR_RecPayH row, both joined values are NULL and this column
            ' comes back NULL as well.
            SQL_ += ",FRPT.RowName + N' ' + CAST(RPH.DocNo AS NVARCHAR(100)) AS TR_RecPayH_DocNo " & vbNewLine
            SQL_ += "" & vbNewLine

            SQL_ += ",DD.AC_DocH_ID " & vbNewLine
            SQL_ += ",DH.DocNo AS DocH_DocNo" & vbNewLine
            SQL_ += ",FY.RowName AS AC_FinancialYear_ID_N" & vbNewLine
            SQL_ += ",DH.AC_FinancialYear_ID" & vbNewLine

            SQL_ += ",U1.RowName AS InsertedBy_N" & vbNewLine
            SQL_ += ",U2.RowName AS UpdatedBy_N" & vbNewLine

            SQL_ += "FROM TR_BankToBank A " & vbNewLine
            SQL_ += "LEFT JOIN TR_BankAccount BA_1 ON A.TR_BankAccount_ID_From = BA_1.RowID" & vbNewLine
            SQL_ += "LEFT JOIN TR_BankAccount BA_2 ON A.TR_BankAccount_ID_To = BA_2.RowID" & vbNewLine
            SQL_ += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbNewLine
            SQL_ += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbNewLine
            SQL_ += "LEFT JOIN TR_RecPayH RPH ON A.TR_RecPayH_ID = RPH.RowID" & vbNewLine
            SQL_ += "LEFT JOIN TR_Fix_RecPayType FRPT ON RPH.TR_Fix_RecPayType_ID = FRPT.RowID" & vbNewLine
            ' A left join restricted to AC_DocD lines with AC_Fix_AutoDoc_ID 25 and
            ' AutoDoc_Recognition 1; transfers with no such line still appear, with NULL in
            ' AC_DocH_ID and the document columns.
            SQL_ += "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 25 AND DD.AutoDoc_Recognition = 1" & vbNewLine
            SQL_ += "LEFT JOIN AC_DocH DH ON DD.AC_DocH_ID = DH.RowID" & vbNewLine
            SQL_ += "LEFT JOIN AC_FinancialYear FY ON DH.AC_FinancialYear_ID = FY.RowID" & vbNewLine


            ' BETWEEN is inclusive on both ends, and FDate1_ and FDate2_ are passed as strings, so
            ' the bounds must use the same format as the stored FDate values.
            SQL_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            SQL_ += "AND (A.FDate BETWEEN @FDate1 AND @FDate2)" & vbNewLine
            ' Only the filter text is conditional. For example, From = -1 and To = 7 adds only the
            ' TR_BankAccount_ID_To line, and the unused @TR_BankAccount_ID_From parameter added
            ' below is harmless.
            If TR_BankAccount_ID_From_ > -1 Then
                SQL_ += "AND (A.TR_BankAccount_ID_From = @TR_BankAccount_ID_From)" & vbNewLine
            End If
            If TR_BankAccount_ID_To_ > -1 Then
                SQL_ += "AND (A.TR_BankAccount_ID_To = @TR_BankAccount_ID_To)" & vbNewLine
            End If

            SQL_ += "" & vbNewLine

            Dim SQL_Final As String = ""
            ' Makes this batch read uncommitted rows, so the list can include rows from
            ' transactions that are still open and later roll back.
            SQL_Final += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine

            ' Wrapping the query as subquery Q lets Where_ filter on computed aliases such as
            ' TR_BankAccount_ID_From_N or DocH_DocNo, not just on table columns.
            SQL_Final += "SELECT * FROM " & vbNewLine
            SQL_Final += "(" & SQL_ & ")Q" & vbNewLine

            ' "WHERE (1=1)" lets Where_ be empty or begin with "AND"; for example, Where_ = "AND
            ' (Tot > 0)" becomes WHERE (1=1) AND (Tot > 0).
            SQL_Final += "WHERE (1=1) " & vbNewLine
            SQL_Final += Where_ & vbNewLine
            SQL_Final += "" & vbNewLine

            Sql_Connection_.Open()

            With Sql_Command_
                .Connection = Sql_Connection_
                .CommandType = CommandType.Text
                .CommandText = SQL_Final

                ' The company always comes from PublicVariables, so no caller can list another
                ' company's transfers through the parameters.
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@TR_BankAccount_ID_From", TR_BankAccount_ID_From_)
                .Parameters.AddWithValue("@TR_BankAccount_ID_To", TR_BankAccount_ID_To_)
                .Parameters.AddWithValue("@FDate1", FDate1_)
                .Parameters.AddWithValue("@FDate2", FDate2_)

            End With

            SqlDA_.SelectCommand = Sql_Command_
            SqlDA_.Fill(DS_)

        Catch SqlExc As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Finally
            Sql_Command_.Dispose()
            SqlDA_.Dispose()
            If Sql_Connection_.State = ConnectionState.Open Then Sql_Connection_.Close()
        End Try
        If DS_.Tables.Count = 0 Then Return New DataTable
        Return DS_.Tables(0)

    End Function

    ''' <summary>
    ''' Returns the current company's transfers that have no accounting-document line yet and no
    ''' linked TR_RecPayH row. Where_ is appended in the same way as in Select_All.
    ''' </summary>
    Public Function Select_For_AutoDoc(ByVal Where_ As String) As DataTable

        Dim DS_ As New DataSet
        Dim SqlDA_ As New SqlDataAdapter
        Dim Sql_Connection_ As New SqlConnection(PublicVariables.CnString)
        Dim Sql_Command_ As New SqlCommand

        Try

            Dim SQL_ As String = ""
            SQL_ += "SELECT A.*" & vbNewLine
            SQL_ += ",BA_1.RowCode AS TR_BankAccount_ID_From_C" & vbNewLine
            SQL_ += ",BA_1.RowName AS TR_BankAccount_ID_From_N" & vbNewLine
            SQL_ += ",BA_2.RowCode AS TR_BankAccount_ID_To_C" & vbNewLine
            SQL_ += ",BA_2.RowName AS TR_BankAccount_ID_To_N" & vbNewLine
            SQL_ += "" & vbNewLine

            SQL_ += ",DD.AC_DocH_ID " & vbNewLine
            SQL_ += ",DH.DocNo AS DocH_DocNo" & vbNewLine
            SQL_ += ",FY.RowName AS AC_FinancialYear_ID_N" & vbNewLine
            SQL_ += ",DH.AC_FinancialYear_ID" & vbNewLine

            SQL_ += ",U1.RowName AS InsertedBy_N" & vbNewLine
            SQL_ += ",U2.RowName AS UpdatedBy_N" & vbNewLine

            SQL_ += "FROM TR_BankToBank A " & vbNewLine
            SQL_ += "LEFT JOIN TR_BankAccount BA_1 ON A.TR_BankAccount_ID_From = BA_1.RowID" & vbNewLine
            SQL_ += "LEFT JOIN TR_BankAccount BA_2 ON A.TR_BankAccount_ID_To = BA_2.RowID" & vbNewLine
            SQL_ += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbNewLine
            SQL_ += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbNewLine

            SQL_ += "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 25 AND DD.AutoDoc_Recognition = 1" & vbNewLine
            SQL_ += "LEFT JOIN AC_DocH DH ON DD.AC_DocH_ID = DH.RowID" & vbNewLine
            SQL_ += "LEFT JOIN AC_FinancialYear FY ON DH.AC_FinancialYear_ID = FY.RowID" & vbNewLine


            ' After the left join on AC_DocD, a NULL DD.RowID means no matching document line
            ' exists, so only transfers with no document yet are kept.
            SQL_ += "WHERE (DD.RowID IS NULL)" & vbNewLine
            SQL_ += "AND (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            ' Transfers tied to a TR_RecPayH row are left out of this list.
            SQL_ += "AND (A.TR_RecPayH_ID IS NULL)" & vbNewLine

            SQL_ += "" & vbNewLine

            Dim SQL_Final As String = ""
            SQL_Final += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine

            SQL_Final += "SELECT * FROM " & vbNewLine
            SQL_Final += "(" & SQL_ & ")Q" & vbNewLine

            ' Same pattern as Select_All: Where_ must be empty or start with "AND" and may use the
            ' aliases of subquery Q.
            SQL_Final += "WHERE (1=1) " & vbNewLine
            SQL_Final += Where_ & vbNewLine
            SQL_Final += "" & vbNewLine

            Sql_Connection_.Open()

            With Sql_Command_
                .Connection = Sql_Connection_
                .CommandType = CommandType.Text
                .CommandText = SQL_Final

                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)


            End With

            SqlDA_.SelectCommand = Sql_Command_
            SqlDA_.Fill(DS_)

        Catch SqlExc As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
            End With
        Finally
            Sql_Command_.Dispose()
            SqlDA_.Dispose()
            If Sql_Connection_.State = ConnectionState.Open Then Sql_Connection_.Close()
        End Try
        If DS_.Tables.Count = 0 Then Return New DataTable
        Return DS_.Tables(0)

    End Function

#End Region


    ''' <summary>
    ''' Proposes the next DocNo for the current company as the highest existing DocNo plus one; for
    ''' example, DocNos 3 and 5 give 6, and gaps are never reused. Nothing reserves the number, so
    ''' two callers can get the same value; IsUnique_DocNo can check it before use.
    ''' </summary>
    Public Function Get_New_DocNo() As Long
        'RowID 1-Based
        Dim Result As Long = 1
        Dim Sql_Connection_ As New SqlConnection(PublicVariables.CnString)
        Dim Sql_Command_ As New SqlCommand

        Try

            Dim SQL_ As String = ""
            SQL_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine

            ' ISNULL turns MAX over zero rows into 0, so the first document of a company gets
            ' number 1.
            SQL_ += "SELECT ISNULL(MAX(A.DocNo),0) + 1" & vbNewLine
            SQL_ += "FROM TR_BankToBank A" & vbNewLine
            SQL_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            SQL_ += "" & vbNewLine


            Sql_Connection_.Open()

            With Sql_Command_
                .Connection = Sql_Connection_
                .CommandType = CommandType.Text
                .CommandText = SQL_

                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)

            End With

            ' GetNumericValue is given 1 as its fallback, and Result also starts at 1, so the
            ' method returns 1 whenever the query yields nothing usable or fails.
            Result = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(Sql_Command_.ExecuteScalar, 1))


        Catch SqlExc As SqlException

            With PublicVariables.Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_New_DocNo"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_New_DocNo"
            End With
        Finally
            Sql_Command_ = Nothing
            If Sql_Connection_.State = ConnectionState.Open Then Sql_Connection_.Close()
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Returns True when no other row of the current company already uses DocNo_. Pass the edited
    ''' row's RowID_ so it does not conflict with itself, or a RowID that matches no row (such as
    ''' -1) for a new transfer. Any error returns False.
    ''' </summary>
    Public Function IsUnique_DocNo(ByVal DocNo_ As Long, ByVal RowID_ As Long) As Boolean
        Dim Result As Boolean = False
        Dim Sql_Connection_ As New SqlConnection(PublicVariables.CnString)
        Dim Sql_Command_ As New SqlCommand

        Try

            Dim SQL_ As String = ""
            SQL_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine

            SQL_ += "SELECT COUNT(*) " & vbNewLine
            SQL_ += "FROM TR_BankToBank A" & vbNewLine
            SQL_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            SQL_ += "AND (A.DocNo = @DocNo)" & vbNewLine
            ' Worked case: DocNo 12 stored on RowID 40; IsUnique_DocNo(12, 40) counts 0 and
            ' returns True, while IsUnique_DocNo(12, -1) counts 1 and returns False.
            SQL_ += "AND (A.RowID <> @RowID)" & vbNewLine
            SQL_ += "" & vbNewLine


            Sql_Connection_.Open()

            With Sql_Command_
                .Connection = Sql_Connection_
                .CommandType = CommandType.Text
                .CommandText = SQL_

                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@DocNo", DocNo_)
                .Parameters.AddWithValue("@RowID", RowID_)

            End With

            Dim i As Long = 0
            ' COUNT(*) always returns a number; the fallback of 0 only covers an empty or
            ' non-numeric scalar.
            i = Convert.ToInt64(WelmeviaValidation.Validating.GetNumericValue(Sql_Command_.ExecuteScalar, 0))

            If i = 0 Then
                Result = True
            Else
                Result = False
            End If


        Catch SqlExc As SqlException

            With PublicVariables.Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
            End With
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
            End With
        Finally
            Sql_Command_ = Nothing
            If Sql_Connection_.State = ConnectionState.Open Then Sql_Connection_.Close()
        End Try

        Return Result

    End Function

    ''' <summary>
    ''' Returns the TR_RecPayH_ID of a transfer, or -1 when the row is not found or the column is
    ''' NULL.
    ''' </summary>
    Public Function Get_TR_RecPayH(ByVal RowID_ As Long) As Long
        Dim Result As Long = -1

        Dim DT_ As DataTable = Select_By_RowID(RowID_)
        If DT_.Rows.Count > 0 Then
            ' GetNumericValue is given -1 as its fallback for a NULL value, matching the -1
            ' sentinel Insert_ accepts for "no link".
            Result = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(DT_.Rows(0)(TR_RecPayH_ID), -1)
        End If
        Return Result
    End Function

    ''' <summary>
    ''' در فونکسن بالادستی باید مطمئن باشیم که ورودی برای ارسال به پارامتر وارث عدد است، اگر ابجکت باشه بدلیل اینکه در اینجا لانگ تعریف شده تبدیل رخ میده وهمینطور عدم بروز خطا ست و مقیرشود کمبینه
    ''' </summary>
    ''' <param name="RowID_"></param>
    ''' <param name="IsShowErrMsg_"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CanEdit(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
        ' Result starts as False, so any path that jumps to M_Exit before the assignment below
        ' refuses the edit.
        Dim Result As Boolean = False
        ' Clears Err_ first so the message shown or read afterwards belongs to this check and not
        ' to an earlier call.
        PublicVariables.Err_.ClearErr()

        ' If Select_By_RowID fails it returns an empty table, so a database error also ends in the
        ' not-found branch, and the not-found text replaces the description it had stored.
        Dim DT_ As DataTable = Select_By_RowID(RowID_)
        If DT_.Rows.Count <= 0 Then
            PublicVariables.Err_.ErrDesc = "برگه انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد"
        Else

            Dim AC_Docd_ As New ERP_DatabaseLayer.Accounting.AC_DocD()
            Dim AC_Doch_ As New ERP_DatabaseLayer.Accounting.AC_DocH()

            Dim AC_DocH_ID As Long = -1
            ' -1 means no accounting document line is linked to this transfer; editing is then
            ' allowed with no further checks.
            AC_DocH_ID = AC_Docd_.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.Treasury_BankToBank, RowID_)

            ' Order of checks: the lock test runs before the financial-year test, so a locked
            ' document reports the lock message even when its year also differs.
            If AC_DocH_ID <> -1 Then
                Dim DT_Doch_ As DataTable = AC_Doch_.Select_By_RowID(AC_DocH_ID)
                Dim AC_FinancialYear_ID As Long = -1
                If DT_Doch_.Rows.Count > 0 Then
                    ' If the AC_DocH row is missing, the year stays -1 and the year test below
                    ' refuses the edit unless the current year's RowID is also -1.
                    AC_FinancialYear_ID = WelmeviaValidation.Validating.GetNumericValue(DT_Doch_.Rows(0)("AC_FinancialYear_ID"), -1)
                End If

                If ERP_DatabaseLayer.General.Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID, False) Then
                    PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                    GoTo M_Exit
                End If

                ' Only documents in the currently selected financial year may change; for example,
                ' a document in year 4 while year 5 is current is refused.
                If AC_FinancialYear_ID <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                    PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان ویرایش وجود ندارد"
                    GoTo M_Exit
                End If

            End If

            ' Reached when the row exists and either has no accounting document or its document
            ' passed both checks.
            Result = True
        End If
M_Exit:
        ' Errors are shown to the user only when asked; otherwise the caller reads the reason from
        ' PublicVariables.Err_.ErrDesc.
        If Result = False And IsShowErrMsg_ = True Then
            PublicVariables.Err_.MsgErr()
        End If

        Return Result
    End Function

    ''' <summary>
    ''' در فونکسن بالادستی باید مطمئن باشیم که ورودی برای ارسال به پارامتر وارث عدد است، اگر ابجکت باشه بدلیل اینکه در اینجا لانگ تعریف شده تبدیل رخ میده وهمینطور عدم بروز خطا ست و مقیرشود کمبینه
    ''' </summary>
    ''' <param name="RowID_"></param>
    ''' <param name="IsShowErrMsg_"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CanDelete(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean
        ' Applies the same rules and the same order of checks as CanEdit: a missing row, a locked
        ' accounting document or a document from another financial year refuses the delete. Only
        ' the message wording differs.
        Dim Result As Boolean = False
        PublicVariables.Err_.ClearErr()

        Dim DT_ As DataTable = Select_By_RowID(RowID_)
        If DT_.Rows.Count <= 0 Then
            PublicVariables.Err_.ErrDesc = "برگه انتخاب شده در پایگاه داده یافت نشد، امکان حذف وجود ندارد"
        Else

            Dim AC_Docd_ As New ERP_DatabaseLayer.Accounting.AC_DocD()
            Dim AC_Doch_ As New ERP_DatabaseLayer.Accounting.AC_DocH()

            Dim AC_DocH_ID As Long = -1
            ' As in CanEdit, a transfer with no linked accounting document can be deleted once the
            ' row itself is found.
            AC_DocH_ID = AC_Docd_.Get_AC_DocH_ID(Enums.AC_Fix_AutoDoc.Treasury_BankToBank, RowID_)

            If AC_DocH_ID <> -1 Then
                Dim DT_Doch_ As DataTable = AC_Doch_.Select_By_RowID(AC_DocH_ID)
                Dim AC_FinancialYear_ID As Long = -1
                If DT_Doch_.Rows.Count > 0 Then
                    AC_FinancialYear_ID = WelmeviaValidation.Validating.GetNumericValue(DT_Doch_.Rows(0)("AC_FinancialYear_ID"), -1)
                End If

                If ERP_DatabaseLayer.General.Functions.IsLocked(Enums.GN_Fix_LockedRecordsType.AC_DocH, AC_DocH_ID, False) Then
                    PublicVariables.Err_.ErrDesc = "سند حسابداری انتخاب شده در دست ویرایش می باشد، امکان ادامه عملیات بر روی این سند وجود ندارد"
                    GoTo M_Exit
                End If

                ' A missing AC_DocH row leaves the year at -1, which normally fails this
                ' comparison and blocks the delete.
                If AC_FinancialYear_ID <> PublicVariables.CurrentFinancialYearInfo_.RowID Then
                    PublicVariables.Err_.ErrDesc = "سند انتخاب شده مربوط به دوره مالی جاری نمی باشد، امکان حذف وجود ندارد"
                    GoTo M_Exit
                End If

            End If

            ' Result is set here only; both GoTo M_Exit jumps skip it and leave the delete
            ' refused.
            Result = True
        End If
M_Exit:
        If Result = False And IsShowErrMsg_ = True Then
            PublicVariables.Err_.MsgErr()
        End If

        Return Result
    End Function

End Class
End Namespace
