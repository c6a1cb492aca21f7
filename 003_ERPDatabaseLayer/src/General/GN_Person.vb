' Data access for the GN_Person table. Writes go through commands built by Build_Insert_Command,
' Build_Update_Command and Build_Delete_Command from parallel arrays of column-name constants and
' values, and they run on the caller's Connection_ and Transaction_. Reads and checks open a fresh
' connection from CnString and close it before returning. The methods that query the database trap
' their own exceptions and store the message, number and routine name in the shared Err_ object.
' They report failure through the return value (False, -1, an empty string or an empty DataTable)
' and never throw. Company scoping and audit columns come from CurrentCompanyInfo_ and
' CurrentUserInfo_, so those must be loaded before calling the methods that use them.
Option Explicit On

Imports System.Data.SqlClient
Imports WelmeviaLibrary.WelmeviaSQL.SQL_Builder
Imports ERP_Common.PublicVariables
Imports ERP_Common.Common
Imports ERP_Common
Imports WelmeviaLibrary
Imports ERP_DatabaseLayer.Banking

Namespace General

Public Class GN_Person

    ''' <summary>
    ''' Prefix for the ErrRutine text stored in Err_, to which each method appends its own name,
    ''' giving for example ERP_DatabaseLayer.General.GN_Person.Insert_.
    ''' </summary>
    Const ClassFullName_ As String = "ERP_DatabaseLayer.General.GN_Person."
    ''' <summary>
    ''' Table name passed to the command builders. The hand-written SQL in Select_All and in the
    ''' lookup and uniqueness queries spells GN_Person literally, so a rename has to touch both
    ''' places.
    ''' </summary>
    Public Const TableName_ As String = "GN_Person"
    '------------------------------------------------------------
    Public Const RowID As String = "RowID"
    ''' <summary>
    ''' Each constant holds the exact column name it is named after and serves as an entry in the
    ''' FieldNames arrays, so the text must match the column in the database character for
    ''' character.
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

    ''' <summary>
    ''' These columns are written only by Insert_For_BN_Customer and Update_For_BN_Customer;
    ''' Insert_, Update_, Update_2 and Update_3 never include them.
    ''' </summary>
    Public Const IdSerial As String = "IdSerial"
    Public Const IdSeri As String = "IdSeri"
    Public Const GN_Fix_HomeOwnershipType_ID As String = "GN_Fix_HomeOwnershipType_ID"
    Public Const ReagentRowName As String = "ReagentRowName"
    Public Const GN_Person_ID_Reagent As String = "GN_Person_ID_Reagent"
    Public Const MobileForSMS As String = "MobileForSMS"
    Public Const GN_Jobs_ID As String = "GN_Jobs_ID"
    Public Const AverageMonthlyIncome As String = "AverageMonthlyIncome"
    Public Const IsProfileComplete As String = "IsProfileComplete"
    Public Const GN_Fix_MilitaryStatus_ID As String = "GN_Fix_MilitaryStatus_ID"
    Public Const HomePostalCode As String = "HomePostalCode"

    ''' <summary>
    ''' Insert_For_BN_Customer writes IsActive as True, Update_ writes whatever the caller passes,
    ''' and Select_All filters on it.
    ''' </summary>
    Public Const IsActive As String = "IsActive"
    Public Const RowDesc As String = "RowDesc"
    '--------------------------------------
    Public Const InsertedBy As String = "InsertedBy"
    ''' <summary>
    ''' Insert methods fill InsertedBy, FDateInsert and FTimeInsert. Update methods fill UpdatedBy,
    ''' FDateUpdate, FTimeUpdate, UpdateServerDateTime and RowUpdateVersion. InsertServerDateTime is
    ''' not written by any method in this class.
    ''' </summary>
    Public Const UpdatedBy As String = "UpdatedBy"
    Public Const FDateInsert As String = "FDateInsert"
    Public Const FDateUpdate As String = "FDateUpdate"
    Public Const FTimeInsert As String = "FTimeInsert"
    Public Const FTimeUpdate As String = "FTimeUpdate"
    Public Const InsertServerDateTime As String = "InsertServerDateTime"
    Public Const UpdateServerDateTime As String = "UpdateServerDateTime"
    Public Const RowUpdateVersion As String = "RowUpdateVersion"
    '--------------------------------------
    'ALTER TABLE GN_Person
    '--------------------------------------
    Public Const UniqueIdentifierValue As String = "UniqueIdentifierValue"


