' Data access for the HO_PersonnelPost table, which links a person-type record to a post within
' the current company. Insert_, Update_ and Delete_ run on the connection and transaction supplied
' by the caller, so several writes can share one transaction that the caller commits or rolls
' back. The select and uniqueness methods instead open their own connection from
' PublicVariables.CnString and close it before returning. Every method catches its own exceptions,
' writes the message, number and method name into the shared PublicVariables.Err_, and returns
' False or an empty DataTable. Callers must therefore check the result and read Err_ when it
' fails.
Imports ERP_DatabaseLayer.FinancialRelations
Imports ERP_DatabaseLayer.GeneralInfo
Imports ERP_DatabaseLayer.Configuration
Imports System.Data.SqlClient
Imports ERP_Common
Imports WelmeviaLibrary.Common
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.AmirFile

Namespace HumanAndOrganization

Public Class HO_PersonnelPost

#Region "XML_Script"

#End Region

#Region "MyRegion"


    ''' <summary>
    ''' Prefix for the ErrRutine text, so each error records the class and method name, for example
    ''' "ERP_DatabaseLayer.HumanAndOrganization.HO_PersonnelPost.Insert_".
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.HumanAndOrganization.HO_PersonnelPost."

    Public Const TableName_ As String = "HO_PersonnelPost"

    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const HO_Post_ID As String = "HO_Post_ID"
    Public Const GN_Person_GN_Fix_PersonType_ID As String = "GN_Person_GN_Fix_PersonType_ID"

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

    ''' <summary>
    ''' Use this constructor before calling Insert_, Update_ or Delete_. Those methods take the
    ''' connection and transaction from here, and the parameterless constructor leaves both as
    ''' Nothing unless the properties are set afterwards.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlTransaction,
                   ByVal _Connection As SqlConnection)

        Transaction_ = _Transaction
        Connection_ = _Connection

    End Sub
    Public Sub New()
    End Sub
#Region "Attributes"


    ''' <summary>
    ''' Owned by the caller: nothing in this class opens, commits or closes them.
    ''' </summary>
    Dim Transaction_ As SqlTransaction
    Dim Connection_ As SqlConnection

    Public Property Transaction() As SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal Value As SqlTransaction)
            Transaction_ = Value
        End Set
    End Property


    Public Property Connection() As SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal Value As SqlConnection)
            Connection_ = Value
        End Set
    End Property


#End Region

#Region "Insert,Update,Delete"
    ''' <summary>
    ''' Adds one row for the current company and user, stamped with the local Farsi date and
    ''' formatted time. Columns not listed, such as IsActive, InsertServerDateTime and
    ''' RowUpdateVersion, are not given values here. Returns True only when ExecuteNonQuery
    ''' completes without an exception.
    ''' </summary>
    Public Function Insert_(ByVal HO_Post_ID_ As Int64,
                            ByVal GN_Person_GN_Fix_PersonType_ID_ As Int64,
                            ByVal RowDesc_ As String,
                            ByVal UniqueIdentifierValue_ As String) As Boolean

        Dim SqlComm As New SqlClient.SqlCommand
        Dim ReturnValue As Boolean = False

        Try

#Disable Warning BC42016 ' Conversion from 'Long' to 'Integer' may raise   OverflowException.
            ' Company and user come from the logged-in session rather than from parameters, so a
            ' row can only be inserted for the current company.
            Dim CompanyCode As Integer = PublicVariables.CurrentCompanyInfo_.RowID
            Dim UserCode As Integer = PublicVariables.CurrentUserInfo_.RowID
