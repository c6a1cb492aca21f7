' Reads and writes TR_RecPayH header rows, each stamped with the current company and user taken
' from PublicVariables and split by a TR_Fix_RecPayType value. Insert_, Update_ and Delete_ run on
' the Connection and Transaction the caller supplies, so they take part in the caller's
' transaction. Every other method opens and closes its own connection from
' PublicVariables.CnString. Errors raised inside each method's Try are not rethrown: the catches
' copy the message, number and routine name into PublicVariables.Err_, and the method returns
' False, an empty table, 0, an empty string or its starting value. Get_New_DocNo proposes the next
' DocNo, and IsUnique_DocNo checks one against the other rows of the same company and type.
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.Enums
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL
Namespace Treasury
Public Class TR_RecPayH
#Region " SQL "
    ''' <summary>
    ''' Prefix for ErrRutine in every catch; a failure in Update_, for example, records
    ''' "ERP_DatabaseLayer.Treasury.TR_RecPayH.Update_".
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Treasury.TR_RecPayH."
    ''' <summary>
    ''' Used by SQL_Builder and in the hand-written SQL. It also forms the detail foreign key name:
    ''' TableName_ &amp; "_ID" gives "TR_RecPayH_ID" in the TR_RecPayD subqueries.
    ''' </summary>
    Public Const TableName_ As String = "TR_RecPayH"
    '------------------------------
    Public Const RowID As String = "RowID"
    ''' <summary>
    ''' GN_Company_ID and TR_Fix_RecPayType_ID are written only by Insert_, the company from
    ''' PublicVariables and the type from the caller. Update_ has no parameter for either, so it
    ''' never changes them.
    ''' </summary>
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const TR_Fix_RecPayType_ID As String = "TR_Fix_RecPayType_ID"
    Public Const TR_Fix_RecPayHType_ID As String = "TR_Fix_RecPayHType_ID"
    ''' <summary>
    ''' Insert_ and Update_ write NULL into these link columns whenever the caller passes -1 for
    ''' them.
    ''' </summary>
    Public Const TR_Coffer_ID_From As String = "TR_Coffer_ID_From"
    Public Const TR_BankAccount_ID_From As String = "TR_BankAccount_ID_From"
    Public Const GN_Person_ID_To As String = "GN_Person_ID_To"
    Public Const TR_Coffer_ID_To As String = "TR_Coffer_ID_To"
    Public Const TR_BankAccount_ID_To As String = "TR_BankAccount_ID_To"
    '------------------------------
    Public Const DocNo As String = "DocNo"
    Public Const FDate As String = "FDate"
    Public Const PersonName As String = "PersonName"
    Public Const Babat As String = "Babat"
    Public Const RowDesc As String = "RowDesc"
    '------------------------------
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
    ''' Written once by Insert_ from the caller's string and left untouched by Update_.
    ''' </summary>
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"
#End Region
#Region " Properties "
    ''' <summary>
    ''' Transaction_ and Connection_ are used only by Insert_, Update_ and Delete_, so both must be
    ''' set before those calls. With Nothing here, ExecuteNonQuery throws, the catch records the
    ''' error and the method returns False.
    ''' </summary>
    Private Transaction_ As SqlTransaction
    Public Property Transaction() As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal Value As SqlTransaction)
            Transaction_ = Value
        End Set
    End Property

    Private Connection_ As SqlConnection
    Public Property Connection() As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal Value As SqlConnection)
            Connection_ = Value
        End Set
    End Property
#End Region
#Region " Constructor "
    ''' <summary>
    ''' Binds the write methods to the caller's transaction. Nothing in this class commits, rolls
    ''' back or closes that connection, so those steps stay with the caller.
    ''' </summary>
    Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Leaves both Nothing, which is enough for the Select_ and Get_ methods because they open
    ''' their own connections.
    ''' </summary>
    Sub New()

    End Sub
#End Region
#Region " Methods "
    ''' <summary>
    ''' Inserts one header row and returns True when at least one row was affected. Company and
    ''' inserting user come from PublicVariables, and the insert date and time come from
    ''' FarsiDate.strFarsiDate and MyFormatTime, not from parameters. The five link IDs are typed
    ''' Object so that -1 can be replaced with DBNull.Value before the command is built.
    ''' </summary>
    Public Function Insert_(ByVal TR_Fix_RecPayType_ID_ As TR_Fix_RecPayType, _
                            ByVal TR_Fix_RecPayHType_ID_ As ERP_Common.Enums.TR_Fix_RecPayHType, _
                            ByVal GN_Person_ID_To_ As Object, _
                            ByVal TR_Coffer_ID_From_ As Object, _
                            ByVal TR_BankAccount_ID_From_ As Object, _
                            ByVal TR_BankAccount_ID_To_ As Object, _
                            ByVal TR_Coffer_ID_To_ As Object, _
                            ByVal PersonName_ As String, _
                            ByVal Babat_ As String, _
                            ByVal FDate_ As String, _
                            ByVal DocNo_ As Long, _
                            ByVal RowDesc_ As String, _
                            ByVal UniqueIdentifierValue_ As String) As Boolean
        ' Stays False on any caught error, and also when ExecuteNonQuery reports zero rows.
        Insert_ = False
        Dim Cmd As New SqlCommand
        Try
            ' -1 means "no link". A payment from a coffer to a person, for example, passes -1 for
            ' both bank account IDs; these are stored as NULL, and Select_All then shows NULL in
            ' their _C and _N columns. The comparison is late-bound on Object, so each argument
            ' must be a value that compares numerically with -1.
            If GN_Person_ID_To_ = -1 Then GN_Person_ID_To_ = System.DBNull.Value
            If TR_Coffer_ID_From_ = -1 Then TR_Coffer_ID_From_ = System.DBNull.Value
            If TR_BankAccount_ID_From_ = -1 Then TR_BankAccount_ID_From_ = System.DBNull.Value
            If TR_BankAccount_ID_To_ = -1 Then TR_BankAccount_ID_To_ = System.DBNull.Value
            If TR_Coffer_ID_To_ = -1 Then TR_Coffer_ID_To_ = System.DBNull.Value
            '------------------------------
            Dim _GN_Company_ID_ As Integer = PublicVariables.CurrentCompanyInfo_.RowID
            Dim InsertedBy_ As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim FDateInsert_ As String = FarsiDate.strFarsiDate
            Dim FTimeInsert_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
            '------------------------------
            Dim SQL_CommandText0 As Object() = {GN_Company_ID, _
                                                GN_Person_ID_To, _
                                                TR_Coffer_ID_From, _
                                                TR_Fix_RecPayType_ID, _
                                                PersonName, _
                                                Babat, _
                                                FDate, _
                                                TR_BankAccount_ID_From, _
                                                TR_BankAccount_ID_To, _
                                                TR_Coffer_ID_To, _
                                                TR_Fix_RecPayHType_ID, _
                                                DocNo, _
                                                RowDesc, _
                                                UniqueIdentifierValue, _
                                                InsertedBy, _
                                                FDateInsert, _
                                                FTimeInsert}

            Dim SQL_CommandText1 As Object() = {_GN_Company_ID_, _
                                                GN_Person_ID_To_, _
                                                TR_Coffer_ID_From_, _
                                                TR_Fix_RecPayType_ID_, _
                                                PersonName_, _
                                                Babat_, _
                                                FDate_, _
                                                TR_BankAccount_ID_From_, _
                                                TR_BankAccount_ID_To_, _
                                                TR_Coffer_ID_To_, _
                                                TR_Fix_RecPayHType_ID_, _
                                                DocNo_, _
                                                RowDesc_, _
                                                UniqueIdentifierValue_, _
                                                InsertedBy_, _
                                                FDateInsert_, _
                                                FTimeInsert_}

            ' SQL_Builder returns a new command that replaces the empty one created above. Only
            ' the connection and transaction are attached afterwards, and no parameters are added
            ' here.
            Cmd = SQL_Builder.Build_Insert_Command(TableName_, SQL_CommandText0, SQL_CommandText1)
            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                Dim Result As Integer = Cmd.ExecuteNonQuery()
                ' ExecuteNonQuery returns the number of affected rows, so any positive count is
                ' taken as success.
                If Result > 0 Then Insert_ = True
            End With
        Catch SqlExcp As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExcp.Message
                .ErrNumber = Err.Number & "/" & SqlExcp.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch Excp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            ' Disposing the command does not close Connection_, which stays open for the caller's
            ' further work in the same transaction.
            Cmd.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Rewrites the editable columns of the row whose RowID equals RowID_ and returns True if a row
    ''' was changed. GN_Company_ID, TR_Fix_RecPayType_ID, UniqueIdentifierValue and the insert audit
    ''' columns are left as they are. The same -1-to-NULL rule as Insert_ applies to the five link
    ''' IDs.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long, _
                            ByVal TR_Fix_RecPayHType_ID_ As ERP_Common.Enums.TR_Fix_RecPayHType, _
                            ByVal GN_Person_ID_To_ As Object, _
                            ByVal TR_Coffer_ID_From_ As Object, _
                            ByVal TR_BankAccount_ID_From_ As Object, _
                            ByVal TR_BankAccount_ID_To_ As Object, _
                            ByVal TR_Coffer_ID_To_ As Object, _
                            ByVal PersonName_ As String, _
                            ByVal Babat_ As String, _
                            ByVal FDate_ As String, _
                            ByVal DocNo_ As Long, _
                            ByVal RowDesc_ As String) As Boolean
        ' Also stays False when RowID_ matches no row, because ExecuteNonQuery then returns 0.
        Update_ = False
        Dim Cmd As New SqlCommand
        Try
            If GN_Person_ID_To_ = -1 Then GN_Person_ID_To_ = System.DBNull.Value
            If TR_Coffer_ID_From_ = -1 Then TR_Coffer_ID_From_ = System.DBNull.Value
            If TR_BankAccount_ID_From_ = -1 Then TR_BankAccount_ID_From_ = System.DBNull.Value
            If TR_BankAccount_ID_To_ = -1 Then TR_BankAccount_ID_To_ = System.DBNull.Value
            If TR_Coffer_ID_To_ = -1 Then TR_Coffer_ID_To_ = System.DBNull.Value
            '------------------------------
            Dim UpdatedBy_ As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
            '------------------------------
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "
            '------------------------------
            Dim SQL_CommandText0 As Object() = {GN_Person_ID_To, _
                                                TR_Coffer_ID_From, _
                                                PersonName, _
                                                Babat, _
                                                FDate, _
                                                TR_BankAccount_ID_From, _
                                                TR_BankAccount_ID_To, _
                                                TR_Coffer_ID_To, _
                                                TR_Fix_RecPayHType_ID, _
                                                DocNo, _
                                                RowDesc, _
                                                UpdatedBy, _
                                                FDateUpdate, _
                                                FTimeUpdate, _
                                                UpdateServerDateTime, _
                                                RowUpdateVersion}

            Dim SQL_CommandText1 As Object() = {GN_Person_ID_To_, _
                                                TR_Coffer_ID_From_, _
                                                PersonName_, _
                                                Babat_, _
                                                FDate_, _
                                                TR_BankAccount_ID_From_, _
                                                TR_BankAccount_ID_To_, _
                                                TR_Coffer_ID_To_, _
                                                TR_Fix_RecPayHType_ID_, _
                                                DocNo_, _
                                                RowDesc_, _
                                                UpdatedBy_, _
                                                FDateUpdate_, _
                                                FTimeUpdate_, _
                                                UpdateServerDateTime_, _
                                                RowUpdateVersion_}

            ' The condition text is "(RowID = @RowID)", built from the RowID constant. Its
            ' parameter is added after the builder returns, so the two names must match exactly.
            Cmd = SQL_Builder.Build_Update_Command(TableName_, SQL_CommandText0, SQL_CommandText1, "(" & RowID & " = @" & RowID & ")")
            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@" & RowID, RowID_)
                Dim Result As Integer = Cmd.ExecuteNonQuery()
                If Result > 0 Then Update_ = True
            End With
        Catch SqlExcp As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExcp.Message
                .ErrNumber = Err.Number & "/" & SqlExcp.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch Excp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            Cmd.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deletes the header row with RowID_ and returns True if a row was removed. RowID and its
    ''' value reach Build_Delete_Command as a one-item name array and a one-item value array. Only
    ''' TR_RecPayH is named here; this method does not touch TR_RecPayD detail rows.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Delete_ = False
        Dim Cmd As New SqlCommand
        Try
            '------------------------------
            Dim SQL_CommandText0 As Object() = {RowID}

            Dim SQL_CommandText1 As Object() = {RowID_}
            Cmd = SQL_Builder.Build_Delete_Command(TableName_, SQL_CommandText0, SQL_CommandText1)
            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                Dim Result As Integer = Cmd.ExecuteNonQuery()
                If Result > 0 Then Delete_ = True
            End With
        Catch SqlExcp As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExcp.Message
                .ErrNumber = Err.Number & "/" & SqlExcp.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch Excp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            Cmd.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Returns all columns of the row with RowID_, using Build_SelectAll_Command with a
    ''' parameterized condition. It runs on its own connection, not on Connection_.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim Ds As New DataSet()
        Dim Da As New SqlDataAdapter()
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand()
        Try
            Cn.Open()
            Cmd = SQL_Builder.Build_SelectAll_Command(TableName_, RowID & " = @" & RowID)
            With Cmd
                .Connection = Cn
                .Parameters.AddWithValue("@" & RowID, RowID_)
            End With
            Da.SelectCommand = Cmd
            Da.Fill(Ds)
        Catch SqlExcp As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExcp.Message
                .ErrNumber = Err.Number & "/" & SqlExcp.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Catch Excp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Finally
            Cmd.Dispose()
            Da.Dispose()
            ' Close runs only if the connection is open; when Cn.Open() itself failed, there is
            ' nothing to close.
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        ' When Fill never ran, the DataSet has no tables, so an empty DataTable with no columns is
        ' returned. A RowID with no match instead returns Fill's table, with its columns and zero
        ' rows.
        If Ds.Tables.Count = 0 Then Return New DataTable()
        Return Ds.Tables(0)
    End Function

    ''' <summary>
    ''' Lists headers of one TR_Fix_RecPayType for the current company whose FDate lies between
    ''' FDate1_ and FDate2_. Each row adds the codes and names of the linked coffers, bank accounts,
    ''' person, header type and users, the count of TR_RecPayD rows, and any linked accounting
    ''' document. A GN_Person_ID_ of -1 means any person. Where_ is appended as raw SQL after the
    ''' outer WHERE (1=1), so it must begin with a connector and name columns of Q, for example "AND
    ''' (CountDetail &gt; 0)".
    ''' </summary>
    Public Function Select_All(ByVal TR_Fix_RecPayType_ID_ As TR_Fix_RecPayType, _
                               ByVal GN_Person_ID_ As Long, _
                               ByVal FDate1_ As String, _
                               ByVal FDate2_ As String, _
                               ByVal Where_ As String) As DataTable
        Dim Ds As New DataSet()
        Dim Da As New SqlDataAdapter()
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand()
        Try
            Dim SQL_CommandText0 As String = ""
            SQL_CommandText0 &= "SELECT A.*" & ControlChars.NewLine
            ' Joined columns are named after the foreign-key column plus a suffix: _N for RowName
            ' and _C for RowCode. TR_BankAccount_ID_From, for example, gives
            ' TR_BankAccount_ID_From_C and TR_BankAccount_ID_From_N. The person columns are
            ' spelled out as GN_Person_ID_C and GN_Person_ID_N rather than built from
            ' GN_Person_ID_To.
            SQL_CommandText0 &= ",C_1.RowName AS " & TR_Coffer_ID_From & "_N" & ControlChars.NewLine
            SQL_CommandText0 &= ",C_2.RowName AS " & TR_Coffer_ID_To & "_N" & ControlChars.NewLine
            SQL_CommandText0 &= ",BA_1.RowCode AS " & TR_BankAccount_ID_From & "_C" & ControlChars.NewLine
            SQL_CommandText0 &= ",BA_1.RowName AS " & TR_BankAccount_ID_From & "_N" & ControlChars.NewLine
            SQL_CommandText0 &= ",BA_2.RowCode AS " & TR_BankAccount_ID_To & "_C" & ControlChars.NewLine
            SQL_CommandText0 &= ",BA_2.RowName AS " & TR_BankAccount_ID_To & "_N" & ControlChars.NewLine
            SQL_CommandText0 &= ",FRPHT.RowName AS " & TR_Fix_RecPayHType_ID & "_N" & ControlChars.NewLine
            SQL_CommandText0 &= ",P.RowCode AS GN_Person_ID_C" & ControlChars.NewLine
            SQL_CommandText0 &= ",P.RowName AS GN_Person_ID_N" & ControlChars.NewLine
            ' Correlated subquery that counts the TR_RecPayD rows whose TR_RecPayH_ID equals this
            ' header's RowID. A header with three detail lines shows CountDetail = 3, and one with
            ' none shows 0.
            SQL_CommandText0 &= ",(SELECT COUNT(*) FROM TR_RecPayD RPD WHERE (RPD." & TableName_ & "_ID = A.RowID)) AS CountDetail" & ControlChars.NewLine
            SQL_CommandText0 &= ControlChars.NewLine
            ' These four columns come from the DD, DH and FY joins below, and all are NULL when no
            ' matching AC_DocD line exists.
            SQL_CommandText0 &= ",DD.AC_DocH_ID " & ControlChars.NewLine
            SQL_CommandText0 &= ",DH.DocNo AS DocH_DocNo" & ControlChars.NewLine
            SQL_CommandText0 &= ",FY.RowName AS AC_FinancialYear_ID_N" & ControlChars.NewLine
            SQL_CommandText0 &= ",DH.AC_FinancialYear_ID" & ControlChars.NewLine
            SQL_CommandText0 &= ",U1.RowName AS InsertedBy_N" & ControlChars.NewLine
            SQL_CommandText0 &= ",U2.RowName AS UpdatedBy_N" & ControlChars.NewLine
            '--------------------------------------
            SQL_CommandText0 &= "FROM " & TableName_ & " A " & ControlChars.NewLine
            ' Every join is LEFT so that headers with NULL links, saved with the -1 sentinel,
            ' still appear, with NULL in the matching name and code columns.
            SQL_CommandText0 &= "LEFT JOIN TR_Coffer C_1 ON A." & TR_Coffer_ID_From & " = C_1.RowID" & ControlChars.NewLine
            SQL_CommandText0 &= "LEFT JOIN TR_Coffer C_2 ON A." & TR_Coffer_ID_To & " = C_2.RowID" & ControlChars.NewLine
            SQL_CommandText0 &= "LEFT JOIN TR_BankAccount BA_1 ON A." & TR_BankAccount_ID_From & " = BA_1.RowID" & ControlChars.NewLine
            SQL_CommandText0 &= "LEFT JOIN TR_BankAccount BA_2 ON A." & TR_BankAccount_ID_To & " = BA_2.RowID" & ControlChars.NewLine
            SQL_CommandText0 &= "LEFT JOIN TR_Fix_RecPayHType FRPHT ON A." & TR_Fix_RecPayHType_ID & " = FRPHT.RowID" & ControlChars.NewLine
            SQL_CommandText0 &= "LEFT JOIN GN_Person P ON A." & GN_Person_ID_To & " = P.RowID" & ControlChars.NewLine
            SQL_CommandText0 &= "LEFT JOIN SC_UserInfo U1 ON A." & InsertedBy & " = U1.RowID" & ControlChars.NewLine
            SQL_CommandText0 &= "LEFT JOIN SC_UserInfo U2 ON A." & UpdatedBy & " = U2.RowID" & ControlChars.NewLine
            ' The AC_DocD match depends on the type: Pay looks for AC_Fix_AutoDoc_ID 22 and Rec
            ' for 21, each with AutoDoc_Recognition = 1 and AutoDocID equal to the header's RowID.
            ' The type must be Pay or Rec, because the select list and the DH join name alias DD,
            ' which only these two branches declare. Any other value makes the query fail; the
            ' error is recorded and an empty table is returned.
            Select Case TR_Fix_RecPayType_ID_
                Case TR_Fix_RecPayType.Pay
                    SQL_CommandText0 &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 22 AND DD.AutoDoc_Recognition = 1" & ControlChars.NewLine
                Case TR_Fix_RecPayType.Rec
                    SQL_CommandText0 &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 21 AND DD.AutoDoc_Recognition = 1" & ControlChars.NewLine
            End Select
            ' DH and FY chain off DD. A header without a linked AC_DocD line therefore gets NULL
            ' for AC_DocH_ID, DocH_DocNo, AC_FinancialYear_ID and the year's name.
            SQL_CommandText0 &= "LEFT JOIN AC_DocH DH ON DD.AC_DocH_ID = DH.RowID" & ControlChars.NewLine
            SQL_CommandText0 &= "LEFT JOIN AC_FinancialYear FY ON DH.AC_FinancialYear_ID = FY.RowID" & ControlChars.NewLine
            '--------------------------------------
            SQL_CommandText0 &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & ControlChars.NewLine
            SQL_CommandText0 &= "AND (A.TR_Fix_RecPayType_ID = @TR_Fix_RecPayType_ID)" & ControlChars.NewLine
            ' BETWEEN includes both bounds, and the bounds are the caller's strings, so FDate1_
            ' and FDate2_ must use the same format as the stored FDate values. Passing the same
            ' date twice selects that single day.
            SQL_CommandText0 &= "AND (A.FDate BETWEEN @FDate1 AND @FDate2)" & ControlChars.NewLine
            ' A GN_Person_ID_ of 0 or more filters on GN_Person_ID_To, while -1 or lower leaves
            ' the filter out. The @GN_Person_ID_To parameter is added below either way; when the
            ' filter is absent, the text simply never references it.
            If GN_Person_ID_ > -1 Then
                SQL_CommandText0 &= "AND (A." & GN_Person_ID_To & " = @" & GN_Person_ID_To & ")" & ControlChars.NewLine
            End If
            SQL_CommandText0 &= ControlChars.NewLine
            '--------------------------------------
            Dim SQL_CommandText1 As String = ""
            ' The read runs at READ UNCOMMITTED, so it can return rows written by transactions not
            ' yet committed, such as an Insert_ in progress on another connection, and it does not
            ' wait on their locks.
            SQL_CommandText1 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
            SQL_CommandText1 &= "SELECT * FROM " & ControlChars.NewLine
            ' The whole inner query becomes derived table Q so that Where_ can filter on aliased
            ' and computed columns such as CountDetail or GN_Person_ID_N, which the inner WHERE
            ' could not reference.
            SQL_CommandText1 &= "(" & SQL_CommandText0 & ")Q" & ControlChars.NewLine
            SQL_CommandText1 &= "WHERE (1=1) " & ControlChars.NewLine
            SQL_CommandText1 &= Where_ & ControlChars.NewLine
            SQL_CommandText1 &= ControlChars.NewLine
            '--------------------------------------
            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = SQL_CommandText1
                '-----------------------------------
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@TR_Fix_RecPayType_ID", TR_Fix_RecPayType_ID_)
                .Parameters.AddWithValue("@" & GN_Person_ID_To, GN_Person_ID_)
                .Parameters.AddWithValue("@FDate1", FDate1_)
                .Parameters.AddWithValue("@FDate2", FDate2_)
            End With
            Da.SelectCommand = Cmd
            Da.Fill(Ds)
        Catch SqlExcp As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExcp.Message
                .ErrNumber = Err.Number & "/" & SqlExcp.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Catch Excp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Finally
            Cmd.Dispose()
            Da.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        If Ds.Tables.Count = 0 Then Return New DataTable()
        Return Ds.Tables(0)
    End Function

    ''' <summary>
    ''' Lists headers of one type for the current company that have at least one TR_RecPayD row and
    ''' no matching AC_DocD line under the same AutoDocID rule as Select_All. It joins only the
    ''' header type and user names. Where_ is appended after the outer WHERE (1=1) exactly as in
    ''' Select_All.
    ''' </summary>
    Public Function Select_For_AutoDoc(ByVal TR_Fix_RecPayType_ID_ As TR_Fix_RecPayType, _
                                       ByVal Where_ As String) As DataTable
        Dim Ds As New DataSet()
        Dim Da As New SqlDataAdapter()
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand()
        Try
            Dim SQL_CommandText0 As String = ""
            SQL_CommandText0 &= "SELECT A.*" & ControlChars.NewLine
            SQL_CommandText0 &= ",FRPHT.RowName AS " & TR_Fix_RecPayHType_ID & "_N" & ControlChars.NewLine
            SQL_CommandText0 &= ControlChars.NewLine
            SQL_CommandText0 &= ",DD.AC_DocH_ID " & ControlChars.NewLine
            SQL_CommandText0 &= ",DH.DocNo AS DocH_DocNo" & ControlChars.NewLine
            SQL_CommandText0 &= ",FY.RowName AS AC_FinancialYear_ID_N" & ControlChars.NewLine
            SQL_CommandText0 &= ",DH.AC_FinancialYear_ID" & ControlChars.NewLine
            SQL_CommandText0 &= ",U1.RowName AS InsertedBy_N" & ControlChars.NewLine
            SQL_CommandText0 &= ",U2.RowName AS UpdatedBy_N" & ControlChars.NewLine
            '--------------------------------------
            SQL_CommandText0 &= "FROM " & TableName_ & " A " & ControlChars.NewLine
            SQL_CommandText0 &= "LEFT JOIN TR_Fix_RecPayHType FRPHT ON A." & TR_Fix_RecPayHType_ID & " = FRPHT.RowID" & ControlChars.NewLine
            SQL_CommandText0 &= "LEFT JOIN SC_UserInfo U1 ON A." & InsertedBy & " = U1.RowID" & ControlChars.NewLine
            SQL_CommandText0 &= "LEFT JOIN SC_UserInfo U2 ON A." & UpdatedBy & " = U2.RowID" & ControlChars.NewLine
            ' Same rule as Select_All: only Pay and Rec declare alias DD, which the WHERE and the
            ' DH join need.
            Select Case TR_Fix_RecPayType_ID_
                Case TR_Fix_RecPayType.Pay
                    SQL_CommandText0 &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 22 AND DD.AutoDoc_Recognition = 1" & ControlChars.NewLine
                Case TR_Fix_RecPayType.Rec
                    SQL_CommandText0 &= "LEFT JOIN AC_DocD DD ON A.RowID = DD.AutoDocID AND DD.AC_Fix_AutoDoc_ID = 21 AND DD.AutoDoc_Recognition = 1" & ControlChars.NewLine
            End Select
            SQL_CommandText0 &= "LEFT JOIN AC_DocH DH ON DD.AC_DocH_ID = DH.RowID" & ControlChars.NewLine
            SQL_CommandText0 &= "LEFT JOIN AC_FinancialYear FY ON DH.AC_FinancialYear_ID = FY.RowID" & ControlChars.NewLine
            '--------------------------------------
            SQL_CommandText0 &= "WHERE (DD.RowID IS NULL)" & ControlChars.NewLine
            SQL_CommandText0 &= "AND (A.GN_Company_ID = @GN_Company_ID)" & ControlChars.NewLine
            SQL_CommandText0 &= "AND (A.TR_Fix_RecPayType_ID = @TR_Fix_RecPayType_ID)" & ControlChars.NewLine
            ' Headers with no detail rows are excluded, so a header with an empty detail list
            ' never appears here.
            SQL_CommandText0 &= "AND ( (SELECT COUNT(*) FROM TR_RecPayD RPD WHERE (RPD." & TableName_ & "_ID = A.RowID)) > 0 )" & ControlChars.NewLine
            SQL_CommandText0 &= ControlChars.NewLine
            '--------------------------------------
            Dim SQL_CommandText1 As String = ""
            ' Same READ UNCOMMITTED setting and derived-table Q wrapping as Select_All, so Where_
            ' must again begin with a connector such as AND.
            SQL_CommandText1 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
            SQL_CommandText1 &= "SELECT * FROM " & ControlChars.NewLine
            SQL_CommandText1 &= "(" & SQL_CommandText0 & ")Q" & ControlChars.NewLine
            SQL_CommandText1 &= "WHERE (1=1) " & ControlChars.NewLine
            SQL_CommandText1 &= Where_ & ControlChars.NewLine
            SQL_CommandText1 &= ControlChars.NewLine
            '--------------------------------------
            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = SQL_CommandText1
                '-----------------------------------
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@TR_Fix_RecPayType_ID", TR_Fix_RecPayType_ID_)
            End With
            Da.SelectCommand = Cmd
            Da.Fill(Ds)
        Catch SqlExcp As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExcp.Message
                .ErrNumber = Err.Number & "/" & SqlExcp.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
            End With
        Catch Excp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_For_AutoDoc"
            End With
        Finally
            Cmd.Dispose()
            Da.Dispose()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        If Ds.Tables.Count = 0 Then Return New DataTable()
        Return Ds.Tables(0)
    End Function

    ''' <summary>
    ''' Reads the stored TR_Fix_RecPayType_ID of one row. Result is a Long but is returned as
    ''' Integer. ExecuteScalar gives Nothing when no row matches, and 0 is the default handed to
    ''' GetNumericValue; Result also stays 0 when the query fails.
    ''' </summary>
    Public Function Get_TR_Fix_RecPayType_ID(ByVal RowID_ As Long) As Integer
        Dim Result As Long = 0
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand()
        Try
            Dim SQL_CommandText0 As String = ""
            SQL_CommandText0 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
            SQL_CommandText0 &= "SELECT A.TR_Fix_RecPayType_ID " & ControlChars.NewLine
            SQL_CommandText0 &= "FROM TR_RecPayH A" & ControlChars.NewLine
            SQL_CommandText0 &= "WHERE (A.RowID = @RowID)" & ControlChars.NewLine
            SQL_CommandText0 &= ControlChars.NewLine
            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = SQL_CommandText0
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Result = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, 0)
        Catch SqlExcp As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExcp.Message
                .ErrNumber = Err.Number & "/" & SqlExcp.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_TR_Fix_RecPayType_ID"
            End With
        Catch Excp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_TR_Fix_RecPayType_ID"
            End With
        Finally
            ' The command is released by dropping the reference, and only the connection is closed
            ' explicitly.
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Runs the same query as Get_TR_Fix_RecPayType_ID and maps the type to an AC_Fix_AutoDoc
    ''' member: Rec gives Recieved and Pay gives Pay. Any other type, a missing row or a failed
    ''' query leaves Result at 0.
    ''' </summary>
    Public Function Get_AC_Fix_AutoDoc(ByVal RowID_ As Long) As Integer
        Dim Result As Integer = 0
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand()
        Try
            Dim SQL_CommandText0 As String = ""
            SQL_CommandText0 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
            SQL_CommandText0 &= "SELECT A.TR_Fix_RecPayType_ID " & ControlChars.NewLine
            SQL_CommandText0 &= "FROM TR_RecPayH A" & ControlChars.NewLine
            SQL_CommandText0 &= "WHERE (A.RowID = @RowID)" & ControlChars.NewLine
            SQL_CommandText0 &= ControlChars.NewLine
            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = SQL_CommandText0
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Dim TR_Fix_RecPayType_ID_ As Integer = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, 0)
            Select Case TR_Fix_RecPayType_ID_
                Case TR_Fix_RecPayType.Rec
                    Result = AC_Fix_AutoDoc.Recieved
                Case TR_Fix_RecPayType.Pay
                    Result = AC_Fix_AutoDoc.Pay
            End Select
        Catch SqlExcp As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExcp.Message
                .ErrNumber = Err.Number & "/" & SqlExcp.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_AC_Fix_AutoDoc"
            End With
        Catch Excp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_AC_Fix_AutoDoc"
            End With
        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Returns the FDate string of one row. When the row is missing or the query fails, it returns
    ''' the empty string, which is also the default handed to GetStringValue.
    ''' </summary>
    Public Function Get_FDate(ByVal RowID_ As Long) As String
        Dim Result As String = ""
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand()
        Try
            Dim SQL_CommandText0 As String = ""
            SQL_CommandText0 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
            SQL_CommandText0 &= "SELECT A.FDate " & ControlChars.NewLine
            SQL_CommandText0 &= "FROM TR_RecPayH A" & ControlChars.NewLine
            SQL_CommandText0 &= "WHERE (A.RowID = @RowID)" & ControlChars.NewLine
            SQL_CommandText0 &= ControlChars.NewLine
            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = SQL_CommandText0
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Result = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(Cmd.ExecuteScalar, "")
        Catch SqlExcp As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExcp.Message
                .ErrNumber = Err.Number & "/" & SqlExcp.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_FDate"
            End With
        Catch Excp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_FDate"
            End With
        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Proposes the next DocNo for one type within the current company as the highest existing
    ''' DocNo plus one. ISNULL turns an empty set into 0, so the first row gets 1; existing DocNos 5
    ''' and 9 give 10, even if 6 to 8 are unused. Nothing is reserved by this call, and
    ''' IsUnique_DocNo is the check against rows saved in the meantime.
    ''' </summary>
    Public Function Get_New_DocNo(ByVal TR_Fix_RecPayType_ID_ As TR_Fix_RecPayType) As Long
        ' Starts at 1, so a failed query still proposes 1.
        Dim Result As Long = 1
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand()
        Try
            Dim SQL_CommandText0 As String = ""
            ' Runs at READ UNCOMMITTED, so DocNos written by uncommitted transactions count toward
            ' the maximum.
            SQL_CommandText0 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
            SQL_CommandText0 &= "SELECT ISNULL(MAX(A.DocNo),0) + 1" & ControlChars.NewLine
            SQL_CommandText0 &= "FROM TR_RecPayH A" & ControlChars.NewLine
            SQL_CommandText0 &= "WHERE (A.TR_Fix_RecPayType_ID = @TR_Fix_RecPayType_ID)" & ControlChars.NewLine
            SQL_CommandText0 &= "AND (A.GN_Company_ID = @GN_Company_ID)" & ControlChars.NewLine
            SQL_CommandText0 &= ControlChars.NewLine
            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = SQL_CommandText0
                .Parameters.AddWithValue("@TR_Fix_RecPayType_ID", TR_Fix_RecPayType_ID_)
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
            End With
            Result = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, 1)
        Catch SqlExcp As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExcp.Message
                .ErrNumber = Err.Number & "/" & SqlExcp.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_New_DocNo"
            End With
        Catch Excp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_New_DocNo"
            End With
        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Returns True when no other row of the same type and current company already holds DocNo_.
    ''' The row being edited is excluded by RowID so it does not collide with itself: if row 40
    ''' holds DocNo 12, checking 12 for row 40 gives True and for row 41 gives False. For a row not
    ''' yet saved, RowID_ must be a value that no row has.
    ''' </summary>
    Public Function IsUnique_DocNo(ByVal TR_Fix_RecPayType_ID_ As TR_Fix_RecPayType, _
                                  ByVal DocNo_ As Long, _
                                  ByVal RowID_ As Long) As Boolean
        ' Starts False, so a failed query reports the number as taken.
        Dim Result As Boolean = False
        Dim Cn As New SqlConnection(PublicVariables.CnString)
        Dim Cmd As New SqlCommand()
        Try
            Dim SQL_CommandText0 As String = ""
            ' At READ UNCOMMITTED, rows from uncommitted transactions also count as holding a
            ' DocNo.
            SQL_CommandText0 &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & ControlChars.NewLine
            SQL_CommandText0 &= "SELECT COUNT(*) " & ControlChars.NewLine
            SQL_CommandText0 &= "FROM TR_RecPayH A" & ControlChars.NewLine
            ' Uniqueness is per company and type, so a Pay row and a Rec row may share the same
            ' DocNo.
            SQL_CommandText0 &= "WHERE (A.TR_Fix_RecPayType_ID = @TR_Fix_RecPayType_ID)" & ControlChars.NewLine
            SQL_CommandText0 &= "AND (A.GN_Company_ID = @GN_Company_ID)" & ControlChars.NewLine
            SQL_CommandText0 &= "AND (A.DocNo = @DocNo)" & ControlChars.NewLine
            SQL_CommandText0 &= "AND (A.RowID <> @RowID)" & ControlChars.NewLine
            SQL_CommandText0 &= ControlChars.NewLine
            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = SQL_CommandText0
                .Parameters.AddWithValue("@TR_Fix_RecPayType_ID", TR_Fix_RecPayType_ID_)
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@DocNo", DocNo_)
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Dim TotalRecord As Long = 0
            TotalRecord = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, 0)
            If TotalRecord = 0 Then
                Result = True
            Else
                Result = False
            End If
        Catch SqlExcp As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExcp.Message
                .ErrNumber = Err.Number & "/" & SqlExcp.ErrorCode
                .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
            End With
        Catch Excp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "IsUnique_DocNo"
            End With
        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return Result
    End Function
#End Region

End Class
End Namespace