#Region "SubStructures..."

    ''' <summary>
    ''' Insert_, Insert_For_BN_Customer, the three Update methods and Delete_ share this transaction
    ''' and connection. The class never opens, commits or closes them, so the caller owns their
    ''' lifetime and must open the connection before any write.
    ''' </summary>
    Private Transaction_ As SqlClient.SqlTransaction
    Private Connection_ As SqlClient.SqlConnection

    ''' <summary>
    ''' Lets a caller attach or swap the transaction after construction; the next write picks up
    ''' whatever value is held at that moment.
    ''' </summary>
    Public Property Transaction() As SqlClient.SqlTransaction
        Get
            Return Transaction_
        End Get
        Set(ByVal value As SqlClient.SqlTransaction)
            Transaction_ = value
        End Set
    End Property

    ''' <summary>
    ''' The connection used by every write method; the select and check methods ignore it and open
    ''' their own.
    ''' </summary>
    Public Property Connection() As SqlClient.SqlConnection
        Get
            Return Connection_
        End Get
        Set(ByVal value As SqlClient.SqlConnection)
            Connection_ = value
        End Set
    End Property

#End Region

#Region "SubClasses..."

    ''' <summary>
    ''' Use this constructor before calling the write methods, passing an open connection and, if
    ''' needed, a transaction started on that same connection.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        Transaction_ = _Transaction
        Connection_ = _Connection
    End Sub

    ''' <summary>
    ''' Enough for the select, lookup and check methods, which build their own connections. A write
    ''' on an instance made this way has no connection, so ExecuteNonQuery throws, the generic Catch
    ''' records it and the method returns False.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Holds the identity and contact fields that match most of Update_2's arguments. The ID fields
    ''' are typed Long and Int32, so they cannot carry the DBNull that the methods substitute for
    ''' -1.
    ''' </summary>
    Public Structure GN_Person_INFO

        Public GN_Province_ID As Long
        Public GN_City_ID As Long
        Public GN_Education_ID As Long
        Public GN_Fix_MaritalStatus_ID As Int32
        Public GN_Fix_Sex_ID As Int32
        Public IdNumber As String
        Public FatherName As String
        Public DateOfBirth As String
        Public PlaceOfBirth As String
        Public NationalNumber As String
        Public EmailAddress As String
        Public WebSiteAddress As String
        Public BlogAddress As String
        Public HomePhoneNumber As String
        Public WorkPhoneNumber As String
        Public FaxNumber As String
        Public HomeAddress As String
        Public WorkAddress As String
        Public HomeMobileNumber As String
        Public WorkMobileNumber As String
        Public InLatinName As String

    End Structure

#End Region

#Region "BasicMethods..."

    ''' <summary>
    ''' Adds one row carrying only the general fields, tagged with the current company, user and
    ''' insert date and time. RowCodeSort is derived from RowCode by GetRowCodeSort with 10 as its
    ''' second argument. The method returns True when ExecuteNonQuery reports at least one affected
    ''' row, and False otherwise, including after any exception.
    ''' </summary>
    Public Function Insert_(ByVal GN_Fix_PersonOrCompany_ID_ As Enums.GN_Fix_PersonOrCompany, ByVal RowCode_ As String, ByVal RowName_ As String, ByVal FirstName_ As String, ByVal LastName_ As String, ByVal AC_Fix_RemainedType_ID_ As Int32, ByVal RemainedTot_ As Decimal, ByVal RowDesc_ As String, ByVal AC_AccountFloat_ID_ As [Object], ByVal UniqueIdentifierValue_ As String) As Boolean

        ' Starting at False means any path that skips the row-count check, such as a caught
        ' exception, reports failure.
        Insert_ = False
        Dim Cmd As New SqlClient.SqlCommand

        Try

            ' The caller passes -1 to mean no account, and it becomes DBNull so the column is
            ' stored as NULL. The parameter is Object so it can hold either a number or DBNull,
            ' and the comparison relies on late binding.
            If AC_AccountFloat_ID_ = -1 Then AC_AccountFloat_ID_ = System.DBNull.Value

            '2001.01.28
            '--------------------------------------
            Dim RowCodeSort_ As String = ERP_Common.Common.Common.GetRowCodeSort(RowCode_, 10)
            '------------------------

            Dim GN_Company_ID_ As Integer
            ' CInt throws if the company RowID does not fit in an Integer; the generic Catch then
            ' turns that into a False result.
            GN_Company_ID_ = CInt(CurrentCompanyInfo_.RowID)

            Dim InsertedBy_ As Integer
            InsertedBy_ = CInt(CurrentUserInfo_.RowID)

            Dim FDateInsert_, FTimeInsert_ As String
            ' Date and time are strings taken on the client from FarsiDate.strFarsiDate and
            ' MyFormatTime, not from the database server clock.
            FDateInsert_ = FarsiDate.strFarsiDate
            FTimeInsert_ = WelmeviaLibrary.Common.Common.MyFormatTime

            ' FieldNames and Values are parallel: the builder pairs them by position, so all 15
            ' entries must stay in the same order in both arrays, and a new column goes at the
            ' same index in each.
            Dim FieldNames() As Object = _
            {GN_Company_ID, _
             GN_Fix_PersonOrCompany_ID, _
             FirstName, _
             LastName, _
             RowCode, _
             RowCodeSort, _
             RowName, _
             RowDesc, _
             UniqueIdentifierValue, _
             RemainedTot, _
             AC_Fix_RemainedType_ID, _
             AC_AccountFloat_ID, _
             InsertedBy, _
             FDateInsert, _
             FTimeInsert}

            Dim Values() As Object = _
            {GN_Company_ID_, _
             GN_Fix_PersonOrCompany_ID_, _
             FirstName_, _
             LastName_, _
             RowCode_, _
             RowCodeSort_, _
             RowName_, _
             RowDesc_, _
             UniqueIdentifierValue_, _
             RemainedTot_, _
             AC_Fix_RemainedType_ID_, _
             AC_AccountFloat_ID_, _
             InsertedBy_, _
             FDateInsert_, _
             FTimeInsert_}

            Cmd = Build_Insert_Command(TableName_, FieldNames, Values)

            With Cmd
                ' Binding the built command to the caller's connection and transaction makes the
                ' insert commit or roll back together with the rest of the caller's work.
                .Connection = Connection_
                .Transaction = Transaction_

                Dim Num_Of_Rows_Affected As Integer
                ' ExecuteNonQuery requires Connection_ to be open already. A closed or missing
                ' connection throws InvalidOperationException, which the generic Catch records.
                Num_Of_Rows_Affected = Cmd.ExecuteNonQuery()

                ' Any positive count counts as success; an insert of one row normally reports 1.
                If Num_Of_Rows_Affected > 0 Then
                    Insert_ = True
                End If

            End With

        Catch ex As SqlException

            ' The message, Err.Number and SqlException.ErrorCode are recorded as number/code.
            ' Nothing is rethrown, so callers must check for False and read Err_ themselves.
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                .ErrRutine = ClassFullName_ & "Insert_"
            End With

        Catch ex As Exception

            ' Any other exception, such as a closed connection or a failed CInt, is recorded from
            ' the VB Err object without the ErrorCode part.
            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Insert_"
            End With

        Finally

            ' Disposing in Finally releases the command whether or not it ran; Connection_ and
            ' Transaction_ stay open for the caller.
            Cmd.Dispose()

        End Try

    End Function

    '2001.10.13
    '--------------------------------------
    Public Function Insert_For_BN_Customer(ByVal RowCode_ As String, _
                                           ByVal FirstName_ As String, _
                                           ByVal LastName_ As String, _
                                           ByVal IdNumber_ As String, _
                                           ByVal FatherName_ As String, _
                                           ByVal HomePhoneNumber_ As String, _
                                           ByVal WorkPhoneNumber_ As String, _
                                           ByVal HomeAddress_ As String, _
                                           ByVal WorkAddress_ As String, _
                                           ByVal HomeMobileNumber_ As String, _
                                           ByVal DateOfBirth_ As String, _
                                           ByVal PlaceOfBirth_ As String, _
                                           ByVal NationalNumber_ As String, _
                                           ByVal ReagentRowName_ As String, _
                                           ByVal MobileForSMS_ As String, _
                                           ByVal WorkMobileNumber_ As String, _
                                           ByVal IdSerial_ As String, _
                                           ByVal IdSeri_ As String, _
                                           ByVal AverageMonthlyIncome_ As Decimal, _
                                           ByVal RowDesc_ As String, _
                                           ByVal AC_AccountFloat_ID_ As [Object], _
                                           ByVal GN_Education_ID_ As [Object], _
                                           ByVal GN_Jobs_ID_ As [Object], _
                                           ByVal GN_Fix_MilitaryStatus_ID_ As [Object], _
                                           ByVal GN_Fix_HomeOwnershipType_ID_ As [Object], _
                                           ByVal GN_Person_ID_Reagent_ As [Object], _
                                           ByVal GN_Fix_MaritalStatus_ID_ As [Object], _
                                           ByVal GN_Fix_Sex_ID_ As [Object], _
                                           ByVal HomePostalCode_ As String, _
                                           ByVal UniqueIdentifierValue_ As String) As Boolean

        ' Creates a full bank-customer person record in one insert. It writes identity, contact
        ' and reference columns, fixes the type to Person and the remained type to Creditor, sets
        ' RemainedTot to 0, IsActive to True and IsProfileComplete to False, and builds RowName
        ' from the two names. It returns True when at least one row was affected.
        Insert_For_BN_Customer = False
        Dim Cmd As New SqlClient.SqlCommand

        Try

            ' Each optional reference uses -1 to mean none and becomes DBNull, so the column is
            ' stored as NULL; any other value, including 0, is written as given.
            If AC_AccountFloat_ID_ = -1 Then AC_AccountFloat_ID_ = System.DBNull.Value

            If GN_Education_ID_ = -1 Then GN_Education_ID_ = System.DBNull.Value
            If GN_Fix_MaritalStatus_ID_ = -1 Then GN_Fix_MaritalStatus_ID_ = System.DBNull.Value
            If GN_Fix_Sex_ID_ = -1 Then GN_Fix_Sex_ID_ = System.DBNull.Value

            If GN_Jobs_ID_ = -1 Then GN_Jobs_ID_ = System.DBNull.Value
            If GN_Fix_MilitaryStatus_ID_ = -1 Then GN_Fix_MilitaryStatus_ID_ = System.DBNull.Value

            If GN_Fix_HomeOwnershipType_ID_ = -1 Then GN_Fix_HomeOwnershipType_ID_ = System.DBNull.Value
            If GN_Person_ID_Reagent_ = -1 Then GN_Person_ID_Reagent_ = System.DBNull.Value

            '2001.01.28
            '--------------------------------------
            Dim RowCodeSort_ As String = ERP_Common.Common.Common.GetRowCodeSort(RowCode_, 10)
            '------------------------

            Dim GN_Company_ID_ As Integer
            ' Company and user come from the shared CurrentCompanyInfo_ and CurrentUserInfo_, so
            ' both must be loaded before the call.
            GN_Company_ID_ = CInt(CurrentCompanyInfo_.RowID)

            Dim InsertedBy_ As Integer
            InsertedBy_ = CInt(CurrentUserInfo_.RowID)

            Dim FDateInsert_, FTimeInsert_ As String
            FDateInsert_ = FarsiDate.strFarsiDate
            FTimeInsert_ = WelmeviaLibrary.Common.Common.MyFormatTime

            Dim GN_Fix_PersonOrCompany_ID_ As Enums.GN_Fix_PersonOrCompany
            ' The caller cannot choose the record kind here; every row this method creates is a
            ' person.
            GN_Fix_PersonOrCompany_ID_ = Enums.GN_Fix_PersonOrCompany.Person

            Dim AC_Fix_RemainedType_ID_ As Enums.AC_Fix_RemainedType
            AC_Fix_RemainedType_ID_ = Enums.AC_Fix_RemainedType.Creditor

            Dim RowName_ As String
            ' FirstName "First" and LastName "Last" give "First Last"; an empty first name leaves
            ' a leading space in RowName.
            RowName_ = FirstName_ & " " & LastName_
            Dim RemainedTot_ As Decimal
            ' A new customer starts with a zero balance, and its remained type is Creditor.
            RemainedTot_ = 0

            Dim IsActive_ As Boolean = True
            ' Update_For_BN_Customer writes the same False value, so no method in this class ever
            ' sets the flag to True.
            Dim IsProfileComplete_ As Boolean = False

            '2001.11.20
            '--------------------------------------
            'AverageMonthlyIncome

            Dim FieldNames() As Object = _
            {GN_Company_ID, _
             GN_Fix_PersonOrCompany_ID, _
             AC_Fix_RemainedType_ID, _
             AC_AccountFloat_ID, _
             RowCode, _
             RowCodeSort, _
             RowName, _
             FirstName, _
             LastName, _
             RemainedTot, _
             IsActive, _
             RowDesc, _
             InsertedBy, _
             FDateInsert, _
             FTimeInsert, _
             UniqueIdentifierValue, _
             GN_Education_ID, _
             GN_Fix_MaritalStatus_ID, _
             GN_Fix_Sex_ID, _
             IdNumber, _
             FatherName, _
             DateOfBirth, _
             PlaceOfBirth, _
             NationalNumber, _
             HomePhoneNumber, _
             WorkPhoneNumber, _
             HomeAddress, _
             WorkAddress, _
             HomeMobileNumber, _
             WorkMobileNumber, _
             IdSerial, _
             IdSeri, _
             ReagentRowName, _
             GN_Person_ID_Reagent, _
             MobileForSMS, _
             GN_Fix_HomeOwnershipType_ID, _
             GN_Jobs_ID, _
             AverageMonthlyIncome, _
             IsProfileComplete, _
             GN_Fix_MilitaryStatus_ID, _
             HomePostalCode}

            ' These 41 values line up by index with the 41 column names above. The order differs
            ' from Insert_, so each array must be edited together with its own partner, not copied
            ' from another method.
            Dim Values() As Object = _
            {GN_Company_ID_, _
             GN_Fix_PersonOrCompany_ID_, _
             AC_Fix_RemainedType_ID_, _
             AC_AccountFloat_ID_, _
             RowCode_, _
             RowCodeSort_, _
             RowName_, _
             FirstName_, _
             LastName_, _
             RemainedTot_, _
             IsActive_, _
             RowDesc_, _
             InsertedBy_, _
             FDateInsert_, _
             FTimeInsert_, _
             UniqueIdentifierValue_, _
             GN_Education_ID_, _
             GN_Fix_MaritalStatus_ID_, _
             GN_Fix_Sex_ID_, _
             IdNumber_, _
             FatherName_, _
             DateOfBirth_, _
             PlaceOfBirth_, _
             NationalNumber_, _
             HomePhoneNumber_, _
             WorkPhoneNumber_, _
             HomeAddress_, _
             WorkAddress_, _
             HomeMobileNumber_, _
             WorkMobileNumber_, _
             IdSerial_, _
             IdSeri_, _
             ReagentRowName_, _
             GN_Person_ID_Reagent_, _
             MobileForSMS_, _
             GN_Fix_HomeOwnershipType_ID_, _
             GN_Jobs_ID_, _
             AverageMonthlyIncome_, _
             IsProfileComplete_, _
             GN_Fix_MilitaryStatus_ID_, _
             HomePostalCode_}

            ' Execution from here on matches Insert_: the built command runs on the caller's
            ' Connection_ inside Transaction_.
            Cmd = Build_Insert_Command(TableName_, FieldNames, Values)

            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_

                Dim Num_Of_Rows_Affected As Integer
                Num_Of_Rows_Affected = Cmd.ExecuteNonQuery()

                If Num_Of_Rows_Affected > 0 Then
                    Insert_For_BN_Customer = True
                End If

            End With

        Catch ex As SqlException

            ' The error is recorded under the routine name Insert_For_BN_Customer, and the result
            ' stays False.
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                .ErrRutine = ClassFullName_ & "Insert_For_BN_Customer"
            End With

        Catch ex As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Insert_For_BN_Customer"
            End With

        Finally

            Cmd.Dispose()

        End Try

    End Function
    '--------------------------------------

    Public Function Update_(ByVal RowID_ As Long, _
                            ByVal GN_Fix_PersonOrCompany_ID_ As Enums.GN_Fix_PersonOrCompany, _
                            ByVal RowCode_ As String, _
                            ByVal RowName_ As String, _
                            ByVal FirstName_ As String, _
                            ByVal LastName_ As String, _
                            ByVal AC_Fix_RemainedType_ID_ As Int32, _
                            ByVal RemainedTot_ As Decimal, _
                            ByVal RowDesc_ As String, _
                            ByVal AC_AccountFloat_ID_ As [Object], _
                            ByVal IsActive_ As Boolean) As Boolean

        ' Rewrites the general fields, including IsActive, of the row whose RowID equals RowID_,
        ' and stamps the updating user, date, time, server time and an incremented
        ' RowUpdateVersion. It returns True only when a row matched; an unknown RowID_ affects 0
        ' rows and returns False without touching Err_.
        Update_ = False
        Dim Cmd As New SqlClient.SqlCommand

        Try

            ' -1 clears the account link by storing NULL.
            If AC_AccountFloat_ID_ = -1 Then AC_AccountFloat_ID_ = System.DBNull.Value

            '2001.01.28
            '--------------------------------------
            Dim RowCodeSort_ As String = ERP_Common.Common.Common.GetRowCodeSort(RowCode_, 10)
            '------------------------
            Dim Where As String

            Dim UpdatedBy_ As Integer
            UpdatedBy_ = CInt(CurrentUserInfo_.RowID)

            Dim FDateUpdate_, FTimeUpdate_ As String
            FDateUpdate_ = FarsiDate.strFarsiDate
            FTimeUpdate_ = WelmeviaLibrary.Common.Common.MyFormatTime

            ' After the <<Sql_Keyword>> marker these strings carry the SQL expressions GETDATE()
            ' and (RowUpdateVersion + 1), so the server clock and the row's own stored version
            ' supply the values. A stored version of 4 becomes 5.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            ' 16 column/value pairs. RowID, GN_Company_ID and the insert audit columns are left
            ' out, so this update cannot move a row to another company or change who created it.
            Dim FieldNames() As Object = _
            {GN_Fix_PersonOrCompany_ID, _
             FirstName, _
             LastName, _
             RowCode, _
             RowCodeSort, _
             RowName, _
             IsActive, _
             RowDesc, _
             RemainedTot, _
             AC_Fix_RemainedType_ID, _
             AC_AccountFloat_ID, _
             UpdatedBy, _
             FDateUpdate, _
             FTimeUpdate, _
             UpdateServerDateTime, _
             RowUpdateVersion}

            Dim Values() As Object = _
            {GN_Fix_PersonOrCompany_ID_, _
             FirstName_, _
             LastName_, _
             RowCode_, _
             RowCodeSort_, _
             RowName_, _
             IsActive_, _
             RowDesc_, _
             RemainedTot_, _
             AC_Fix_RemainedType_ID_, _
             AC_AccountFloat_ID_, _
             UpdatedBy_, _
             FDateUpdate_, _
             FTimeUpdate_, _
             UpdateServerDateTime_, _
             RowUpdateVersion_}

            ' The WHERE text names @RowID instead of embedding the value, so the parameter must be
            ' added to the command after the builder returns it, under exactly that name.
            Where = "(RowID = @RowID)"

            Cmd = Build_Update_Command(TableName_, FieldNames, Values, Where)

            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                ' AddWithValue infers the parameter type from the Long argument, so @RowID is sent
                ' as a bigint.
                .Parameters.AddWithValue("@RowID", RowID_)

                Dim Num_Of_Rows_Affected As Integer
                Num_Of_Rows_Affected = Cmd.ExecuteNonQuery()

                ' 0 rows means no row has that RowID. Err_ is left unchanged in that case, so on
                ' its own it cannot tell a missing row apart from an earlier error.
                If Num_Of_Rows_Affected > 0 Then
                    Update_ = True
                End If

            End With

        Catch ex As SqlException

            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                .ErrRutine = ClassFullName_ & "Update_"
            End With

        Catch ex As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Update_"
            End With

        Finally

            Cmd.Dispose()

        End Try

    End Function

    '2001.01.16
    '--------------------------------------
    'Update_2
    '--------------------------------------
    Public Function Update_2(ByVal RowID_ As Long, _
                             ByVal GN_Province_ID_ As [Object], _
                             ByVal GN_City_ID_ As [Object], _
                             ByVal GN_Education_ID_ As [Object], _
                             ByVal GN_Fix_MaritalStatus_ID_ As [Object], _
                             ByVal GN_Fix_Sex_ID_ As [Object], _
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

        ' Writes the contact and identity details of one row selected by RowID: province, city,
        ' education, marital status, sex, ID and phone numbers, addresses, email and web addresses
        ' and latin name, plus the update audit columns. Names, code, account and IsActive are
        ' left as they are.
        Update_2 = False
        Dim Cmd As New SqlClient.SqlCommand

        Try

            ' Province, city, education, marital status and sex each accept -1 for no value and
            ' store NULL. Strings are passed through unchanged.
            If GN_Province_ID_ = -1 Then GN_Province_ID_ = System.DBNull.Value
            If GN_City_ID_ = -1 Then GN_City_ID_ = System.DBNull.Value

            If GN_Education_ID_ = -1 Then GN_Education_ID_ = System.DBNull.Value
            If GN_Fix_MaritalStatus_ID_ = -1 Then GN_Fix_MaritalStatus_ID_ = System.DBNull.Value
            If GN_Fix_Sex_ID_ = -1 Then GN_Fix_Sex_ID_ = System.DBNull.Value

            '2001.01.28
            '--------------------------------------
            Dim Where As String

            Dim UpdatedBy_ As Integer
            UpdatedBy_ = CInt(CurrentUserInfo_.RowID)

            Dim FDateUpdate_, FTimeUpdate_ As String
            FDateUpdate_ = FarsiDate.strFarsiDate
            FTimeUpdate_ = WelmeviaLibrary.Common.Common.MyFormatTime

            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            ' 26 pairs. GN_Province_ID, GN_City_ID, EmailAddress, WebSiteAddress, BlogAddress,
            ' FaxNumber and InLatinName are written by no other method in this class.
            Dim FieldNames() As Object = _
            {GN_Province_ID, _
             GN_City_ID, _
             GN_Education_ID, _
             GN_Fix_MaritalStatus_ID, _
             GN_Fix_Sex_ID, _
             IdNumber, _
             FatherName, _
             DateOfBirth, _
             PlaceOfBirth, _
             NationalNumber, _
             EmailAddress, _
             WebSiteAddress, _
             BlogAddress, _
             HomePhoneNumber, _
             WorkPhoneNumber, _
             FaxNumber, _
             HomeAddress, _
             WorkAddress, _
             HomeMobileNumber, _
             WorkMobileNumber, _
             InLatinName, _
             UpdatedBy, _
             FDateUpdate, _
             FTimeUpdate, _
             UpdateServerDateTime, _
             RowUpdateVersion}

            Dim Values() As Object = _
            {GN_Province_ID_, _
             GN_City_ID_, _
             GN_Education_ID_, _
             GN_Fix_MaritalStatus_ID_, _
             GN_Fix_Sex_ID_, _
             IdNumber_, _
             FatherName_, _
             DateOfBirth_, _
             PlaceOfBirth_, _
             NationalNumber_, _
             EmailAddress_, _
             WebSiteAddress_, _
             BlogAddress_, _
             HomePhoneNumber_, _
             WorkPhoneNumber_, _
             FaxNumber_, _
             HomeAddress_, _
             WorkAddress_, _
             HomeMobileNumber_, _
             WorkMobileNumber_, _
             InLatinName_, _
             UpdatedBy_, _
             FDateUpdate_, _
             FTimeUpdate_, _
             UpdateServerDateTime_, _
             RowUpdateVersion_}

            ' Same @RowID scheme as Update_; the parameter is added after the builder returns the
            ' command.
            Where = "(RowID = @RowID)"

            Cmd = Build_Update_Command(TableName_, FieldNames, Values, Where)

            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)

                Dim Num_Of_Rows_Affected As Integer
                Num_Of_Rows_Affected = Cmd.ExecuteNonQuery()

                If Num_Of_Rows_Affected > 0 Then
                    Update_2 = True
                End If

            End With

        Catch ex As SqlException

            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                .ErrRutine = ClassFullName_ & "Update_"
            End With

        Catch ex As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Update_"
            End With

        Finally

            Cmd.Dispose()

        End Try

    End Function

    '2001.10.13
    '--------------------------------------
    Public Function Update_For_BN_Customer(ByVal RowID_ As Long, _
                                           ByVal RowCode_ As String, _
                                           ByVal FirstName_ As String, _
                                           ByVal LastName_ As String, _
                                           ByVal IdNumber_ As String, _
                                           ByVal FatherName_ As String, _
                                           ByVal HomePhoneNumber_ As String, _
                                           ByVal WorkPhoneNumber_ As String, _
                                           ByVal HomeAddress_ As String, _
                                           ByVal WorkAddress_ As String, _
                                           ByVal HomeMobileNumber_ As String, _
                                           ByVal DateOfBirth_ As String, _
                                           ByVal PlaceOfBirth_ As String, _
                                           ByVal NationalNumber_ As String, _
                                           ByVal ReagentRowName_ As String, _
                                           ByVal MobileForSMS_ As String, _
                                           ByVal WorkMobileNumber_ As String, _
                                           ByVal IdSerial_ As String, _
                                           ByVal IdSeri_ As String, _
                                           ByVal AverageMonthlyIncome_ As Decimal, _
                                           ByVal RowDesc_ As String, _
                                           ByVal GN_Education_ID_ As [Object], _
                                           ByVal GN_Jobs_ID_ As [Object], _
                                           ByVal GN_Fix_MilitaryStatus_ID_ As [Object], _
                                           ByVal GN_Fix_HomeOwnershipType_ID_ As [Object], _
                                           ByVal GN_Person_ID_Reagent_ As [Object], _
                                           ByVal GN_Fix_MaritalStatus_ID_ As [Object], _
                                           ByVal GN_Fix_Sex_ID_ As [Object], _
                                           ByVal HomePostalCode_ As String) As Boolean

        ' Rewrites, for an existing row, the customer fields that Insert_For_BN_Customer writes.
        ' RowName and RowCodeSort are recomputed from the new names and code, and the update audit
        ' columns are stamped. AC_AccountFloat_ID, RemainedTot, IsActive, UniqueIdentifierValue
        ' and the person/company type are left as they were.
        Update_For_BN_Customer = False
        Dim Cmd As New SqlClient.SqlCommand

        Try

            ' -1 clears an optional reference to NULL, as on insert. The account link is not a
            ' parameter here, so it survives this update.
            If GN_Education_ID_ = -1 Then GN_Education_ID_ = System.DBNull.Value
            If GN_Fix_MaritalStatus_ID_ = -1 Then GN_Fix_MaritalStatus_ID_ = System.DBNull.Value
            If GN_Fix_Sex_ID_ = -1 Then GN_Fix_Sex_ID_ = System.DBNull.Value

            If GN_Jobs_ID_ = -1 Then GN_Jobs_ID_ = System.DBNull.Value
            If GN_Fix_MilitaryStatus_ID_ = -1 Then GN_Fix_MilitaryStatus_ID_ = System.DBNull.Value

            If GN_Fix_HomeOwnershipType_ID_ = -1 Then GN_Fix_HomeOwnershipType_ID_ = System.DBNull.Value
            If GN_Person_ID_Reagent_ = -1 Then GN_Person_ID_Reagent_ = System.DBNull.Value

            '2001.01.28
            '--------------------------------------
            Dim RowCodeSort_ As String = ERP_Common.Common.Common.GetRowCodeSort(RowCode_, 10)
            '------------------------
            Dim Where As String

            Dim UpdatedBy_ As Integer
            UpdatedBy_ = CInt(CurrentUserInfo_.RowID)

            Dim FDateUpdate_, FTimeUpdate_ As String
            FDateUpdate_ = FarsiDate.strFarsiDate
            FTimeUpdate_ = WelmeviaLibrary.Common.Common.MyFormatTime

            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            Dim RowName_ As String
            ' RowName is rebuilt exactly as on insert, so it follows name edits and overwrites any
            ' RowName set earlier through Update_.
            RowName_ = FirstName_ & " " & LastName_

            ' Every save through this method puts IsProfileComplete back to False, whatever it
            ' held before.
            Dim IsProfileComplete_ As Boolean = False

            ' 36 pairs; the two server-side expressions sit at positions 10 and 11 in both arrays.
            Dim FieldNames() As Object = _
            {RowCode, _
             RowCodeSort, _
             RowName, _
             FirstName, _
             LastName, _
             RowDesc, _
             UpdatedBy, _
             FDateUpdate, _
             FTimeUpdate, _
             UpdateServerDateTime, _
             RowUpdateVersion, _
             GN_Education_ID, _
             GN_Fix_MaritalStatus_ID, _
             GN_Fix_Sex_ID, _
             IdNumber, _
             FatherName, _
             DateOfBirth, _
             PlaceOfBirth, _
             NationalNumber, _
             HomePhoneNumber, _
             WorkPhoneNumber, _
             HomeAddress, _
             WorkAddress, _
             HomeMobileNumber, _
             WorkMobileNumber, _
             IdSerial, _
             IdSeri, _
             ReagentRowName, _
             GN_Person_ID_Reagent, _
             MobileForSMS, _
             GN_Fix_HomeOwnershipType_ID, _
             GN_Jobs_ID, _
             AverageMonthlyIncome, _
             IsProfileComplete, _
             GN_Fix_MilitaryStatus_ID, _
             HomePostalCode}

            Dim Values() As Object = _
            {RowCode_, _
             RowCodeSort_, _
             RowName_, _
             FirstName_, _
             LastName_, _
             RowDesc_, _
             UpdatedBy_, _
             FDateUpdate_, _
             FTimeUpdate_, _
             UpdateServerDateTime_, _
             RowUpdateVersion_, _
             GN_Education_ID_, _
             GN_Fix_MaritalStatus_ID_, _
             GN_Fix_Sex_ID_, _
             IdNumber_, _
             FatherName_, _
             DateOfBirth_, _
             PlaceOfBirth_, _
             NationalNumber_, _
             HomePhoneNumber_, _
             WorkPhoneNumber_, _
             HomeAddress_, _
             WorkAddress_, _
             HomeMobileNumber_, _
             WorkMobileNumber_, _
             IdSerial_, _
             IdSeri_, _
             ReagentRowName_, _
             GN_Person_ID_Reagent_, _
             MobileForSMS_, _
             GN_Fix_HomeOwnershipType_ID_, _
             GN_Jobs_ID_, _
             AverageMonthlyIncome_, _
             IsProfileComplete_, _
             GN_Fix_MilitaryStatus_ID_, _
             HomePostalCode_}

            ' The row is chosen by the @RowID parameter added just below.
            Where = "(RowID = @RowID)"

            Cmd = Build_Update_Command(TableName_, FieldNames, Values, Where)

            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)

                Dim Num_Of_Rows_Affected As Integer
                Num_Of_Rows_Affected = Cmd.ExecuteNonQuery()

                If Num_Of_Rows_Affected > 0 Then
                    Update_For_BN_Customer = True
                End If

            End With

        Catch ex As SqlException

            ' The error is recorded under Update_For_BN_Customer, and the method returns False.
            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                .ErrRutine = ClassFullName_ & "Update_For_BN_Customer"
            End With

        Catch ex As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Update_For_BN_Customer"
            End With

        Finally

            Cmd.Dispose()

        End Try

    End Function
    '--------------------------------------

    Public Function Update_3(ByVal RowID_ As Long, ByVal AC_AccountFloat_ID_ As [Object]) As Boolean

        ' Changes only the account link of one row, plus the usual update audit stamps; passing -1
        ' sets it to NULL. It returns True when the RowID matched a row.
        Update_3 = False
        Dim Cmd As New SqlClient.SqlCommand

        Try

            If AC_AccountFloat_ID_ = -1 Then AC_AccountFloat_ID_ = System.DBNull.Value

            '2001.01.28
            '--------------------------------------

            Dim UpdatedBy_ As Integer
            UpdatedBy_ = CInt(CurrentUserInfo_.RowID)

            Dim FDateUpdate_, FTimeUpdate_ As String
            FDateUpdate_ = FarsiDate.strFarsiDate
            FTimeUpdate_ = WelmeviaLibrary.Common.Common.MyFormatTime

            ' Even this narrow change stamps the server time and raises RowUpdateVersion by one,
            ' like the wider updates.
            Dim UpdateServerDateTime_ As String = "<<Sql_Keyword>> GETDATE() "
            Dim RowUpdateVersion_ As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "


            '2001.04.26
            Dim FieldNames() As Object = _
            {AC_AccountFloat_ID, _
             UpdatedBy, _
             FDateUpdate, _
             FTimeUpdate, _
             UpdateServerDateTime, _
             RowUpdateVersion}

            ' 6 values in the same order as the column names above.
            Dim Values() As Object = _
            {AC_AccountFloat_ID_, _
             UpdatedBy_, _
             FDateUpdate_, _
             FTimeUpdate_, _
             UpdateServerDateTime_, _
             RowUpdateVersion_}

            '2001.04.05
            Dim Where As String
            Where = "(RowID = @RowID)"

            Cmd = Build_Update_Command(TableName_, FieldNames, Values, Where)

            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)

                Dim Num_Of_Rows_Affected As Integer
                Num_Of_Rows_Affected = Cmd.ExecuteNonQuery()

                If Num_Of_Rows_Affected > 0 Then
                    Update_3 = True
                End If

            End With

        Catch ex As SqlException

            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                .ErrRutine = ClassFullName_ & "Update_3"
            End With

        Catch ex As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Update_3"
            End With

        Finally

            Cmd.Dispose()

        End Try

    End Function

    ''' <summary>
    ''' Deletes the row whose RowID equals RowID_ on the caller's connection and transaction,
    ''' returning True when a row was removed. It does not call CanDelete, which holds the
    ''' bank-customer check.
    ''' </summary>
    Public Function Delete_(ByVal RowID_ As Long) As Boolean

        Delete_ = False

        Dim Cmd As New SqlClient.SqlCommand

        Try

            '2001.02.06
            Dim FieldNames() As Object = _
            {RowID}

            ' Build_Delete_Command gets the key as a single name/value pair, so rows are matched
            ' on RowID alone.
            Dim Values() As Object = _
            {RowID_}

            Cmd = Build_Delete_Command(TableName_, FieldNames, Values)

            With Cmd
                .Connection = Connection_
                .Transaction = Transaction_

                Dim Num_Of_Rows_Affected As Integer
                Num_Of_Rows_Affected = Cmd.ExecuteNonQuery()

                ' A RowID with no row gives 0 affected rows and False.
                If Num_Of_Rows_Affected > 0 Then
                    Delete_ = True
                End If

            End With

        Catch ex As SqlException

            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                .ErrRutine = ClassFullName_ & "Delete_"
            End With

        Catch ex As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Delete_"
            End With

        Finally

            Cmd.Dispose()

        End Try

    End Function

