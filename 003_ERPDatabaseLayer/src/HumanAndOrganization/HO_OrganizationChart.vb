' Reads and writes a self-referencing organization-chart table in which each row points to its
' parent through HO_OrganizationChart_ID, with NULL marking a top-level node. Write methods run on
' the caller's Connection and Transaction, while read methods open a fresh connection from the
' shared connection string and close it themselves. Inserting a node is a three-step sequence: the
' row is written, then Update_FullRowCode rebuilds the dash-joined code, name and level for the
' whole tree containing it, and then Insert_Path records one HO_OrganizationChartPath row for the
' node and one for each of its ancestors. Caught errors are recorded in the shared
' ERP_Common.PublicVariables.Err_ object and reported through a False or empty result instead of
' being rethrown.
Imports WelmeviaLibrary.Common
Imports WelmeviaLibrary.FarsiDate
Imports WelmeviaLibrary.hashtable
Imports WelmeviaLibrary.WelmeviaSQL
Imports ERP_Common.Enums
Imports ERP_Common.Common.Common

Namespace HumanAndOrganization

Public Class HO_OrganizationChart
#Region "Class Info"
    Const ClassFullName_ As String = "ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart."
    ''' <summary>
    ''' Table name passed to SQL_Builder; the hand-written queries below spell the table name out
    ''' directly, so a rename has to touch both.
    ''' </summary>
    Public Const TableName_ As String = "HO_OrganizationChart"

    ''' <summary>
    ''' Column-name constants used both as column lists for SQL_Builder commands and as keys when
    ''' reading values out of returned DataRows.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const HO_OrganizationChart_ID As String = "HO_OrganizationChart_ID"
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

#End Region

#Region "Class Members"
    ''' <summary>
    ''' Shared by the insert, update, delete, full-code rebuild and path-insert commands so they all
    ''' join the caller's transaction; the read methods ignore these and open their own connection.
    ''' </summary>
    Public Property Transaction() As SqlClient.SqlTransaction
    Public Property Connection() As SqlClient.SqlConnection

    ''' <summary>
    ''' Use this constructor for writes; the caller opens, commits or rolls back and closes the
    ''' connection and transaction, since nothing in this class does.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)

        Me.Transaction = _Transaction
        Me.Connection = _Connection
    End Sub

    ''' <summary>
    ''' Leaves Transaction and Connection as Nothing, which is enough for the read methods because
    ''' each opens its own connection.
    ''' </summary>
    Sub New()
    End Sub

#End Region