#Enable Warning BC42016 ' Conversion from 'Long' to 'Integer' may raise   OverflowException.

            Dim sFarsiDate As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim sFTime As String = Common.MyFormatTime()

            ' Names and values are parallel arrays matched by position: the nth name receives the
            ' nth value, so both must be changed together.
            Dim FieldName_Insert As Object() = {GN_Company_ID,
                                    HO_Post_ID,
                                    GN_Person_GN_Fix_PersonType_ID,
                                    UniqueIdentifierValue,
                                    RowDesc,
                                    InsertedBy,
                                    FDateInsert,
                                    FTimeInsert}

            Dim FieldValue_Insert_Values As Object() = {CompanyCode,
                                            HO_Post_ID_,
                                            GN_Person_GN_Fix_PersonType_ID_,
                                            UniqueIdentifierValue_,
                                            RowDesc_,
                                            UserCode,
                                            sFarsiDate,
                                            sFTime}

            SqlComm = SQL_Builder.Build_Insert_Command(TableName_, FieldName_Insert, FieldValue_Insert_Values)
            With SqlComm
                ' Binding the caller's connection and transaction makes the insert part of the
                ' caller's unit of work; it stays uncommitted until the caller commits.
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With

            SqlComm.ExecuteNonQuery()

            ReturnValue = True
        Catch SqlExc As SqlException
            ' For SQL errors the stored number combines the VB Err.Number with the SqlException
            ' error code, separated by "/".
            With PublicVariables.Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch Ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            ' The command is disposed on every path, but the connection is left open for the
            ' caller's later commands.
            SqlComm.Dispose()
        End Try

        Return ReturnValue
    End Function
    ''' <summary>
    ''' Changes only IsActive and RowDesc, together with audit columns, for the row with RowID_.
    ''' Company, post and person type are not changed here. The affected-row count is not checked,
    ''' so a RowID that matches no row still returns True.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Int64,
                            ByVal RowDesc_ As String,
                            ByVal IsActive_ As Boolean) As Boolean

        Dim SqlComm As New SqlCommand
        Dim ReturnValue As Boolean = False

        Try

#Disable Warning BC42016 ' Conversion from 'Long' to 'Integer' may raise   OverflowException.
            Dim UserCode As Integer = PublicVariables.CurrentUserInfo_.RowID