#End Region

#Region "Select..."

    ''' <summary>
    ''' Loads the full row for one RowID on a fresh connection from CnString, outside Connection_
    ''' and Transaction_. It returns the first table, which has zero rows when the RowID is unknown,
    ''' or a new empty DataTable when the query failed.
    ''' </summary>
    Public Function Select_By_RowID(ByVal RowID_ As Long) As DataTable

        Dim Ds As New DataSet()
        Dim Da As New SqlClient.SqlDataAdapter()
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim Cmd As New SqlClient.SqlCommand

        Try

            Cn.Open()
            '2001.04.05
            Cmd = Build_SelectAll_Command(TableName_, "RowID = @RowID")
            ' The builder's WHERE text refers to @RowID, which is supplied here.
            With Cmd
                .Connection = Cn
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Da.SelectCommand = Cmd
            ' Fill leaves the already-open Cn open and adds a table to Ds even when no row
            ' matches.
            Da.Fill(Ds)

        Catch ex As SqlException

            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With

        Catch ex As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Select_By_RowID"
            End With

        Finally

            Cmd.Dispose()

            Da.Dispose()

            ' Closing only when the state is Open keeps a failed Cn.Open from raising a second
            ' exception inside Finally.
            If Cn.State = ConnectionState.Open Then Cn.Close()

        End Try

        ' The DataSet has no table only when Fill never ran, which means an exception. Returning
        ' an empty table lets callers such as CanEdit test Rows.Count without checking for
        ' Nothing.
        If Ds.Tables.Count = 0 Then Return New DataTable()
        Return Ds.Tables(0)

    End Function

    ''' <summary>
    ''' Lists the current company's persons with display names pulled from lookup tables, optionally
    ''' filtered by IsActive and by extra SQL text in Where_. On failure it returns an empty
    ''' DataTable, and Err_ holds the details.
    ''' </summary>
    Public Function Select_All(ByVal IsActive_ As Enums.IsActive, ByVal Where_ As String) As DataTable

        Dim Ds As New DataSet()
        Dim Da As New SqlClient.SqlDataAdapter()
        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim Cmd As New SqlClient.SqlCommand

        Try

            Dim strIsActive As String = ""
            ' All adds no condition, while Yes and No append a clause that begins with and. Any
            ' other enum value leaves the empty string and behaves like All.
            Select Case IsActive_
                Case Enums.IsActive.All
                    strIsActive = ""
                Case Enums.IsActive.Yes
                    strIsActive = "and (A.IsActive=1)"
                Case Enums.IsActive.No
                    strIsActive = "and (A.IsActive=0)"
            End Select

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim _SqlStr As String
            _SqlStr = ""

            ' A.* plus name columns ending in _N and the account code ending in _C; these computed
            ' names are what Where_ and callers can refer to.
            _SqlStr += "SELECT A.*" & vbCrLf
            _SqlStr += ",FPOC.RowName AS GN_Fix_PersonOrCompany_ID_N" & vbCrLf
            _SqlStr += ",RT.RowName AS AC_Fix_RemainedType_ID_N" & vbCrLf
            _SqlStr += ",AF.RowCode AS AC_AccountFloat_ID_C" & vbCrLf
            _SqlStr += ",AF.RowName AS AC_AccountFloat_ID_N" & vbCrLf
            _SqlStr += ",AFG.RowName AS AC_AccountFloatGroup_ID_N" & vbCrLf
            _SqlStr += ",U1.RowName AS InsertedBy_N" & vbCrLf
            _SqlStr += ",U2.RowName AS UpdatedBy_N" & vbCrLf

            _SqlStr += "FROM GN_Person A " & vbCrLf
            ' Every join is LEFT, so a person with a missing or NULL reference still appears, with
            ' NULL in the matching display columns.
            _SqlStr += "LEFT JOIN AC_Fix_RemainedType RT ON A.AC_Fix_RemainedType_ID = RT.RowID" & vbCrLf
            _SqlStr += "LEFT JOIN AC_AccountFloat AF ON A.AC_AccountFloat_ID = AF.RowID" & vbCrLf
            ' The group is reached through AF, so the group name is NULL whenever the person has
            ' no account.
            _SqlStr += "LEFT JOIN AC_AccountFloatGroup AFG ON AF.AC_AccountFloatGroup_ID = AFG.RowID" & vbCrLf
            _SqlStr += "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            _SqlStr += "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            _SqlStr += "LEFT JOIN GN_Fix_PersonOrCompany FPOC ON A.GN_Fix_PersonOrCompany_ID = FPOC.RowID" & vbCrLf

            ' WHERE (1=1) lets each later condition start with AND, including an empty
            ' strIsActive.
            _SqlStr += "WHERE (1=1)" & vbCrLf
            _SqlStr += "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf

            _SqlStr += strIsActive & vbCrLf

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim Str As String
            Str = ""

            ' READ UNCOMMITTED lets the read proceed without waiting on locks held by open
            ' transactions, so it can return rows those transactions have not yet committed.
            Str += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            Str += "SELECT * FROM " & vbCrLf
            ' Wrapping the joined query as derived table Q lets Where_ filter on the computed
            ' columns by their output names.
            Str += "(" & _SqlStr & ")Q" & vbCrLf

            Str += "WHERE (1=1) " & vbCrLf
            ' Where_ is inserted as raw SQL text, so it must be empty or start with AND. For
            ' example, AND (RowCode = N'12') produces WHERE (1=1) AND (RowCode = N'12') over Q.
            Str += "" & Where_ & vbCrLf
            Str += "" & vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = Str

                ' The only parameter; the company filter lives inside the subquery Q.
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
            End With

            Da.SelectCommand = Cmd
            Da.Fill(Ds)

        Catch ex As SqlException

            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                .ErrRutine = ClassFullName_ & "Select_All"
            End With

        Catch ex As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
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

