' Reads and writes GN_Person rows, the people or companies of the current company together with
' their balance, floating account and contact details. Insert_, Update_, Update_2 and Delete_
' build their SQL with SQL_Builder from index-paired column and value arrays. They run on the
' Connection and Transaction set in the constructor or through the properties, so the caller owns
' commit and rollback. The Select and lookup methods open their own connection from CnString and
' read with READ UNCOMMITTED, outside the caller's transaction. No method throws: every failure is
' written into the shared Err_ and returns False, an empty table or -1. An ID of -1 stands for
' "none" and is stored as NULL.
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.Common
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.WelmeviaSQL
Imports ERP_Common.Enums
Namespace General
Public Class GN_Person
#Region "Class Variables"
    ''' <summary>
    ''' Prefix for ErrRutine, so each Err_ entry names this class plus the method.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.General.GN_Person."
    'Name
    Public Const TableName_ As String = "GN_Person"

    'Columns
    Public Const RowID As String = "RowID"
    ''' <summary>
    ''' Column-name constants fed to SQL_Builder as the left-hand array. The same names are used as
    ''' parameter names where a query binds them.
    ''' </summary>
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const GN_Fix_PersonOrCompany_ID As String = "GN_Fix_PersonOrCompany_ID"
    Public Const AC_Fix_RemainedType_ID As String = "AC_Fix_RemainedType_ID"
    Public Const AC_AccountFloat_ID As String = "AC_AccountFloat_ID"
    Public Const RowCode As String = "RowCode"
    Public Const RowCodeSort As String = "RowCodeSort"
    Public Const RowName As String = "RowName"
    Public Const FirstName As String = "FirstName"
    Public Const LastName As String = "LastName"
    Public Const RemainedTot As String = "RemainedTot"
    Public Const GN_Province_ID As String = "GN_Province_ID"
    Public Const GN_City_ID As String = "GN_City_ID"
    Public Const GN_Education_ID As String = "GN_Education_ID"
    Public Const GN_Fix_MaritalStatus_ID As String = "GN_Fix_MaritalStatus_ID"
    Public Const GN_Fix_Sex_ID As String = "GN_Fix_Sex_ID"
    Public Const IdNumber As String = "IdNumber"
    Public Const FatherName As String = "FatherName"
    Public Const DateOfBirth As String = "DateOfBirth"
    Public Const PlaceOfBirth As String = "PlaceOfBirth"
    Public Const NationalNumber As String = "NationalNumber"
    Public Const EmailAddress As String = "EmailAddress"
    Public Const WebSiteAddress As String = "WebSiteAddress"
    Public Const BlogAddress As String = "BlogAddress"
    Public Const HomePhoneNumber As String = "HomePhoneNumber"
    Public Const WorkPhoneNumber As String = "WorkPhoneNumber"
    Public Const FaxNumber As String = "FaxNumber"
    Public Const HomeAddress As String = "HomeAddress"
    Public Const WorkAddress As String = "WorkAddress"
    Public Const HomeMobileNumber As String = "HomeMobileNumber"
    Public Const WorkMobileNumber As String = "WorkMobileNumber"
    Public Const InLatinName As String = "InLatinName"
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

    ''' <summary>
    ''' Only the write methods use this pair. The reads ignore it, so a row written in an open
    ''' transaction is visible to them only as an uncommitted read.
    ''' </summary>
    Private Transaction_ As SqlTransaction
    Private Connection_ As SqlConnection

    ''' <summary>
    ''' Lets a caller that used the parameterless constructor attach a transaction before any write.
    ''' </summary>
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
#Region "Class Methods / Public"
    Public Sub New(ByVal _Transaction As SqlTransaction, ByVal _Connection As SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub
    ''' <summary>
    ''' Enough for the Select methods. Writes need Connection set first; otherwise ExecuteNonQuery
    ''' fails and the method returns False with the error in Err_.
    ''' </summary>
    Public Sub New()
    End Sub

#Region "Insert"

    ''' <summary>
    ''' Builds one INSERT for the current company and stamps it with the current user and the
    ''' Persian date and time. It returns True when a row was written. Unlike Update_, it does not
    ''' write IsActive, UpdateServerDateTime or RowUpdateVersion.
    ''' </summary>
    Public Function Insert_(ByVal GN_Fix_PersonOrCompany_ID_ As GN_Fix_PersonOrCompany, _
                            ByVal RowCode_ As String, _
                            ByVal RowName_ As String, _
                            ByVal FirstName_ As String, _
                            ByVal LastName_ As String, _
                            ByVal AC_Fix_RemainedType_ID_ As Integer, _
                            ByVal RemainedTot_ As Decimal, _
                            ByVal RowDesc_ As String, _
                            ByVal AC_AccountFloat_ID_ As Object, _
                            ByVal UniqueIdentifierValue_ As String) As Boolean
        Dim Result_ As Boolean = False
        Dim SqlCmd As New SqlCommand
        Try
            Dim Columns_() As Object
            Dim Values_() As Object

            ' -1 means "no floating account". It becomes DBNull so the column is stored as NULL
            ' rather than as the number -1.
            If AC_AccountFloat_ID_ = -1 Then
                AC_AccountFloat_ID_ = DBNull.Value
            End If

            ' The sort key is derived from RowCode_ by GetRowCodeSort with width argument 10 and
            ' stored next to it. Update_ recomputes it the same way, so the two columns stay in
            ' step.
            Dim RowCodeSort_ As String = GetRowCodeSort(RowCode_, 10)
            ' Despite its name, RowID_ holds the current company's ID and fills GN_Company_ID.
            Dim RowID_ As Integer = CurrentCompanyInfo_.RowID
            Dim InsertedBy_ As Integer = CurrentUserInfo_.RowID
            Dim FDateInsert_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim FTimeInsert_ As String = WelmeviaLibrary.Common.MyFormatTime()

            ' ReDim to 14 gives 15 slots, 0 to 14. A new column means raising the bound in both
            ' arrays and filling the same index in each.
            ReDim Columns_(14)
            ReDim Values_(14)

            Columns_(0) = GN_Company_ID : Values_(0) = RowID_
            Columns_(1) = GN_Fix_PersonOrCompany_ID : Values_(1) = GN_Fix_PersonOrCompany_ID_
            Columns_(2) = FirstName : Values_(2) = FirstName_
            Columns_(3) = LastName : Values_(3) = LastName_
            Columns_(4) = RowCode : Values_(4) = RowCode_
            Columns_(5) = RowCodeSort : Values_(5) = RowCodeSort_
            Columns_(6) = RowName : Values_(6) = RowName_
            Columns_(7) = RowDesc : Values_(7) = RowDesc_
            Columns_(8) = UniqueIdentifierValue : Values_(8) = UniqueIdentifierValue_
            Columns_(9) = RemainedTot : Values_(9) = RemainedTot_
            Columns_(10) = AC_Fix_RemainedType_ID : Values_(10) = AC_Fix_RemainedType_ID_
            Columns_(11) = AC_AccountFloat_ID : Values_(11) = AC_AccountFloat_ID_
            Columns_(12) = InsertedBy : Values_(12) = InsertedBy_
            Columns_(13) = FDateInsert : Values_(13) = FDateInsert_
            Columns_(14) = FTimeInsert : Values_(14) = FTimeInsert_

            SqlCmd = SQL_Builder.Build_Insert_Command(TableName_, _
                                                      Columns_, _
                                                      Values_)
            With SqlCmd
                .Connection = Connection_
                .Transaction = Transaction_
                ' Zero affected rows leaves Result_ False without touching Err_.
                Dim EffectedRows_ As Integer = SqlCmd.ExecuteNonQuery()
                If EffectedRows_ > 0 Then
                    Result_ = True
                End If
            End With

        Catch Ex As SqlException
            With Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Catch Ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Insert_"
            End With
        Finally
            ' SqlCmd is the command returned by the builder, so this disposes the executed
            ' command.
            SqlCmd.Dispose()
        End Try
        Return Result_
    End Function