#Enable Warning BC42016 ' Conversion from 'Long' to 'Integer' may raise   OverflowException.

            Dim SFarsiDate As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim SFTime As String = Common.MyFormatTime()
            ' Both strings carry the <<Sql_Keyword>> prefix, which sets them apart from the
            ' literal values in the same array. Their text is a SQL expression rather than data:
            ' the server time, and the stored version plus one. For example, a stored version of 3
            ' becomes 4 after this update.
            Dim sGetDate As String = "<<Sql_Keyword>> GETDATE() "
            Dim sRowUpdateVersion As String = "<<Sql_Keyword>> (" & RowUpdateVersion & " + 1) "

            Dim FieldsName_Update As Object() = {IsActive,
                                     RowDesc,
                                     UpdatedBy,
                                     FDateUpdate,
                                     FTimeUpdate,
                                     UpdateServerDateTime,
                                     RowUpdateVersion}

            Dim FieldsValue_Update_Values As Object() = {IsActive_,
                                             RowDesc_,
                                             UserCode,
                                             SFarsiDate,
                                             SFTime,
                                             sGetDate,
                                             sRowUpdateVersion}

            ' Gives the WHERE clause "(RowID = @RowID)"; its parameter is added to the command
            ' after SQL_Builder returns it.
            Dim sWhere As String = "(" & HO_PersonnelPost.RowID & " = @" & HO_PersonnelPost.RowID & ")"

            SqlComm = SQL_Builder.Build_Update_Command(TableName_, FieldsName_Update, FieldsValue_Update_Values, sWhere)

            With SqlComm
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
                .Parameters.AddWithValue("@" & HO_PersonnelPost.RowID, RowID_)
            End With

            SqlComm.ExecuteNonQuery()

            ReturnValue = True
        Catch SqlExc As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch Ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            SqlComm.Dispose()
        End Try

        Return ReturnValue

    End Function
    ''' <summary>
    ''' Removes the row by RowID alone, with no company filter, inside the caller's transaction. It
    ''' returns True when no exception occurs, even if no row matched.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Int64) As Boolean
        Dim SqlComm As New SqlCommand
        Dim ReturnValue As Boolean = False

        Try

            ' A one-element name/value pair, so the delete condition is RowID equal to RowID_.
            Dim FieldsName_Where As Object() = {RowID}
            Dim FieldsValue_Where As Object() = {RowID_}

            SqlComm = SQL_Builder.Build_Delete_Command(TableName_, FieldsName_Where, FieldsValue_Where)
            With SqlComm
                .Connection = Connection_
                .Transaction = Transaction_
                .CommandTimeout = 300
            End With

            SqlComm.ExecuteNonQuery()


            ReturnValue = True
        Catch SqlExc As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch Ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            SqlComm.Dispose()
        End Try

        Return ReturnValue
    End Function

#End Region

#Region "Select"
    ''' <summary>
    ''' Reads all columns of one row on a separate connection, not inside the caller's transaction.
    ''' It returns an empty DataTable when the id matches nothing or when an error was recorded in
    ''' Err_.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
        Dim DS As New DataSet
        Dim SqlDA As New SqlClient.SqlDataAdapter
        Dim SqlConn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim SqlComm As New SqlClient.SqlCommand

        Try
            SqlConn.Open()

            SqlComm = SQL_Builder.Build_SelectAll_Command(TableName_, HO_PersonnelPost.RowID & " = @" & HO_PersonnelPost.RowID)
            With SqlComm
                .Connection = SqlConn
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@" & HO_PersonnelPost.RowID, RowID_)
            End With

            SqlDA.SelectCommand = SqlComm
            SqlDA.Fill(DS)

        Catch SqlExc As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Catch Ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Finally
            SqlComm.Dispose()
            SqlDA.Dispose()
            ' The connection is closed only if Open succeeded, so a failed Open does not raise a
            ' second exception in Finally.
            If SqlConn.State = ConnectionState.Open Then SqlConn.Close()
        End Try

        ' Fill adds no table when an exception occurs first, which is why the count is checked
        ' before indexing Tables(0).
        Return If(DS.Tables.Count > 0, DS.Tables(0), New DataTable)
    End Function
    ''' <summary>
    ''' Lists the people assigned to one post in the current company, with person code and name and
    ''' the names of the inserting and updating users. The rows are wrapped in a subquery aliased Q
    ''' so that Where_ can filter on the computed column names as well.
    ''' </summary>
    Public Function Select_All_(ByVal IsActive_ As ERP_Common.Enums.IsActive,
                                ByVal HO_Post_ID_ As Int64,
                                ByVal Where_ As String) As DataTable
        Dim DS As New DataSet
        Dim SqlDA As New SqlClient.SqlDataAdapter
        Dim SqlConn As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim SqlComm As New SqlClient.SqlCommand

        Try
            Dim Str_Where As String = ""

            ' Translates the enum into an extra condition on A.IsActive. All adds nothing, Yes
            ' keeps rows with 1 and No keeps rows with 0. The text starts with "and" because it is
            ' appended after the HO_Post_ID condition.
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    Str_Where = ""
                Case ERP_Common.Enums.IsActive.Yes
                    Str_Where = "and (A.IsActive=1)"
                Case ERP_Common.Enums.IsActive.No
                    Str_Where = "and (A.IsActive=0)"
            End Select

            Dim StrSql As String = ""
            StrSql &= "SELECT A.*" & vbNewLine
            StrSql &= ",PFPT.RowCode AS Personnel_Code" & vbNewLine
            StrSql &= ",P.RowCode AS GN_Person_ID_C" & vbNewLine
            StrSql &= ",P.RowName AS GN_Person_ID_N" & vbNewLine

            StrSql &= ",U1.RowName AS InsertedBy_N" & vbNewLine
            StrSql &= ",U2.RowName AS UpdatedBy_N" & vbNewLine

            StrSql &= "FROM HO_PersonnelPost A" & vbNewLine
            ' Inner joins drop any personnel-post row whose person-type link or person is missing.
            ' The user joins are left joins, so the user names are simply null when InsertedBy or
            ' UpdatedBy has no match.
            StrSql &= "INNER JOIN GN_Person_GN_Fix_PersonType PFPT ON A.GN_Person_GN_Fix_PersonType_ID = PFPT.RowID" & vbNewLine
            StrSql &= "INNER JOIN GN_Person P ON PFPT.GN_Person_ID = P.RowID" & vbNewLine

            StrSql &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbNewLine
            StrSql &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbNewLine

            StrSql &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            StrSql &= "AND (A.HO_Post_ID = @HO_Post_ID)" & vbNewLine & Str_Where & vbNewLine

            Dim sWhere = ""
            ' The query reads under READ UNCOMMITTED, so it can return rows that other
            ' transactions have not yet committed.
            sWhere &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine

            sWhere &= "SELECT * FROM " & vbNewLine
            sWhere &= "(" & StrSql & ")Q" & vbNewLine

            ' "WHERE (1=1)" lets Where_ be appended as-is. Where_ must be empty or begin with AND
            ' and refer to Q's columns, for example "AND Personnel_Code = '12'" or a condition on
            ' GN_Person_ID_N.
            sWhere &= "WHERE (1=1) " & vbNewLine & Where_ & vbNewLine
            sWhere &= vbNewLine

            SqlConn.Open()

            With SqlComm
                .Connection = SqlConn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = sWhere
                ' Company again comes from the session, so only the current company's rows are
                ' visible whatever Where_ contains.
                .Parameters.AddWithValue("@" & HO_PersonnelPost.GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@" & HO_PersonnelPost.HO_Post_ID, HO_Post_ID_)
            End With

            SqlDA.SelectCommand = SqlComm
            SqlDA.Fill(DS)

        Catch SqlExc As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All_"
            End With
        Catch Ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All_"
            End With
        Finally
            SqlComm.Dispose()
            SqlDA.Dispose()
            If SqlConn.State = ConnectionState.Open Then SqlConn.Close()
        End Try

        Return If(DS.Tables.Count > 0, DS.Tables(0), New DataTable)
    End Function
    ''' <summary>
    ''' Returns True when no other row in the current company already pairs this person type with
    ''' this post. The row with RowID_ is excluded, so when editing, the record being edited does
    ''' not count against itself. When checking before an insert, pass a RowID that matches no
    ''' existing row so nothing is excluded.
    ''' </summary>
    Public Function IsUnique_GN_Person_GN_Fix_PersonType_ID(ByVal GN_Person_GN_Fix_PersonType_ID_ As Int64,
                                                   ByVal HO_Post_ID_ As Int64,
                                                   ByVal RowID_ As Int64) As Boolean

        Dim SqlConn As New SqlConnection(PublicVariables.CnString)
        Dim SqlComm As New SqlClient.SqlCommand
        Dim ReturnValue As Boolean = False

        Try
            Dim sStr As String = ""
            ' The check also reads uncommitted rows, and it runs on its own connection, separate
            ' from the write transaction.
            sStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            sStr &= "SELECT COUNT(*) " & vbNewLine
            sStr &= "FROM HO_PersonnelPost A" & vbNewLine
            sStr &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            sStr &= "AND (A.GN_Person_GN_Fix_PersonType_ID = @GN_Person_GN_Fix_PersonType_ID)" & vbNewLine
            sStr &= "AND (A.HO_Post_ID = @HO_Post_ID)" & vbNewLine
            sStr &= "AND (A.RowID <> @RowID)" & vbNewLine
            sStr &= vbNewLine

            SqlConn.Open()
            With SqlComm
                .Connection = SqlConn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = sStr
                .Parameters.AddWithValue("@" & HO_PersonnelPost.GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@" & HO_PersonnelPost.GN_Person_GN_Fix_PersonType_ID, GN_Person_GN_Fix_PersonType_ID_)
                .Parameters.AddWithValue("@" & HO_PersonnelPost.HO_Post_ID, HO_Post_ID_)
                .Parameters.AddWithValue("@" & HO_PersonnelPost.RowID, RowID_)
            End With
            Dim CountRow As Int64 = 0 'دریافت تعداد سطرهای یافته شده

            ' For example, if one other row has the same company, person type and post, CountRow
            ' is 1 and the result is False. If there is none, CountRow is 0 and the result is
            ' True.
            CountRow = Validating.GetNumericValue(SqlComm.ExecuteScalar, 0)
            If CountRow = 0 Then
                ReturnValue = True
            Else
                ReturnValue = False
            End If

        Catch SqlExc As SqlException
            ' On any error ReturnValue keeps its initial False, so a failed check reports "not
            ' unique" and the caller should also consult Err_.
            With PublicVariables.Err_
                .ErrDesc = SqlExc.Message
                .ErrNumber = Err.Number & "/" & SqlExc.ErrorCode
                .ErrRutine = ClassFullName_ & "IsUnique_GN_Person_GN_Fix_PersonType_ID"
            End With
        Catch Ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "IsUnique_GN_Person_GN_Fix_PersonType_ID"
            End With
        Finally
            SqlComm = Nothing
            If SqlConn.State = ConnectionState.Open Then SqlConn.Close()
        End Try
        Return ReturnValue

    End Function

#End Region

End Class

End Namespace