#End Region

#Region "CheckDuplicate..."

    '2001.10.08
    '--------------------------------------
    Public Function IsUnique_RowCode(ByVal RowCode_ As String, ByVal RowID_ As Long) As Boolean

        ' Reports whether no other row in the current company has this RowCode in any of three
        ' forms: as typed, as returned by GetFarsi and as returned by GetArabic. The row being
        ' edited is excluded through RowID_, so re-saving a row with its own code counts as
        ' unique. Any failure leaves the result False.
        IsUnique_RowCode = False

        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim Cmd As New SqlClient.SqlCommand


        Try

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim Str As String
            Str = ""

            Str += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            Str += "SELECT COUNT(*) " & vbCrLf
            Str += "FROM GN_Person A" & vbCrLf

            Str += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            ' The N'' + @RowCode + '' concatenations add nothing, so each LIKE compares against
            ' the parameter text itself.
            Str += "AND ((A.RowCode LIKE N'' + @RowCode + '')" & vbCrLf
            Str += "OR (A.RowCode LIKE N'' + @RowCode_Farsi + '')" & vbCrLf
            Str += "OR (A.RowCode LIKE N'' + @RowCode_Arabic + ''))" & vbCrLf
            ' Excluding RowID_ means a new row can pass any RowID that is not in the table.
            Str += "AND (A.RowID <> @RowID)" & vbCrLf

            Str += "" & vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = Str

                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@RowCode", RowCode_)
                ' GetFarsi and GetArabic supply the two alternative spellings that the query also
                ' compares against.
                .Parameters.AddWithValue("@RowCode_Farsi", WelmeviaValidation.Validating.GetFarsi(RowCode_))
                .Parameters.AddWithValue("@RowCode_Arabic", WelmeviaValidation.Validating.GetArabic(RowCode_))

                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Dim Num As Long
            Num = 0
            ' COUNT(*) always yields a number, and 0 is the fallback handed to GetNumericValue.
            ' For example, one other row with the code gives 1 and the method returns False.
            Num = CType(WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, 0), Long)

            If Num = 0 Then
                IsUnique_RowCode = True
            Else
                IsUnique_RowCode = False
            End If

        Catch ex As SqlException

            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                .ErrRutine = ClassFullName_ & "IsUnique_RowCode"
            End With

        Catch ex As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "IsUnique_RowCode"
            End With

        Finally

            ' The reference is dropped and the connection is closed below if Open succeeded.
            Cmd = Nothing
            '------------------
            If Cn.State = ConnectionState.Open Then Cn.Close()

        End Try

    End Function

    ''' <summary>
    ''' Returns the account link stored on one row, looked up by RowID with no company filter. It
    ''' starts at -1, so a failed query returns -1 with Err_ filled in.
    ''' </summary>
    Public Function Get_AC_AccountFloat_ID(ByVal RowID_ As Long) As Long

        Get_AC_AccountFloat_ID = -1

        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim Cmd As New SqlClient.SqlCommand


        Try

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim Str As String
            Str = ""

            Str += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            Str += "SELECT A.AC_AccountFloat_ID " & vbCrLf
            Str += "FROM GN_Person A" & vbCrLf
            Str += "WHERE (A.RowID = @RowID)" & vbCrLf

            Str += "" & vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                ' CommandTimeout is in seconds, so 2000 gives the query about 33 minutes before
                ' SqlClient gives up.
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str

                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            ' ExecuteScalar yields Nothing when no row matches. -1 is passed as GetNumericValue's
            ' fallback, the same value the write methods accept to mean no account.
            Get_AC_AccountFloat_ID = CType(WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, -1), Long)

        Catch ex As SqlException

            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                .ErrRutine = ClassFullName_ & "Get_AC_AccountFloat_ID"
            End With

        Catch ex As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_AC_AccountFloat_ID"
            End With

        Finally

            Cmd = Nothing
            '------------------
            If Cn.State = ConnectionState.Open Then Cn.Close()

        End Try

    End Function

    '2001.11.20
    '--------------------------------------
    Public Function Get_RowID_By_NationalNumber(ByVal NationalNumber_ As String) As Long

        ' Finds the RowID of the current company's person with exactly this NationalNumber,
        ' returning -1 when the query fails and passing -1 as the fallback for an empty result.
        ' With no ORDER BY, if several rows share the number, ExecuteScalar returns the first
        ' value in whatever order SQL Server produces.
        Get_RowID_By_NationalNumber = -1

        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim Cmd As New SqlClient.SqlCommand


        Try

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim Str As String
            Str = ""

            Str += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            Str += "SELECT A.RowID " & vbCrLf
            Str += "FROM GN_Person A" & vbCrLf
            Str += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str += "AND (A.NationalNumber = @NationalNumber)" & vbCrLf

            Str += "" & vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = Str

                ' Parameters are bound by name, so their order here does not matter.
                .Parameters.AddWithValue("@NationalNumber", NationalNumber_)
                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
            End With

            Get_RowID_By_NationalNumber = CType(WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, -1), Long)

        Catch ex As SqlException

            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                .ErrRutine = ClassFullName_ & "Get_RowID_By_NationalNumber"
            End With

        Catch ex As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_RowID_By_NationalNumber"
            End With

        Finally

            Cmd = Nothing
            '------------------
            If Cn.State = ConnectionState.Open Then Cn.Close()

        End Try

    End Function
    '--------------------------------------

    Public Function IsUnique_NationalNumber(ByVal NationalNumber_ As String, ByVal RowID_ As Long) As Boolean

        ' Same pattern as IsUnique_RowCode, but with an exact match on NationalNumber and no
        ' alternative spellings; it returns True only when the count of other rows in the company
        ' is 0. An empty NationalNumber_ is compared like any other value, so other rows holding
        ' an empty string make it non-unique, while rows holding NULL do not match.
        IsUnique_NationalNumber = False

        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim Cmd As New SqlClient.SqlCommand


        Try

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim Str As String
            Str = ""

            Str += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            Str += "SELECT COUNT(*) " & vbCrLf
            Str += "FROM GN_Person A" & vbCrLf
            Str += "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str += "AND (A.NationalNumber = @NationalNumber)" & vbCrLf
            Str += "AND (A.RowID <> @RowID)" & vbCrLf

            Str += "" & vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str

                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@NationalNumber", NationalNumber_)
                .Parameters.AddWithValue("@RowID", RowID_)
            End With

            Dim Num As Long
            Num = 0
            ' For example, two other rows with the same number give a count of 2 and a result of
            ' False; a query failure also leaves False.
            Num = CType(WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, 0), Long)

            If Num = 0 Then
                IsUnique_NationalNumber = True
            Else
                IsUnique_NationalNumber = False
            End If

        Catch ex As SqlException

            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                .ErrRutine = ClassFullName_ & "IsUnique_NationalNumber"
            End With

        Catch ex As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "IsUnique_NationalNumber"
            End With

        Finally

            Cmd = Nothing
            '------------------
            If Cn.State = ConnectionState.Open Then Cn.Close()

        End Try

    End Function