#End Region

#Region "Update"

    ''' <summary>
    ''' Rewrites the main fields of one person by RowID, including IsActive. It leaves
    ''' GN_Company_ID, InsertedBy and the insert stamps untouched. Detail fields such as addresses
    ''' and phone numbers are written separately by Update_2.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Long, _
                            ByVal GN_Fix_PersonOrCompany_ID_ As GN_Fix_PersonOrCompany, _
                            ByVal RowCode_ As String, _
                            ByVal RowName_ As String, _
                            ByVal FirstName_ As String, _
                            ByVal LastName_ As String, _
                            ByVal AC_Fix_RemainedType_ID_ As Integer, _
                            ByVal RemainedTot_ As Decimal, _
                            ByVal RowDesc_ As String, _
                            ByVal AC_AccountFloat_ID_ As Object, _
                            ByVal IsActive_ As Boolean) As Boolean
        Dim Result_ As Boolean = False
        Dim SqlCmd As New SqlCommand
        Try
            Dim Columns_() As Object
            Dim Values_() As Object

            ' Same -1 to NULL rule as in Insert_, so a caller can clear the account link by
            ' passing -1.
            If AC_AccountFloat_ID_ = -1 Then
                AC_AccountFloat_ID_ = DBNull.Value
            End If

            Dim RowCodeSort_ As String = GetRowCodeSort(RowCode_, 10)
            Dim UpdatedBy_ As Integer = CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.MyFormatTime()
            ' These two values are text holding a marker plus a SQL expression (GETDATE(),
            ' RowUpdateVersion + 1) instead of plain data. How they become part of the statement
            ' is up to Build_Update_Command.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            ' 16 slots, 0 to 15. The two arrays must keep the same bound and pairing.
            ReDim Columns_(15)
            ReDim Values_(15)

            Columns_(0) = GN_Fix_PersonOrCompany_ID : Values_(0) = GN_Fix_PersonOrCompany_ID_
            Columns_(1) = FirstName : Values_(1) = FirstName_
            Columns_(2) = LastName : Values_(2) = LastName_
            Columns_(3) = RowCode : Values_(3) = RowCode_
            Columns_(4) = RowCodeSort : Values_(4) = RowCodeSort_
            Columns_(5) = RowName : Values_(5) = RowName_
            Columns_(6) = IsActive : Values_(6) = IsActive_
            Columns_(7) = RowDesc : Values_(7) = RowDesc_
            Columns_(8) = RemainedTot : Values_(8) = RemainedTot_
            Columns_(9) = AC_Fix_RemainedType_ID : Values_(9) = AC_Fix_RemainedType_ID_
            Columns_(10) = AC_AccountFloat_ID : Values_(10) = AC_AccountFloat_ID_
            Columns_(11) = UpdatedBy : Values_(11) = UpdatedBy_
            Columns_(12) = FDateUpdate : Values_(12) = FDateUpdate_
            Columns_(13) = FTimeUpdate : Values_(13) = FTimeUpdate_
            Columns_(14) = UpdateServerDateTime : Values_(14) = UpdateServerDateTime_
            Columns_(15) = RowUpdateVersion : Values_(15) = RowUpdateVersion_

            SqlCmd = SQL_Builder.Build_Update_Command(TableName_, _
                                                      Columns_, _
                                                      Values_, _
                                                      "(RowID = @RowID)")
            With SqlCmd
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
                ' True only when a row with RowID_ exists. An unknown RowID_ gives False and
                ' leaves Err_ as it was.
                Dim EffectedRows_ As Integer = SqlCmd.ExecuteNonQuery()
                If EffectedRows_ > 0 Then
                    Result_ = True
                End If
            End With

        Catch Ex As SqlException
            With Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch Ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            SqlCmd.Dispose()
        End Try
        Return Result_
    End Function