#Region "Insert"

    ''' <summary>
    ''' Inserts a node, then derives its full code, name and level and writes its path rows,
    ''' returning True only when all three steps succeed. Pass -1 as HO_OrganizationChart_ID_ for a
    ''' top-level node. UniqueIdentifierValue_ must be unique in the table because it is the only
    ''' handle used to find the new RowID. Because every step runs in the caller's transaction,
    ''' rolling it back on False undoes a partly completed insert.
    ''' </summary>
    Public Function Insert_(ByVal HO_OrganizationChart_ID_ As Object, ByVal RowCode_ As String, ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal UniqueIdentifierValue_ As String) As Boolean
        Dim Result_ As Boolean = False
        Dim Cmd_ As New SqlClient.SqlCommand

        Try

            ' -1 is the caller's marker for no parent and is stored as SQL NULL, which is what
            ' Select_All_ and the uniqueness checks look for when they are given -1.
            If HO_OrganizationChart_ID_ = -1 Then HO_OrganizationChart_ID_ = DBNull.Value

            ' Company and user come from the session-wide globals, so the new row always belongs
            ' to the current company.
            Dim CompanyId_ As Integer = ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID
            ' RowCodeSort is derived from RowCode by GetRowCodeSort with argument 10; Update_
            ' recomputes it the same way, so the two columns stay in step.
            Dim RowCodeSort_ As String = GetRowCodeSort(RowCode_, 10)
            Dim InsertedBy_ As Integer = ERP_Common.PublicVariables.CurrentUserInfo_.RowID
            ' Insert date and time are stored as formatted strings produced by the library, not as
            ' server values.
            Dim nFDateInsert As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim nFTimeInsert As String = WelmeviaLibrary.Common.Common.MyFormatTime()
            ' ColNames and Values are matched by position, so a column added to one array must go
            ' at the same index in the other. FullRowCode, FullRowName and RowLevel are left out
            ' here and are filled in by Update_FullRowCode.
            Dim ColNames() As Object = {GN_Company_ID, HO_OrganizationChart_ID, RowCode, RowCodeSort, RowName, UniqueIdentifierValue, RowDesc, InsertedBy, FDateInsert, FTimeInsert}
            Dim Values() As Object = {CompanyId_, HO_OrganizationChart_ID_, RowCode_, RowCodeSort_, RowName_, UniqueIdentifierValue_, RowDesc_, InsertedBy_, nFDateInsert, nFTimeInsert}
            Cmd_ = SQL_Builder.Build_Insert_Command(TableName_, ColNames, Values)

            With Cmd_
                .Connection = Connection
                .Transaction = Transaction
                ' CommandTimeout is in seconds; the write commands allow 300, the reads below
                ' allow 2000.
                .CommandTimeout = 300
            End With

            Cmd_.ExecuteNonQuery()


            ' The new RowID is found again through the unique identifier value written above
            ' rather than being returned by the insert command.
            Dim _RowID As Long = ERP_DatabaseLayer.General.Functions.Get_RowID_By_UniqueIdentifier(TableName_, UniqueIdentifierValue_)
            ' Order matters: Update_FullRowCode must run before Insert_Path, because Insert_Path
            ' reads the new node's RowLevel, which only the rebuild sets. Exit Try on either
            ' failure leaves Result_ False.
            If Update_FullRowCode(_RowID) = False Then Exit Try
            If Insert_Path(_RowID) = False Then Exit Try
            Result_ = True

        Catch sqlExc As SqlClient.SqlException
            ' The error text and routine name are copied into the shared Err_ object; for SQL
            ' errors ErrNumber joins Err.Number and the exception's ErrorCode with a slash.
            ' Nothing is rethrown, so callers must check the return value and then read Err_.
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = sqlExc.Message
                .ErrNumber = Err.Number & "/" & sqlExc.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart.Insert_"
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart.Insert_"
            End With
        Finally
            ' Cmd_ is disposed on every path, including when the builder threw and Cmd_ still
            ' holds the initial empty command.
            Cmd_.Dispose()
        End Try
        Return (Result_)
    End Function

#End Region

#Region "Update"

    ''' <summary>
    ''' Rewrites the editable columns of one row and then rebuilds the derived full code, name and
    ''' level for its tree, returning True only if both steps succeed. -1 for
    ''' HO_OrganizationChart_ID_ moves the row to the top level. Only Insert_ writes path rows; this
    ''' method does not call Insert_Path.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long, ByVal HO_OrganizationChart_ID_ As Object, ByVal RowCode_ As String, ByVal RowName_ As String, ByVal RowDesc_ As String, ByVal IsActive_ As Boolean) As Boolean
        Dim Result_ As Boolean = False
        Dim Cmd_ As New SqlClient.SqlCommand

        Try
            If HO_OrganizationChart_ID_ = -1 Then HO_OrganizationChart_ID_ = DBNull.Value
            ' Recomputed from the new RowCode so that the sort key follows any code change.
            Dim RowCodeSort_ As String = GetRowCodeSort(RowCode_, 10)
            Dim UpdatedBy_ As Integer = ERP_Common.PublicVariables.CurrentUserInfo_.RowID
            Dim nFDateUpdate As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim nFTimeUpdate As String = WelmeviaLibrary.Common.Common.MyFormatTime()

            ' These two values are SQL text tagged with the <<Sql_Keyword>> prefix rather than
            ' ordinary data: GETDATE() for the server time and the current RowUpdateVersion plus
            ' one.
            Dim nUpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim nRowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            Dim ColNames() As Object = {HO_OrganizationChart_ID, RowCode, RowCodeSort, RowName, IsActive, RowDesc, UpdatedBy, FDateUpdate, FTimeUpdate, UpdateServerDateTime, RowUpdateVersion}
            Dim Values() As Object = {HO_OrganizationChart_ID_, RowCode_, RowCodeSort_, RowName_, IsActive_, RowDesc_, UpdatedBy_, nFDateUpdate, nFTimeUpdate, nUpdateServerDateTime_, nRowUpdateVersion_}
            ' The WHERE text names @RowID, which is bound below on the returned command; RowID
            ' itself is not in the column list, so it never changes.
            Cmd_ = SQL_Builder.Build_Update_Command(TableName_, ColNames, Values, "(RowID = @RowID)")

            With Cmd_
                .Connection = Connection
                .Transaction = Transaction
                .CommandTimeout = 300
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            ' The affected-row count is not checked; for a RowID_ that matches no row, the rebuild
            ' below finds nothing to update and the method still returns True.
            Cmd_.ExecuteNonQuery()

            ' The rebuild starts from the topmost ancestor, so recoding or moving a node also
            ' refreshes the full codes of all its descendants and of every other branch under the
            ' same root.
            If Update_FullRowCode(RowID_) = False Then Exit Try

            Result_ = True

        Catch sqlExc As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = sqlExc.Message
                .ErrNumber = Err.Number & "/" & sqlExc.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart.Update_"
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart.Update_"
            End With
        Finally
            Cmd_.Dispose()
        End Try
        Return (Result_)

    End Function

    ''' <summary>
    ''' Recomputes FullRowCode, FullRowName and RowLevel for every row in the tree that contains
    ''' RowID_. It climbs to the root with Get_MostUpperRowID, gets the root and all its descendants
    ''' with their new values from the recursive query, and writes them back one row at a time on
    ''' the caller's transaction. It returns False if a row update affects no rows or an error is
    ''' caught. An unknown RowID_ gives an empty result and returns True with nothing written.
    ''' </summary>
    Public Function Update_FullRowCode(ByVal RowID_ As Long) As Boolean
        Dim Result_ As Boolean = False
        ' Set when an update touches no rows; this ends the loop early and keeps the result False.
        Dim CmdState_ As Boolean = False
        Dim Cmd_ As New SqlClient.SqlCommand

        Try
            Dim nParentRowID_ As Long = Get_MostUpperRowID(RowID_)
            Dim dt_ As DataTable = Select_AccountAndSubAccountsForUpdateFullRowCode(nParentRowID_)
            For i As Integer = 0 To dt_.Rows.Count - 1
                ' -1, an empty string and -1 are the fallback arguments for the validators;
                ' RowLevel comes from the query, 1 at the root and one more for each level below
                ' it.
                Dim RowID_N As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(i)(RowID), -1)
                Dim nFullRowCode_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_.Rows(i)(FullRowCode), "")
                Dim nFullRowName_ As String = WelmeviaLibrary.WelmeviaValidation.Validating.GetStringValue(dt_.Rows(i)(FullRowName), "")
                Dim nRowLevel_ As Integer = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(i)(RowLevel), -1)

                Dim ColNames() As Object = {FullRowCode, FullRowName, RowLevel}
                Dim Values() As Object = {nFullRowCode_, nFullRowName_, nRowLevel_}
                ' A new command is built for each row, each with the same @RowID placeholder bound
                ' to that row's id.
                Cmd_ = SQL_Builder.Build_Update_Command(TableName_, ColNames, Values, "(RowID = @RowID)")
                With Cmd_
                    .Connection = Connection
                    .Transaction = Transaction
                    .CommandTimeout = 300
                    .Parameters.AddWithValue("@RowID", RowID_N)
                End With

                Dim count_ As Integer = Cmd_.ExecuteNonQuery()
                ' Zero affected rows stops the loop at once; rows already rewritten stay rewritten
                ' within the caller's transaction until it is committed or rolled back.
                If count_ <= 0 Then
                    CmdState_ = True
                    Exit For
                End If
            Next
            If CmdState_ = False Then Result_ = True
        Catch sqlExc As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = sqlExc.Message
                .ErrNumber = Err.Number & "/" & sqlExc.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart.Update_FullRowCode"
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart.Update_FullRowCode"
            End With
        Finally
            Cmd_.Dispose()
        End Try
        Return (Result_)
    End Function

#End Region

#Region "Delete"

    ''' <summary>
    ''' Deletes the row matched by RowID through SQL_Builder's delete command. Children, their
    ''' parent links and HO_OrganizationChartPath rows are not touched here. The method returns True
    ''' whether or not a row matched.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Dim Result_ As Boolean = False
        Dim Cmd_ As New SqlClient.SqlCommand

        Try

            Dim ColNames() As Object = {RowID}
            Dim Values() As Object = {RowID_}
            Cmd_ = SQL_Builder.Build_Delete_Command(TableName_, ColNames, Values)

            With Cmd_
                .Connection = Connection
                .Transaction = Transaction
                .CommandTimeout = 300
            End With

            Cmd_.ExecuteNonQuery()

            Result_ = True
        Catch sqlExc As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = sqlExc.Message
                .ErrNumber = Err.Number & "/" & sqlExc.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart.Delete_"
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart.Delete_"
            End With
        Finally
            Cmd_.Dispose()
        End Try

        Return (Result_)
    End Function


#End Region

#Region "Select"



    ''' <summary>
    ''' Reads one full row by RowID on its own connection, outside Transaction, and returns the
    ''' first table of the filled DataSet, which has no rows when the id is unknown.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim ds_ As New DataSet
        Dim adapter_ As New SqlClient.SqlDataAdapter
        Dim cn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cmd_ As New SqlClient.SqlCommand

        Try
            cn_.Open()
            Cmd_ = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With Cmd_
                .Connection = cn_
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            adapter_.SelectCommand = Cmd_
            adapter_.Fill(ds_)
        Catch sqlExc As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = sqlExc.Message
                .ErrNumber = Err.Number & "/" & sqlExc.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart.Select_By_RowID"
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart.Select_By_RowID"
            End With
        Finally
            Cmd_.Dispose()
            adapter_.Dispose()
            If cn_.State = ConnectionState.Open Then cn_.Close()
        End Try
        Return (ds_.Tables(0))
    End Function


    ''' <summary>
    ''' Lists the children of one parent in the current company, or the top-level nodes when
    ''' HO_OrganizationChart_ID_ is -1, with an optional active filter and a caller-supplied extra
    ''' condition. Each row carries A.* plus its direct child count, the parent's code and name, and
    ''' the names of the users who inserted and last updated it. Returns an empty DataTable when
    ''' nothing could be read.
    ''' </summary>
    Public Function Select_All_(ByVal IsActive_ As ERP_Common.Enums.IsActive, ByVal HO_OrganizationChart_ID_ As Long, ByVal Where_ As String) As DataTable
        Dim ds_ As New DataSet
        Dim adapter_ As New SqlClient.SqlDataAdapter
        Dim cn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cmd_ As New SqlClient.SqlCommand

        Try

            Dim IsActiveW_ As String = ""

            ' IsActive_ = 0 => Active Items
            ' IsActive_ = 1 => DeActive Items
            ' IsActive_ = 2 => All Items

            Select Case IsActive_
                ' All_Items adds no condition; the other two add an AND clause that is appended
                ' after the parent filter.
                Case ERP_Common.Enums.IsActive.All_Items : IsActiveW_ = ""
                Case ERP_Common.Enums.IsActive.Active_Items : IsActiveW_ = "and (A.IsActive=1)"
                Case ERP_Common.Enums.IsActive.DeActive_Items : IsActiveW_ = "and (A.IsActive=0)"
            End Select


            Dim SqlStr_ As String = ""
            SqlStr_ += "SELECT A.*" & vbNewLine
            ' Count_SubItems counts only direct children, not deeper descendants; 0 marks a leaf.
            SqlStr_ += ",(SELECT COUNT(*) FROM HO_OrganizationChart AS CountSubItems WHERE (CountSubItems.HO_OrganizationChart_ID = A.RowID)) AS Count_SubItems" & vbNewLine
            ' The self-join brings in the parent's code and name; LEFT JOIN keeps top-level rows,
            ' whose parent columns come back NULL.
            SqlStr_ += ",OC.RowCode AS HO_OrganizationChart_ID_C" & vbNewLine
            SqlStr_ += ",OC.RowName AS HO_OrganizationChart_ID_N" & vbNewLine

            SqlStr_ += ",U1.RowName AS InsertedBy_N" & vbNewLine
            SqlStr_ += ",U2.RowName AS UpdatedBy_N" & vbNewLine

            SqlStr_ += "FROM HO_OrganizationChart A" & vbNewLine
            SqlStr_ += "LEFT JOIN HO_OrganizationChart OC ON A.HO_OrganizationChart_ID = OC.RowID" & vbNewLine
            SqlStr_ += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbNewLine
            SqlStr_ += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbNewLine

            SqlStr_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            ' -1 must become IS NULL, because an equality test never matches NULL. The
            ' @HO_OrganizationChart_ID parameter is still added below but is then unused.
            If HO_OrganizationChart_ID_ = -1 Then
                SqlStr_ += "AND (A.HO_OrganizationChart_ID IS NULL)" & vbNewLine
            Else
                SqlStr_ += "AND (A.HO_OrganizationChart_ID = @HO_OrganizationChart_ID)" & vbNewLine
            End If
            SqlStr_ += IsActiveW_ & vbNewLine

            Dim sWhere_ As String = ""
            ' READ UNCOMMITTED lets this read on its own connection go ahead without waiting on
            ' locks held by open write transactions, at the cost of possibly seeing uncommitted
            ' rows.
            sWhere_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            sWhere_ += "SELECT * FROM " & vbNewLine
            ' Wrapping the query as Q lets Where_ filter on computed aliases such as
            ' Count_SubItems or InsertedBy_N. WHERE (1=1) lets Where_ be empty or begin with AND;
            ' any other start breaks the SQL. Where_ is pasted in as literal SQL text.
            sWhere_ += "(" & SqlStr_ & ")Q" & vbNewLine
            sWhere_ += "WHERE (1=1) " & vbNewLine
            sWhere_ += Where_ & vbNewLine
            sWhere_ += vbNewLine

            cn_.Open()
            With Cmd_
                .Connection = cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = sWhere_
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@HO_OrganizationChart_ID", HO_OrganizationChart_ID_)
            End With
            adapter_.SelectCommand = Cmd_
            adapter_.Fill(ds_)
        Catch sqlExc As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = sqlExc.Message
                .ErrNumber = Err.Number & "/" & sqlExc.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart.Select_All_"
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart.Select_All_"
            End With
        Finally
            Cmd_.Dispose()
            adapter_.Dispose()
            If cn_.State = ConnectionState.Open Then cn_.Close()
        End Try
        ' A failed Fill leaves the DataSet without tables, so an empty DataTable is returned
        ' instead.
        If ds_.Tables.Count = 0 Then Return (New DataTable)
        Return (ds_.Tables(0))
    End Function

    ''' <summary>
    ''' Returns True when no other row under the same parent in the current company has this
    ''' RowCode. The code is compared as given and as the strings returned by GetFarsi and
    ''' GetArabic. RowID_ is excluded so that an edited row does not clash with itself, and the same
    ''' code may repeat under different parents. Example: parent 4 has children coded 01 and 02;
    ''' checking 02 with the RowID of that 02 row counts 0 and returns True, while any other RowID_
    ''' counts 1 and returns False. Any caught error returns False.
    ''' </summary>
    Public Function IsUnique_RowCode(ByVal RowCode_ As String, ByVal RowID_ As Long, ByVal HO_OrganizationChart_ID_ As Long) As Boolean
        Dim Result_ As Boolean = False
        Dim cn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cmd_ As New SqlClient.SqlCommand

        Try
            Dim SqlStr_ As String = ""
            SqlStr_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            SqlStr_ += "SELECT COUNT(*) " & vbNewLine
            SqlStr_ += "FROM HO_OrganizationChart A" & vbNewLine
            SqlStr_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            If HO_OrganizationChart_ID_ = -1 Then
                SqlStr_ += "AND (A.HO_OrganizationChart_ID IS NULL)" & vbNewLine
            Else
                SqlStr_ += "AND (A.HO_OrganizationChart_ID = @HO_OrganizationChart_ID)" & vbNewLine
            End If
            ' The empty literals around each parameter add nothing, so each test compares RowCode
            ' with the parameter value.
            SqlStr_ += "AND ((A.RowCode = N'' + @RowCode + '')" & vbNewLine
            SqlStr_ += "OR (A.RowCode = N'' + @RowCode_Farsi + '')" & vbNewLine
            SqlStr_ += "OR (A.RowCode = N'' + @RowCode_Arabic + ''))" & vbNewLine
            SqlStr_ += "AND (A.RowID <> @RowID)" & vbNewLine
            SqlStr_ += vbNewLine


            cn_.Open()
            With Cmd_
                .Connection = cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr_
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowCode", RowCode_)
                .Parameters.AddWithValue("@RowCode_Farsi", WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowCode_))
                .Parameters.AddWithValue("@RowCode_Arabic", WelmeviaLibrary.WelmeviaValidation.Validating.GetArabic(RowCode_))
                .Parameters.AddWithValue("@RowID", RowID_)
                .Parameters.AddWithValue("@HO_OrganizationChart_ID", HO_OrganizationChart_ID_)
            End With

            Dim count_ As Long = 0
            ' The scalar goes through GetNumericValue with 0 as the fallback argument; only a
            ' count of 0 makes the code unique.
            count_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd_.ExecuteScalar(), 0)

            If count_ = 0 Then
                Result_ = True
            Else
                Result_ = False
            End If

        Catch sqlExc As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = sqlExc.Message
                .ErrNumber = Err.Number & "/" & sqlExc.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart.IsUnique_RowCode"
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart.IsUnique_RowCode"
            End With
        Finally
            Cmd_ = Nothing
            If cn_.State = ConnectionState.Open Then cn_.Close()
        End Try
        Return (Result_)
    End Function


    ''' <summary>
    ''' Applies the IsUnique_RowCode rule to RowName: unique among the siblings under the same
    ''' parent in the current company, checked against the plain, GetFarsi and GetArabic forms,
    ''' excluding RowID_ and returning False on any caught error.
    ''' </summary>
    Public Function IsUnique_RowName(ByVal RowName_ As String, ByVal RowID_ As Long, ByVal HO_OrganizationChart_ID_ As Long) As Boolean
        Dim Result_ As Boolean = False
        Dim cn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cmd_ As New SqlClient.SqlCommand

        Try
            Dim SqlStr_ As String = ""
            SqlStr_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            SqlStr_ += "SELECT COUNT(*) " & vbNewLine
            SqlStr_ += "FROM HO_OrganizationChart A" & vbNewLine
            SqlStr_ += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            If HO_OrganizationChart_ID_ = -1 Then
                SqlStr_ += "AND (A.HO_OrganizationChart_ID IS NULL)" & vbNewLine
            Else
                SqlStr_ += "AND (A.HO_OrganizationChart_ID = @HO_OrganizationChart_ID)" & vbNewLine
            End If
            SqlStr_ += "AND ((A.RowName = N'' + @RowName + '')" & vbNewLine
            SqlStr_ += "OR (A.RowName = N'' + @RowName_Farsi + '')" & vbNewLine
            SqlStr_ += "OR (A.RowName = N'' + @RowName_Arabic + ''))" & vbNewLine
            SqlStr_ += "AND (A.RowID <> @RowID)" & vbNewLine
            SqlStr_ += vbNewLine


            cn_.Open()
            With Cmd_
                .Connection = cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr_
                .Parameters.AddWithValue("@GN_Company_ID", ERP_Common.PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowName", RowName_)
                .Parameters.AddWithValue("@RowName_Farsi", WelmeviaLibrary.WelmeviaValidation.Validating.GetFarsi(RowName_))
                .Parameters.AddWithValue("@RowName_Arabic", WelmeviaLibrary.WelmeviaValidation.Validating.GetArabic(RowName_))
                .Parameters.AddWithValue("@RowID", RowID_)
                .Parameters.AddWithValue("@HO_OrganizationChart_ID", HO_OrganizationChart_ID_)
            End With

            Dim count_ As Long = 0
            count_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd_.ExecuteScalar(), 0)

            If count_ = 0 Then
                Result_ = True
            Else
                Result_ = False
            End If

        Catch sqlExc As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = sqlExc.Message
                .ErrNumber = Err.Number & "/" & sqlExc.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart.IsUnique_RowName"
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart.IsUnique_RowName"
            End With
        Finally
            Cmd_ = Nothing
            If cn_.State = ConnectionState.Open Then cn_.Close()
        End Try
        Return (Result_)
    End Function


    ''' <summary>
    ''' Returns RowID_ and all its descendants at any depth, regardless of company or IsActive.
    ''' FullRowCode and FullRowName join each level's value with '-' from RowID_ downward, and
    ''' RowLevel counts from 1 at RowID_. Example: root code 10 with child 03, whose child is 7,
    ''' gives FullRowCode 10, 10-03 and 10-03-7 with levels 1, 2 and 3.
    ''' </summary>
    Public Function Select_AccountAndSubAccountsForUpdateFullRowCode(ByVal RowID_ As Long) As DataTable
        Dim ds_ As New DataSet
        Dim adapter_ As New SqlClient.SqlDataAdapter
        Dim cn_ As New SqlClient.SqlConnection(ERP_Common.PublicVariables.CnString)
        Dim Cmd_ As New SqlClient.SqlCommand

        Try
            Dim SqlStr_ As String = ""
            ' READ UNCOMMITTED lets this read, on its own connection, see rows written but not yet
            ' committed on the caller's transaction, such as a node just added by Insert_, instead
            ' of waiting on that transaction's locks.
            SqlStr_ += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            SqlStr_ += "WITH CTE (RowID , FullRowCode , FullRowName ,HO_OrganizationChart_ID,IsActive, RowLevel)" & vbNewLine
            SqlStr_ += "AS" & vbNewLine
            SqlStr_ += "(" & vbNewLine
            SqlStr_ += "SELECT A.RowID " & vbNewLine
            ' The anchor values are cast to NVARCHAR(4000) because a recursive CTE needs matching
            ' column types in its anchor and recursive parts, and the concatenation below yields a
            ' longer string than the base column.
            SqlStr_ += ",CAST(A.RowCode AS NVARCHAR(4000)) " & vbNewLine
            SqlStr_ += ",CAST(A.RowName AS NVARCHAR(4000)) " & vbNewLine
            SqlStr_ += ", A.HO_OrganizationChart_ID " & vbNewLine
            SqlStr_ += ", A.IsActive" & vbNewLine
            SqlStr_ += ", 1 AS RowLevel" & vbNewLine
            SqlStr_ += "FROM HO_OrganizationChart A" & vbNewLine
            SqlStr_ += "WHERE (A.RowID = @RowID)" & vbNewLine
            SqlStr_ += "UNION ALL" & vbNewLine
            SqlStr_ += "SELECT A.RowID " & vbNewLine
            SqlStr_ += ", CTE.FullRowCode + '-' + A.RowCode " & vbNewLine
            SqlStr_ += ", CTE.FullRowName + '-' +  A.RowName " & vbNewLine
            SqlStr_ += ",A.HO_OrganizationChart_ID" & vbNewLine
            SqlStr_ += ",A.IsActive" & vbNewLine
            SqlStr_ += ", CTE.RowLevel + 1" & vbNewLine
            SqlStr_ += "FROM CTE " & vbNewLine
            ' Each pass joins the rows whose parent was found in the previous pass. With no
            ' MAXRECURSION hint, SQL Server's default limit of 100 recursion levels applies.
            SqlStr_ += "INNER JOIN dbo.HO_OrganizationChart A ON  CTE.RowID = A.HO_OrganizationChart_ID" & vbNewLine
            SqlStr_ += ")" & vbNewLine
            SqlStr_ += "SELECT CTE.* " & vbNewLine
            SqlStr_ += "FROM CTE" & vbNewLine
            SqlStr_ += vbNewLine


            cn_.Open()
            With Cmd_
                .Connection = cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = SqlStr_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            adapter_.SelectCommand = Cmd_
            adapter_.Fill(ds_)
        Catch sqlExc As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = sqlExc.Message
                .ErrNumber = Err.Number & "/" & sqlExc.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart.Select_AccountAndSubAccountsForUpdateFullRowCode"
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart.Select_AccountAndSubAccountsForUpdateFullRowCode"
            End With
        Finally
            Cmd_.Dispose()
            adapter_.Dispose()
            If cn_.State = ConnectionState.Open Then cn_.Close()
        End Try
        Return (ds_.Tables(0))
    End Function

    ''' <summary>
    ''' Walks parent links upward from RowID_ and returns the topmost ancestor, or RowID_ itself
    ''' when it has no parent or is not found. Each step is one Select_By_RowID query on a new
    ''' connection. Example: row 9 with parent 4, whose parent 1 has none, returns 1 after three
    ''' lookups. The chain must end at a row whose parent lookup gives -1, or the loop never stops.
    ''' </summary>
    Public Function Get_MostUpperRowID(ByVal RowID_ As Long) As Long
        Dim Result_ As Long = RowID_
        Dim _ParentRowID As Long = Get_HO_OrganizationChart_ID(RowID_)

        If _ParentRowID = -1 Then Return (Result_)

        Result_ = _ParentRowID

        Do While _ParentRowID <> -1
            _ParentRowID = Get_HO_OrganizationChart_ID(_ParentRowID)
            If _ParentRowID <> -1 Then
                Result_ = _ParentRowID
            End If
        Loop


        Return (Result_)
    End Function

    ''' <summary>
    ''' Returns the parent RowID of RowID_, or -1 when the row is not found or its parent column
    ''' yields GetNumericValue's -1 fallback, as for top-level rows stored with NULL.
    ''' </summary>
    Public Function Get_HO_OrganizationChart_ID(ByVal RowID_ As Long) As Long
        Dim Result_ As Long = -1
        Dim dt_ As DataTable = Select_By_RowID(RowID_)

        If dt_.Rows.Count > 0 Then
            Dim _HO_OrganizationChart_ID As Long = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0)(HO_OrganizationChart_ID), -1)
            If _HO_OrganizationChart_ID <> -1 Then
                Result_ = _HO_OrganizationChart_ID
            End If

        End If
        Return (Result_)
    End Function

    ''' <summary>
    ''' Writes the path rows for a newly inserted node through HO_OrganizationChartPath on the same
    ''' transaction. The first row pairs the node with itself at its own RowLevel. Then one row is
    ''' written per ancestor, walking up the parent links, each with the ancestor's RowLevel.
    ''' Example: node 9 at level 3 under 4 (level 2) under root 1 (level 1) makes Insert_ calls
    ''' (9,3,9), (9,2,4) and (9,1,1). Each call gets a fresh unique identifier, and the first failed
    ''' insert returns False.
    ''' </summary>
    Private Function Insert_Path(ByVal HO_OrganizationChart_ID_ As Long) As Boolean
        Dim Result_ As Boolean = False

        Try
            Dim obj As New HO_OrganizationChartPath(Transaction, Connection)
            Dim nParentKey_ As Long = -1
            Dim nRowLevel_ As Integer = -1
            Dim dt_ As DataTable = Select_By_RowID(HO_OrganizationChart_ID_)
            ' RowLevel is read back here, so this must run after Update_FullRowCode has set it;
            ' otherwise the fallback -1 is stored for the node's own path row.
            If dt_.Rows.Count > 0 Then
                nParentKey_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0)(HO_OrganizationChart_ID), -1)
                nRowLevel_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0)(RowLevel), -1)
            End If
            Dim nUniqueIdentifier_ As String = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
            If obj.Insert_(HO_OrganizationChart_ID_, nRowLevel_, HO_OrganizationChart_ID_, nUniqueIdentifier_) = False Then Exit Try


            ' The condition tests the parent read in the previous step. Reading an ancestor also
            ' moves nParentKey_ one level up, so the loop ends after the top-level ancestor, whose
            ' parent reads as -1.
            While nParentKey_ > -1

                dt_ = Nothing
                dt_ = Select_By_RowID(nParentKey_)
                Dim _RowID_N As Long = -1
                If dt_.Rows.Count > 0 Then
                    _RowID_N = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0)(RowID), -1)
                    nParentKey_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0)(HO_OrganizationChart_ID), -1)
                    nRowLevel_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(dt_.Rows(0)(RowLevel), -1)
                End If

                nUniqueIdentifier_ = ERP_DatabaseLayer.General.Functions.Get_UniqueIdentifier.ToString
                If obj.Insert_(HO_OrganizationChart_ID_, nRowLevel_, _RowID_N, nUniqueIdentifier_) = False Then Exit Try

            End While

            Result_ = True

        Catch sqlExc As SqlClient.SqlException
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = sqlExc.Message
                .ErrNumber = Err.Number & "/" & sqlExc.ErrorCode
                .ErrRutine = "ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart.Insert_Path"
            End With
        Catch ex As Exception
            With ERP_Common.PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = "ERP_DatabaseLayer.HumanAndOrganization.HO_OrganizationChart.Insert_Path"
            End With
        Finally

        End Try
        Return (Result_)
    End Function

#End Region


End Class

End Namespace
