' Data access for the HO_Post table, where each post belongs to one company and one organization
' chart node. Insert_, Update_ and Delete_ run on the connection and transaction handed to the
' constructor, so the caller owns opening, committing and rolling back. The Select and IsUnique
' methods each open and close their own connection from PublicVariables.CnString. All of them
' filter or stamp rows with the company and user in PublicVariables. Every method catches its own
' exceptions, writes the message, number and method name into PublicVariables.Err_, and returns
' False or whatever table it has filled so far.
Imports ERP_Common
Imports ERP_Common.Common
Imports ERP_Common.Enums
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation
Imports System.Data.SqlClient

Namespace HumanAndOrganization
Public Class HO_Post
    ''' <summary>
    ''' Prefix for the routine name stored in PublicVariables.Err_.ErrRutine; each method appends
    ''' its own name to it.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.HumanAndOrganization.HO_Post."
    Public Const TableName_ As String = "HO_Post"
    ''' <summary>
    ''' These constants are the column names of HO_Post and are pasted straight into SQL text and
    ''' parameter names, so renaming a column means changing the constant here.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const HO_OrganizationChart_ID As String = "HO_OrganizationChart_ID"
    Public Const RowCode As String = "RowCode"
    Public Const RowCodeSort As String = "RowCodeSort"
    Public Const RowName As String = "RowName"
    Public Const DutiesOfPost As String = "DutiesOfPost"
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