#End Region

#Region "Update2"

    ''' <summary>
    ''' Writes the personal and contact columns of one person, kept apart from Update_. The five
    ''' lookup IDs are Object so that -1 can be swapped for DBNull before the call goes out. Its
    ''' parameters match the fields of GN_Person_INFO one for one.
    ''' </summary>
    Public Function Update_2(ByVal RowID_ As Long, _
                            ByVal GN_Province_ID_ As Object, _
                            ByVal GN_City_ID_ As Object, _
                            ByVal GN_Education_ID_ As Object, _
                            ByVal GN_Fix_MaritalStatus_ID_ As Object, _
                            ByVal GN_Fix_Sex_ID_ As Object, _
                            ByVal IdNumber_ As String, _
                            ByVal FatherName_ As String, _
                            ByVal DateOfBirth_ As String, _
                            ByVal PlaceOfBirth_ As String, _
                            ByVal NationalNumber_ As String, _
                            ByVal EmailAddress_ As String, _
                            ByVal WebSiteAddress_ As String, _
                            ByVal BlogAddress_ As String, _
                            ByVal HomePhoneNumber_ As String, _
                            ByVal WorkPhoneNumber_ As String, _
                            ByVal FaxNumber_ As String, _
                            ByVal HomeAddress_ As String, _
                            ByVal WorkAddress_ As String, _
                            ByVal HomeMobileNumber_ As String, _
                            ByVal WorkMobileNumber_ As String, _
                            ByVal InLatinName_ As String) As Boolean
        Dim Result_ As Boolean = False
        Dim SqlCmd As New SqlCommand
        Try
            Dim Columns_() As Object
            Dim Values_() As Object

            ' Each lookup ID of -1 (no province, city, education, marital status or sex chosen) is
            ' stored as NULL. Any other value is written as given.
            If GN_Province_ID_ = -1 Then
                GN_Province_ID_ = DBNull.Value
            End If
            If GN_City_ID_ = -1 Then
                GN_City_ID_ = DBNull.Value
            End If
            If GN_Education_ID_ = -1 Then
                GN_Education_ID_ = DBNull.Value
            End If

            If GN_Fix_MaritalStatus_ID_ = -1 Then
                GN_Fix_MaritalStatus_ID_ = DBNull.Value
            End If
            If GN_Fix_Sex_ID_ = -1 Then
                GN_Fix_Sex_ID_ = DBNull.Value
            End If

            Dim UpdatedBy_ As Integer = CurrentUserInfo_.RowID
            Dim FDateUpdate_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
            Dim FTimeUpdate_ As String = WelmeviaLibrary.Common.MyFormatTime()
            ' Update_2 stamps the same audit columns as Update_, so either method bumps
            ' RowUpdateVersion by one and sets the update date, time and user.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "


            ' 21 data columns plus 5 audit columns give 26 slots, 0 to 25.
            ReDim Columns_(25)
            ReDim Values_(25)

            Columns_(0) = GN_Province_ID : Values_(0) = GN_Province_ID_
            Columns_(1) = GN_City_ID : Values_(1) = GN_City_ID_
            Columns_(2) = GN_Education_ID : Values_(2) = GN_Education_ID_

            Columns_(3) = GN_Fix_MaritalStatus_ID : Values_(3) = GN_Fix_MaritalStatus_ID_
            Columns_(4) = GN_Fix_Sex_ID : Values_(4) = GN_Fix_Sex_ID_

            Columns_(5) = IdNumber : Values_(5) = IdNumber_
            Columns_(6) = FatherName : Values_(6) = FatherName_
            Columns_(7) = DateOfBirth : Values_(7) = DateOfBirth_
            Columns_(8) = PlaceOfBirth : Values_(8) = PlaceOfBirth_

            Columns_(9) = NationalNumber : Values_(9) = NationalNumber_

            Columns_(10) = EmailAddress : Values_(10) = EmailAddress_
            Columns_(11) = WebSiteAddress : Values_(11) = WebSiteAddress_
            Columns_(12) = BlogAddress : Values_(12) = BlogAddress_

            Columns_(13) = HomePhoneNumber : Values_(13) = HomePhoneNumber_
            Columns_(14) = WorkPhoneNumber : Values_(14) = WorkPhoneNumber_
            Columns_(15) = FaxNumber : Values_(15) = FaxNumber_

            Columns_(16) = HomeAddress : Values_(16) = HomeAddress_
            Columns_(17) = WorkAddress : Values_(17) = WorkAddress_

            Columns_(18) = HomeMobileNumber : Values_(18) = HomeMobileNumber_
            Columns_(19) = WorkMobileNumber : Values_(19) = WorkMobileNumber_

            Columns_(20) = InLatinName : Values_(20) = InLatinName_


            Columns_(21) = UpdatedBy : Values_(21) = UpdatedBy_
            Columns_(22) = FDateUpdate : Values_(22) = FDateUpdate_
            Columns_(23) = FTimeUpdate : Values_(23) = FTimeUpdate_
            Columns_(24) = UpdateServerDateTime : Values_(24) = UpdateServerDateTime_
            Columns_(25) = RowUpdateVersion : Values_(25) = RowUpdateVersion_

            SqlCmd = SQL_Builder.Build_Update_Command(TableName_, _
                                                      Columns_, _
                                                      Values_, _
                                                      "(RowID = @RowID)")
            With SqlCmd
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
                Dim EffectedRows_ As Integer = SqlCmd.ExecuteNonQuery()
                If EffectedRows_ > 0 Then
                    Result_ = True
                End If
            End With

        Catch Ex As SqlException
            With Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                ' Errors here are recorded under the routine name "Update_", the same name Update_
                ' uses, so Err_ alone does not say which of the two failed.
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Catch Ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Update_"
            End With
        Finally
            SqlCmd.Dispose()
        End Try
        Return Result_
    End Function

#End Region

#Region "Delete (Old Style)"

    ''' <summary>
    ''' Deletes the row whose RowID equals RowID_ through the builder's delete command. It returns
    ''' True if a row was removed and False with Err_ untouched if none matched.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean
        Dim Result_ As Boolean = False
        Dim SqlCmd As New SqlCommand
        Try
            Dim Columns_() As Object
            Dim Values_() As Object

            ReDim Columns_(0)
            ReDim Values_(0)

            ' The single column and value pair becomes the delete condition RowID = RowID_.
            Columns_(0) = RowID : Values_(0) = RowID_

            SqlCmd = SQL_Builder.Build_Delete_Command(TableName_, Columns_, Values_)
            With SqlCmd
                .Connection = Connection_
                .Transaction = Transaction_
                Dim EffectedRows_ As Integer = SqlCmd.ExecuteNonQuery()
                If EffectedRows_ > 0 Then
                    Result_ = True
                End If
            End With

        Catch Ex As SqlException
            With Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Catch Ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Delete_"
            End With
        Finally
            SqlCmd.Dispose()
        End Try
        Return Result_
    End Function