#End Region

#Region "MiscFuncs..."

    ''' <summary>
    ''' Proposes the next numeric RowCode for the current company: the largest code that ISNUMERIC
    ''' accepts, cast to BIGINT, plus one, returned as text. Codes 7, 12 and A3 give "13", and a
    ''' company with no numeric codes gives "1". On failure the result stays an empty string.
    ''' </summary>
    Public Function Get_New_RowCode() As String

        Get_New_RowCode = ""

        Dim Cn As New SqlClient.SqlConnection(CnString)
        Dim Cmd As New SqlClient.SqlCommand


        Try

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim Str As String
            Str = ""

            Str += " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf

            ' ISNULL turns the MAX of an empty set into 0, so the first code is 1.
            Str += "SELECT ISNULL(MAX(CAST(V.RowCode AS BIGINT)),0) + 1" & vbCrLf
            Str += "FROM" & vbCrLf
            Str += "(" & vbCrLf
            Str += "SELECT A.RowCode" & vbCrLf
            Str += "FROM GN_Person A" & vbCrLf
            ' The inner query keeps only this company's numeric-looking codes, so the outer CAST
            ' sees nothing else.
            Str += "WHERE (ISNUMERIC(A.RowCode) = 1)" & vbCrLf
            Str += "AND (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            Str += ")V" & vbCrLf

            Str += "" & vbCrLf

            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Str

                .Parameters.AddWithValue("@GN_Company_ID", CurrentCompanyInfo_.RowID)
            End With

            ' CType converts the numeric scalar into its text form, for example 13 into "13".
            Get_New_RowCode = CType(WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, -1), String)

        Catch ex As SqlException

            With Err_
                .ErrDesc = ex.Message
                .ErrNumber = CStr(Err.Number) & "/" & CStr(ex.ErrorCode)
                .ErrRutine = ClassFullName_ & "Get_New_RowCode"
            End With

        Catch ex As Exception

            With Err_
                .ErrDesc = Err.Description
                .ErrNumber = CStr(Err.Number)
                .ErrRutine = ClassFullName_ & "Get_New_RowCode"
            End With

        Finally

            Cmd = Nothing
            '------------------
            If Cn.State = ConnectionState.Open Then Cn.Close()

        End Try

    End Function

    ''' <summary>
    ''' Decides whether a person may be edited: the row must exist and must not be registered as a
    ''' bank customer according to BN_Customer.IsExist_GN_Person_ID. On refusal the reason is left
    ''' in Err_.ErrDesc and is shown through Err_.MsgErr when IsShowErrMsg_ is True.
    ''' </summary>
    Public Function CanEdit(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean

        CanEdit = False

        ' Clearing first makes the message left in Err_ belong to this check, not to an earlier
        ' call.
        Err_.ClearErr()

        Dim Dt As DataTable

        ' Select_By_RowID also returns an empty table when its query fails, so a database error is
        ' reported here as record not found. ErrDesc is overwritten, while the ErrNumber and
        ' ErrRutine it recorded remain.
        Dt = Select_By_RowID(RowID_)
        If Dt.Rows.Count <= 0 Then
            ' The message says the selected record was not found in the database and cannot be
            ' edited.
            Err_.ErrDesc = "رکورد انتخاب شده در پایگاه داده یافت نشد، امکان ویرایش وجود ندارد"
        Else

            Dim BN_Customer_ As New BN_Customer

            ' A person linked to a bank customer is locked against edits through this check.
            If BN_Customer_.IsExist_GN_Person_ID(RowID_) Then
                Err_.ErrDesc = "این شخص مشتری بانک می باشد" & vbCrLf & vbCrLf & _
                "امکان ویرایش وجود ندارد"
            Else
                CanEdit = True
            End If

        End If

        ' The message is shown only when the edit is refused and the caller asked for it; with
        ' IsShowErrMsg_ False the caller reads Err_ itself.
        If CanEdit = False And IsShowErrMsg_ = True Then
            Err_.MsgErr()
        End If

    End Function

    ''' <summary>
    ''' Runs the same two checks as CanEdit with delete-specific messages. Delete_ does not call it,
    ''' so it must be run before Delete_ for bank-customer persons to be kept.
    ''' </summary>
    Public Function CanDelete(ByVal RowID_ As Long, ByVal IsShowErrMsg_ As Boolean) As Boolean

        CanDelete = False

        ' Clearing Err_ ties any message that follows to this check only.
        Err_.ClearErr()

        Dim Dt As DataTable

        ' As in CanEdit, a failed query here reads as a missing row.
        Dt = Select_By_RowID(RowID_)
        If Dt.Rows.Count <= 0 Then
            Err_.ErrDesc = "رکورد انتخاب شده در پایگاه داده یافت نشد، امکان حذف وجود ندارد"
        Else

            Dim BN_Customer_ As New BN_Customer

            ' A row referenced as a bank customer's person is refused for deletion, and the
            ' message says so.
            If BN_Customer_.IsExist_GN_Person_ID(RowID_) Then
                Err_.ErrDesc = "این شخص مشتری بانک می باشد" & vbCrLf & vbCrLf & _
                "امکان حذف وجود ندارد"
            Else
                CanDelete = True
            End If

        End If

        ' Display happens only on refusal when IsShowErrMsg_ is True; otherwise the reason waits
        ' in Err_.ErrDesc.
        If CanDelete = False And IsShowErrMsg_ = True Then
            Err_.MsgErr()
        End If

    End Function

#End Region

End Class

End Namespace