#Region "Properties"
    ''' <summary>
    ''' Used only by Insert_, Update_ and Delete_; it must belong to Connection, or SqlCommand
    ''' refuses to execute.
    ''' </summary>
    Public Property Transaction() As SqlTransaction
    ''' <summary>
    ''' Must already be open when a write method is called, because the write methods never open or
    ''' close it.
    ''' </summary>
    Public Property Connection() As SqlConnection
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Use this overload for writes; the caller keeps ownership of both objects and commits or
    ''' rolls back after checking the Boolean results.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Me.Transaction = _Transaction
        Me.Connection = _Connection
    End Sub

    ''' <summary>
    ''' Leaves Connection and Transaction as Nothing, so only the Select and IsUnique methods can
    ''' succeed; a write fails inside its Try and returns False.
    ''' </summary>
    Public Sub New()
    End Sub

#End Region

#Region "Save, Delete, SelectOne, SelectAll, ... "

    ''' <summary>
    ''' Adds one post for the current company and returns True only if ExecuteNonQuery raised
    ''' nothing. IsActive, UpdatedBy, the server date-time columns and RowUpdateVersion are not
    ''' written here, so their values come from the table.
    ''' </summary>
    Public Function Insert_(ByVal HO_OrganizationChart_ID_ As Long _
                            , ByVal RowCode_ As String _
                            , ByVal RowName_ As String _
                            , ByVal DutiesOfPost_ As String _
                            , ByVal RowDesc_ As String _
                            , ByVal UniqueIdentifierValue_ As String _
                            ) As Boolean

        Dim Ret_ As Boolean = False
        Dim cmd_ As New SqlClient.SqlCommand

        Try

            ' Company and user ids come from session state, not from arguments. CType to Integer
            ' throws on a RowID outside Integer range, and the general Catch turns that into a
            ' False result.
            Dim GN_CompanyID_ As Integer = CType(PublicVariables.CurrentCompanyInfo_.RowID, Integer)
            ' RowCodeSort is always recomputed from RowCode, on insert and on update, so the two
            ' columns stay in step.
            Dim RowCodeSort_ As String = GetRowCodeSort(RowCode_, 10)
            Dim InsertedBy_ As Integer = CType(PublicVariables.CurrentUserInfo_.RowID, Integer)
            Dim FDate_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim FTime_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()


            ' FieldName_ and FieldValue_ are matched by position, so an entry added to one array
            ' needs an entry at the same index in the other.
            Dim FieldName_() As Object = {GN_Company_ID _
                                           , HO_OrganizationChart_ID _
                                           , RowCode _
                                           , RowCodeSort _
                                           , RowName _
                                           , DutiesOfPost _
                                           , UniqueIdentifierValue _
                                           , RowDesc _
                                           , InsertedBy _
                                           , FDateInsert _
                                           , FTimeInsert _
                                           }

            Dim FieldValue_() As Object = {GN_CompanyID_ _
                                           , HO_OrganizationChart_ID_ _
                                           , RowCode_ _
                                           , RowCodeSort_ _
                                           , RowName_ _
                                           , DutiesOfPost_ _
                                           , UniqueIdentifierValue_ _
                                           , RowDesc_ _
                                           , InsertedBy_ _
                                           , FDate_ _
                                           , FTime_ _
                                           }


            cmd_ = SQL_Builder.Build_Insert_Command(TableName_, FieldName_, FieldValue_)


            With cmd_
                .Connection = Me.Connection
                .Transaction() = Me.Transaction
                ' Writes get a 300-second timeout; reads below use 2000 seconds.
                .CommandTimeout = 300
            End With
            cmd_.ExecuteNonQuery()

            Ret_ = True

        Catch SqlExp_ As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExp_.Message
                .ErrNumber = Err.Number & "/" & SqlExp_.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch Exp_ As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            ' Runs on every path, including when building or executing the command threw.
            cmd_.Dispose()
        End Try

        Insert_ = Ret_
    End Function

    ''' <summary>
    ''' Rewrites every editable column of the row whose RowID is RowID_. It returns True even when
    ''' no row matched, because the affected-row count is not checked. GN_Company_ID and the
    ''' insert-stamp columns are left unchanged.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long _
                            , ByVal HO_OrganizationChart_ID_ As Long _
                            , ByVal RowCode_ As String _
                            , ByVal RowName_ As String _
                            , ByVal DutiesOfPost_ As String _
                            , ByVal RowDesc_ As String _
                            , ByVal IsActive_ As Boolean _
                            ) As Boolean

        Dim Ret_ As Boolean = False
        Dim cmd_ As New SqlClient.SqlCommand

        Try


            Dim RowCodeSort_ As String = GetRowCodeSort(RowCode_, 10)
            Dim UpdatedBy_ As Integer = CType(PublicVariables.CurrentUserInfo_.RowID, Integer)
            Dim FDate_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim FTime_ As String = WelmeviaLibrary.Common.Common.MyFormatTime()
            ' Both values are strings holding SQL expressions behind a marker prefix rather than
            ' plain data. The server clock and the version increment therefore depend on how
            ' SQL_Builder treats that marker.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "


            Dim FieldName_() As Object = {HO_OrganizationChart_ID _
                                           , RowCode _
                                           , RowCodeSort _
                                           , RowName _
                                           , DutiesOfPost _
                                           , IsActive _
                                           , RowDesc _
                                           , UpdatedBy _
                                           , FDateUpdate _
                                           , FTimeUpdate _
                                           , UpdateServerDateTime _
                                           , RowUpdateVersion _
                                           }

            Dim FieldValue_() As Object = {HO_OrganizationChart_ID_ _
                                           , RowCode_ _
                                           , RowCodeSort_ _
                                           , RowName_ _
                                           , DutiesOfPost_ _
                                           , IsActive_ _
                                           , RowDesc_ _
                                           , UpdatedBy_ _
                                           , FDate_ _
                                           , FTime_ _
                                           , UpdateServerDateTime_ _
                                           , RowUpdateVersion_ _
                                           }


            ' The WHERE text names @RowID, and that parameter is added below, after the builder
            ' returns. The builder's own parameters and this one must not share a name.
            cmd_ = SQL_Builder.Build_Update_Command(TableName_, FieldName_, FieldValue_, "(RowID = @RowID)")

            With cmd_
                .Connection = Me.Connection
                .Transaction() = Me.Transaction
                .CommandTimeout = 300
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            cmd_.ExecuteNonQuery()

            Ret_ = True

        Catch SqlExp_ As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExp_.Message
                .ErrNumber = Err.Number & "/" & SqlExp_.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch Exp_ As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            cmd_.Dispose()
        End Try
        Update_ = Ret_
    End Function

    ''' <summary>
    ''' Deletes by primary key only, with no company check, and returns True whether or not a row
    ''' existed.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean

        Dim Ret_ As Boolean = False
        Dim cmd_ As New SqlClient.SqlCommand

        Try

            ' RowID here is the column-name constant; RowID_ is the key value, and the two arrays
            ' pair them by position.
            Dim WhereFieldName_() As Object = {RowID}
            Dim WhereFieldValue_() As Object = {RowID_}

            cmd_ = SQL_Builder.Build_Delete_Command(TableName_, WhereFieldName_, WhereFieldValue_)

            With cmd_
                .Connection = Me.Connection
                .Transaction() = Me.Transaction
                .CommandTimeout = 300
            End With

            cmd_.ExecuteNonQuery()

            Ret_ = True

        Catch SqlExp_ As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExp_.Message
                .ErrNumber = Err.Number & "/" & SqlExp_.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch Exp_ As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            cmd_.Dispose()
        End Try

        Delete_ = Ret_
    End Function


    ''' <summary>
    ''' Returns all columns of the matching row, or an empty table when there is no match or an
    ''' error was recorded. It runs on its own connection, outside the Transaction property, so it
    ''' is not part of the caller's unit of work.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable

        Dim Table_ As New DataTable
        Dim Adapter_ As New SqlClient.SqlDataAdapter
        Dim Connection_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim cmd_ As New SqlClient.SqlCommand

        Try
            Connection_.Open()
            cmd_ = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")

            With cmd_
                .Connection = Connection_
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Adapter_.SelectCommand = cmd_
            Adapter_.Fill(Table_)
        Catch SqlExp As SqlException

            With PublicVariables.Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Finally
            cmd_.Dispose()
            Adapter_.Dispose()
            ' The State check lets Finally run safely when Open itself failed.
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        Select_By_RowID = Table_
    End Function

    ''' <summary>
    ''' Lists posts of the current company with the chart node's full code and name and the names of
    ''' the inserting and updating users. It can narrow the list to one chart node's subtree, to
    ''' active or inactive rows, and by caller-supplied SQL.
    ''' </summary>
    Public Function Select_All_(ByVal IsActive_ As ERP_Common.Enums.IsActive _
                                , ByVal HO_OrganizationChart_ID_ As Long _
                                , ByVal Where_ As String _
                                ) As DataTable

        Dim Table_ As New DataTable
        Dim Adapter_ As New SqlClient.SqlDataAdapter
        Dim Connection_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim cmd_ As New SqlClient.SqlCommand

        Try

            ' An IsActive value outside All, Yes and No also leaves this empty, so no activity
            ' filter is applied.
            Dim IsActiveWhereString_ As String = ""
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    IsActiveWhereString_ = ""
                Case ERP_Common.Enums.IsActive.Yes
                    IsActiveWhereString_ = "and (A.IsActive=1)"
                Case ERP_Common.Enums.IsActive.No
                    IsActiveWhereString_ = "and (A.IsActive=0)"
            End Select

            Dim Sql_1 As String = ""
            Sql_1 &= "SELECT A.*" & vbCrLf
            ' Joined columns are aliased by adding _C or _N to the source column name, for example
            ' HO_OrganizationChart_ID_C and InsertedBy_N, so the aliases cannot collide with A.*
            ' columns.
            Sql_1 &= ",OC.FullRowCode AS " & HO_OrganizationChart_ID & "_C" & vbCrLf
            Sql_1 &= ",OC.FullRowName AS " & HO_OrganizationChart_ID & "_N" & vbCrLf
            Sql_1 &= ",U1.RowName AS " & InsertedBy & "_N" & vbCrLf
            Sql_1 &= ",U2.RowName AS " & UpdatedBy & "_N" & vbCrLf
            Sql_1 &= "FROM " & TableName_ & " A" & vbCrLf
            ' INNER JOIN drops posts whose chart node is missing. The LEFT JOINs keep posts whose
            ' InsertedBy or UpdatedBy has no matching user, with a NULL name.
            Sql_1 &= "INNER JOIN HO_OrganizationChart OC ON A." & HO_OrganizationChart_ID & " = OC.RowID" & vbCrLf
            Sql_1 &= "LEFT JOIN SC_UserInfo U1 ON A." & InsertedBy & " = U1.RowID" & vbCrLf
            Sql_1 &= "LEFT JOIN SC_UserInfo U2 ON A." & UpdatedBy & " = U2.RowID" & vbCrLf
            Sql_1 &= "WHERE (A." & GN_Company_ID & " = @" & GN_Company_ID & ")" & vbCrLf
            ' -1 means no chart filter. Any other id restricts the result to posts on that node or
            ' on any node beneath it.
            If HO_OrganizationChart_ID_ <> -1 Then
                Dim HO_OrganizationChart As New HO_OrganizationChart
                ' Looks up the node's FullRowCode on a separate connection. If the node is not
                ' found, the prefix stays empty.
                Dim OC_DT As DataTable = HO_OrganizationChart.Select_By_RowID(HO_OrganizationChart_ID_)
                Dim FullRowCodeOC_ As String = ""
                If OC_DT.Rows.Count > 0 Then
                    FullRowCodeOC_ = GetStringValue(OC_DT.Rows(0)("FullRowCode"), "")
                End If
                ' A hyphen is added to both sides so that the match happens on whole code
                ' segments. With prefix 10, the code 10 becomes 10- and matches 10-%, and 10-3
                ' becomes 10-3- and also matches, but 100 becomes 100- and does not. With an empty
                ' prefix, only full codes that are empty or start with a hyphen match.
                Sql_1 &= "AND (OC.FullRowCode + '-' LIKE @FullRowCodeOC + N'-%')" & vbCrLf
                cmd_.Parameters.AddWithValue("@FullRowCodeOC", FullRowCodeOC_.Trim)
            End If
            ' The activity filter starts with "and", so it relies on the company WHERE clause
            ' above it.
            Sql_1 &= IsActiveWhereString_ & vbCrLf


            Dim Sql_ As String = ""
            ' READ UNCOMMITTED lets this read skip waiting on locks, so it can return rows from
            ' other transactions that are not yet committed.
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT * FROM " & vbCrLf
            ' Wrapping the query as Q lets Where_ refer to the computed aliases such as
            ' InsertedBy_N. Because the outer query already has WHERE (1=1), Where_ must be empty
            ' or start with AND or OR.
            Sql_ &= "(" & Sql_1 & ")" & "Q" & vbCrLf
            Sql_ &= "WHERE (1=1) " & vbCrLf
            Sql_ &= Where_ & vbCrLf
            Sql_ &= vbCrLf

            Connection_.Open()

            ' cmd_ is the same object that received @FullRowCodeOC above, so that parameter
            ' survives setting CommandText here.
            With cmd_
                .Connection = Connection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Sql_
                .Parameters.AddWithValue("@" & GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@" & HO_OrganizationChart_ID, HO_OrganizationChart_ID_)
            End With

            Adapter_.SelectCommand = cmd_
            Adapter_.Fill(Table_)

        Catch SqlExp As SqlException

            With PublicVariables.Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All_"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All_"
            End With
        Finally
            cmd_.Dispose()
            Adapter_.Dispose()
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        Select_All_ = Table_
    End Function

    ''' <summary>
    ''' Returns True when no other row of the current company has this code. A match on the text as
    ''' given, or on its GetFarsi or GetArabic form, counts as a clash. RowID_ excludes the row
    ''' being edited; for a new row, pass an id that no row has. Any error leaves the result False,
    ''' so a failure reads as "not unique".
    ''' </summary>
    Public Function IsUnique_RowCode(ByVal RowCode_ As String, ByVal RowID_ As Long) As Boolean
        Dim Ret_ As Boolean = False

        Dim Connection_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim cmd_ As New SqlClient.SqlCommand

        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT COUNT(*) " & vbCrLf
            Sql_ &= "FROM " & TableName_ & " A" & vbCrLf
            Sql_ &= "WHERE (A." & GN_Company_ID & " = @" & GN_Company_ID & ")" & vbCrLf
            ' Three comparisons are ORed, so a stored code is a clash if it equals any one of the
            ' three forms built from RowCode_.
            Sql_ &= "AND ((A." & RowCode & " = N'' + @" & RowCode & " + '')" & vbCrLf
            Sql_ &= "OR (A." & RowCode & " = N'' + @" & RowCode & "_Farsi" & " + '')" & vbCrLf
            Sql_ &= "OR (A." & RowCode & " = N'' + @" & RowCode & "_Arabic" & " + ''))" & vbCrLf
            ' Excludes the row itself, so an edit that keeps the row's current code is still
            ' reported unique.
            Sql_ &= "AND (A.RowID <> @RowID)" & vbCrLf
            Sql_ &= "" & vbCrLf

            Connection_.Open()

            With cmd_
                .Connection = Connection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Sql_
                .Parameters.AddWithValue("@" & GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@" & RowCode, RowCode_)
                .Parameters.AddWithValue("@" & RowCode & "_Farsi", GetFarsi(RowCode_))
                .Parameters.AddWithValue("@" & RowCode & "_Arabic", GetArabic(RowCode_))
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Dim Num_ As Long = 0
            ' COUNT(*) always returns one row; any count other than zero means a clash.
            Num_ = CType(GetNumericValue(cmd_.ExecuteScalar, 0D), Long)

            If Num_ = 0 Then
                Ret_ = True
            Else
                Ret_ = False
            End If

        Catch SqlExp As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "IsUnique_RowCode"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "IsUnique_RowCode"
            End With
        Finally
            ' The connection is closed here, but the command is only released for collection, not
            ' disposed.
            cmd_ = Nothing
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        IsUnique_RowCode = Ret_
    End Function

    ''' <summary>
    ''' Same rules as IsUnique_RowCode, applied to RowName. Uniqueness is scoped to the company, not
    ''' to the chart node, so two nodes cannot hold posts with the same name.
    ''' </summary>
    Public Function IsUnique_RowName(ByVal RowName_ As String, ByVal RowID_ As Long) As Boolean
        Dim Ret_ As Boolean = False

        Dim Connection_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim cmd_ As New SqlClient.SqlCommand

        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT COUNT(*) " & vbCrLf
            Sql_ &= "FROM " & TableName_ & " A" & vbCrLf
            Sql_ &= "WHERE (A." & GN_Company_ID & " = @" & GN_Company_ID & ")" & vbCrLf
            ' A stored name is a clash if it equals RowName_ exactly or its GetFarsi or GetArabic
            ' form.
            Sql_ &= "AND ((A." & RowName & " = N'' + @" & RowName & " + '')" & vbCrLf
            Sql_ &= "OR (A." & RowName & " = N'' + @" & RowName & "_Farsi" & " + '')" & vbCrLf
            Sql_ &= "OR (A." & RowName & " = N'' + @" & RowName & "_Arabic" & " + ''))" & vbCrLf
            ' Excludes the edited row, so saving a post without renaming it does not count as a
            ' duplicate.
            Sql_ &= "AND (A.RowID <> @RowID)" & vbCrLf
            Sql_ &= "" & vbCrLf

            Connection_.Open()

            With cmd_
                .Connection = Connection_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Sql_
                .Parameters.AddWithValue("@" & GN_Company_ID, PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@" & RowName, RowName_)
                .Parameters.AddWithValue("@" & RowName & "_Farsi", GetFarsi(RowName_))
                .Parameters.AddWithValue("@" & RowName & "_Arabic", GetArabic(RowName_))
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Dim Num_ As Long = 0
            Num_ = CType(GetNumericValue(cmd_.ExecuteScalar, 0D), Long)

            ' Num_ stays 0 only when the scalar read succeeds and finds no other row; any positive
            ' count returns False.
            If Num_ = 0 Then
                Ret_ = True
            Else
                Ret_ = False
            End If

        Catch SqlExp As SqlException
            With PublicVariables.Err_
                .ErrDesc = SqlExp.Message
                .ErrNumber = Err.Number & "/" & SqlExp.ErrorCode
                .ErrRutine = ClassFullName_ & "IsUnique_RowName"
            End With
        Catch Exp As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "IsUnique_RowName"
            End With
        Finally
            ' Runs even when Open fails; the State check keeps Close from being called on a
            ' connection that never opened.
            cmd_ = Nothing
            If Connection_.State = ConnectionState.Open Then Connection_.Close()
        End Try
        IsUnique_RowName = Ret_
    End Function

#End Region

End Class
End Namespace