#End Region

#Region "Select"

    ''' <summary>
    ''' Returns the GN_Person columns of one row. An unknown ID gives a table with columns but no
    ''' rows.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable
        Dim Result_ As New DataSet
        Dim SqlDt As New SqlDataAdapter
        Dim SqlCn As New SqlConnection(CnString)
        Dim SqlCmd As New SqlCommand
        Try
            SqlCn.Open()
            SqlCmd = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With SqlCmd
                .Connection = SqlCn
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            SqlDt.SelectCommand = SqlCmd
            SqlDt.Fill(Result_)

        Catch Ex As SqlException
            With Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Catch Ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With
        Finally
            SqlCmd.Dispose()
            SqlDt.Dispose()
            If SqlCn.State = ConnectionState.Open Then
                SqlCn.Close()
            End If
        End Try
        ' If Fill failed before creating a table, a new empty table named GN_Person is returned,
        ' so callers never get Nothing.
        If Result_.Tables.Count = 0 Then Return New DataTable(TableName_)
        Return Result_.Tables(0)
    End Function

    ''' <summary>
    ''' Returns the company's persons with joined display columns. The _N suffix is a name and _C is
    ''' a code; examples are AC_AccountFloat_ID_N and InsertedBy_N. IsActive_ adds an IsActive
    ''' filter, and Where_ narrows the result further.
    ''' </summary>
    Public Function Select_All(ByVal IsActive_ As ERP_Common.Enums.IsActive, ByVal Where_ As String) As DataTable
        Dim Result_ As New DataSet
        Dim SqlDt As New SqlDataAdapter
        Dim SqlCn As New SqlConnection(CnString)
        Dim SqlCmd As New SqlCommand
        Try
            Dim Str_IsActive_ As String = ""
            ' All, and any value outside the three cases, leaves Str_IsActive_ empty, so no
            ' IsActive filter is applied.
            Select Case IsActive_
                Case ERP_Common.Enums.IsActive.All
                    Str_IsActive_ = ""
                Case ERP_Common.Enums.IsActive.Yes
                    Str_IsActive_ = "and (A.IsActive=1)"
                Case ERP_Common.Enums.IsActive.No
                    Str_IsActive_ = "and (A.IsActive=0)"
                Case Else
            End Select

            Dim Sql_ As String = ""
            Sql_ &= "SELECT A.*" & vbNewLine
            Sql_ &= ",FPOC.RowName AS GN_Fix_PersonOrCompany_ID_N" & vbNewLine
            Sql_ &= ",RT.RowName AS AC_Fix_RemainedType_ID_N" & vbNewLine
            Sql_ &= ",AF.RowCode AS AC_AccountFloat_ID_C" & vbNewLine
            Sql_ &= ",AF.RowName AS AC_AccountFloat_ID_N" & vbNewLine
            Sql_ &= ",AFG.RowName AS AC_AccountFloatGroup_ID_N" & vbNewLine
            Sql_ &= ",U1.RowName AS InsertedBy_N" & vbNewLine
            Sql_ &= ",U2.RowName AS UpdatedBy_N" & vbNewLine
            Sql_ &= "FROM GN_Person A " & vbNewLine
            ' LEFT JOINs keep persons whose account, remained type or user link is NULL. The
            ' joined name columns are then NULL for those rows.
            Sql_ &= "LEFT JOIN AC_Fix_RemainedType RT ON A.AC_Fix_RemainedType_ID = RT.RowID" & vbNewLine
            Sql_ &= "LEFT JOIN AC_AccountFloat AF ON A.AC_AccountFloat_ID = AF.RowID" & vbNewLine
            Sql_ &= "LEFT JOIN AC_AccountFloatGroup AFG ON AF.AC_AccountFloatGroup_ID = AFG.RowID" & vbNewLine
            Sql_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbNewLine
            Sql_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbNewLine
            Sql_ &= "LEFT JOIN GN_Fix_PersonOrCompany FPOC ON A.GN_Fix_PersonOrCompany_ID = FPOC.RowID" & vbNewLine
            Sql_ &= "WHERE (1=1)" & vbNewLine
            Sql_ &= "AND (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            Sql_ &= Str_IsActive_ & vbNewLine

            Dim Sql_All_ As String = ""
            Sql_All_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            Sql_All_ &= "SELECT * FROM " & vbNewLine
            ' The joined query is wrapped as Q, so Where_ can filter on the computed columns too.
            ' For example, "AND (AC_AccountFloat_ID_N LIKE N'x%')" works here, which the inner
            ' WHERE could not do.
            Sql_All_ &= "(" & Sql_ & ")Q" & vbNewLine
            Sql_All_ &= "WHERE (1=1) " & vbNewLine
            ' Where_ is inserted as raw text after "WHERE (1=1)", so it must begin with AND.
            ' Nothing orders the result, so row order is not fixed.
            Sql_All_ &= Where_ & vbNewLine
            Sql_All_ &= "" & vbNewLine

            SqlCn.Open()
            With SqlCmd
                .Connection = SqlCn
                .CommandType = CommandType.Text
                .CommandText = Sql_All_
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
            End With
            SqlDt.SelectCommand = SqlCmd
            SqlDt.Fill(Result_)

        Catch Ex As SqlException
            With Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Catch Ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Select_All"
            End With
        Finally
            SqlCmd.Dispose()
            SqlDt.Dispose()
            If SqlCn.State = ConnectionState.Open Then
                SqlCn.Close()
            End If
        End Try
        If Result_.Tables.Count = 0 Then Return New DataTable(TableName_)
        Return Result_.Tables(0)
    End Function


#End Region

    ''' <summary>
    ''' True when no other person of the company has this code in any of the three spellings. Pass
    ''' the edited row's RowID_ so it is skipped.
    ''' </summary>
    Public Function IsUnique_RowCode( _
                            ByVal RowCode_ As String, _
                            ByVal RowID_ As Long) As Boolean
        ' Starts False, so any failure reports "not unique" and leaves the reason in Err_.
        Dim Result_ As Boolean = False
        Dim SqlCn As New SqlConnection(CnString)
        Dim SqlCmd As New SqlCommand
        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            Sql_ &= "SELECT COUNT(*) " & vbNewLine
            Sql_ &= "FROM GN_Person A" & vbNewLine
            Sql_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbNewLine
            ' Because LIKE is used, % and _ in RowCode_ act as wildcards. For example, the code
            ' "A_1" also matches an existing "AB1".
            Sql_ &= "AND ((A.RowCode LIKE N'' + @RowCode + '')" & vbNewLine
            Sql_ &= "OR (A.RowCode LIKE N'' + @RowCode_Farsi + '')" & vbNewLine
            Sql_ &= "OR (A.RowCode LIKE N'' + @RowCode_Arabic + ''))" & vbNewLine
            Sql_ &= "AND (A.RowID <> @RowID)" & vbNewLine
            Sql_ &= "" & vbNewLine

            SqlCn.Open()
            With SqlCmd
                .Connection = SqlCn
                .CommandType = CommandType.Text
                .CommandText = Sql_
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowCode", RowCode_)
                .Parameters.AddWithValue("@RowCode_Farsi", GetFarsi(RowCode_))
                .Parameters.AddWithValue("@RowCode_Arabic", GetArabic(RowCode_))
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Dim EffectedRows_ As Long = 0
            ' COUNT(*) returns one number. Only a count of 0 makes the code unique.
            EffectedRows_ = Convert.ToInt64(GetNumericValue(SqlCmd.ExecuteScalar(), 0))
            If EffectedRows_ = 0 Then
                Result_ = True
            End If

        Catch Ex As SqlException
            With Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "IsUnique_RowCode"
            End With
        Catch Ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "IsUnique_RowCode"
            End With
        Finally
            ' The command is only released here, not disposed; the connection is closed if it was
            ' opened.
            SqlCmd = Nothing
            If SqlCn.State = ConnectionState.Open Then
                SqlCn.Close()
            End If
        End Try
        Return Result_
    End Function


    ''' <summary>
    ''' Reads the floating-account ID of one person. The result stays -1 when the query fails, which
    ''' is the same -1 that Insert_ and Update_ turn into NULL.
    ''' </summary>
    Public Function Get_AC_AccountFloat_ID( _
                            ByVal RowID_ As Long) As Long
        Dim Result_ As Long = -1
        Dim SqlCn As New SqlConnection(CnString)
        Dim SqlCmd As New SqlCommand
        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbNewLine
            Sql_ &= "SELECT A.AC_AccountFloat_ID " & vbNewLine
            Sql_ &= "FROM GN_Person A" & vbNewLine
            Sql_ &= "WHERE (A.RowID = @RowID)" & vbNewLine
            Sql_ &= "" & vbNewLine

            SqlCn.Open()
            With SqlCmd
                .Connection = SqlCn
                ' The timeout is 2000 seconds, far above the 30-second default of SqlCommand.
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Sql_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ' -1 is passed to GetNumericValue along with the scalar, which is Nothing when no row
            ' matches and DBNull when the column is NULL.
            Result_ = Convert.ToInt64(GetNumericValue(SqlCmd.ExecuteScalar(), -1))

        Catch Ex As SqlException
            With Err_
                .ErrDesc = Ex.Message
                .ErrNumber = Err.Number & "/" & Ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_AC_AccountFloat_ID"
            End With
        Catch Ex As Exception
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_AC_AccountFloat_ID"
            End With
        Finally
            SqlCmd = Nothing
            If SqlCn.State = ConnectionState.Open Then
                SqlCn.Close()
            End If
        End Try
        Return Result_
    End Function

#End Region

#Region "Class Variables / Structure"

    ''' <summary>
    ''' Holds the same 21 values, in the same order, that Update_2 takes after RowID_. Its ID fields
    ''' are plain numbers, so -1 in them becomes NULL once passed to Update_2.
    ''' </summary>
    Public Structure GN_Person_INFO
        Dim GN_Province_ID As Long
        Dim GN_City_ID As Long
        Dim GN_Education_ID As Long

        Dim GN_Fix_MaritalStatus_ID As Integer
        Dim GN_Fix_Sex_ID As Integer

        Dim IdNumber As String
        Dim FatherName As String
        Dim DateOfBirth As String
        Dim PlaceOfBirth As String

        Dim NationalNumber As String

        Dim EmailAddress As String
        Dim WebSiteAddress As String
        Dim BlogAddress As String

        Dim HomePhoneNumber As String
        Dim WorkPhoneNumber As String
        Dim FaxNumber As String

        Dim HomeAddress As String
        Dim WorkAddress As String

        Dim HomeMobileNumber As String
        Dim WorkMobileNumber As String

        Dim InLatinName As String
    End Structure

#End Region

End Class

End Namespace
