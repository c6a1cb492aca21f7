' Reads and writes rows of the BN_AccountBookPage table, one row per page of an account book, each
' page holding a serial and flags for used, void, banned, returned and adverse-effect state. The
' insert, update and delete methods run on the Connection and Transaction the caller supplies
' through the constructor or the properties, so several writes can share one caller-owned
' transaction; the class never opens, commits, rolls back or disposes that transaction. The read
' methods instead open their own connection from PublicVariables.CnString and close it in Finally,
' so they run outside the caller's transaction. Every data method catches its exceptions and
' records them in the shared PublicVariables.Err_ object, tagged with ClassFullName_ plus the
' method name. It then returns a fallback value (False, -1, an empty string or an empty table)
' instead of throwing.
Imports System.Data.SqlClient
Imports ERP_Common
Imports ERP_Common.Enums
Imports WelmeviaLibrary
Imports WelmeviaLibrary.WelmeviaSQL
Imports WelmeviaLibrary.WelmeviaValidation
Imports WelmeviaLibrary.Common
Namespace Banking
Public Class BN_AccountBookPage

#Region "Filed_Name"
    ''' <summary>
    ''' Prefix written into Err_.ErrRutine; each catch block appends its own method name, so a
    ''' recorded error reads as the class path followed by the routine that failed.
    ''' </summary>
    Private Const ClassFullName_ As String = "ERP_DatabaseLayer.Banking.BN_AccountBookPage."
    ''' <summary>
    ''' Passed to SQL_Builder by the insert, update and delete methods and by Select_By_RowID; the
    ''' hand-written queries further down spell the table name out themselves, so a rename has to
    ''' touch both places.
    ''' </summary>
    Public Const TableName_ As String = "BN_AccountBookPage"

    ''' <summary>
    ''' Column name constants; the write methods put these into the name arrays given to
    ''' SQL_Builder, where each name is paired by index with an entry in the matching value array.
    ''' </summary>
    Public Const RowID As String = "RowID"
    Public Const GN_Company_ID As String = "GN_Company_ID"
    Public Const BN_AccountBook_ID As String = "BN_AccountBook_ID"
    Public Const Serial As String = "Serial"
    Public Const IsUsed As String = "IsUsed"
    Public Const IsVoid As String = "IsVoid"
    Public Const IsBanned As String = "IsBanned"
    Public Const BanReason As String = "BanReason"

    ''' <summary>
    ''' Returned-state columns, always written together by Update_IsReturned.
    ''' </summary>
    Public Const IsReturned As String = "IsReturned"
    Public Const ReturnFDate As String = "ReturnFDate"
    Public Const ReturnDesc As String = "ReturnDesc"

    ''' <summary>
    ''' Adverse-effect columns, always written together by Update_IsEliminateAdverseEffect.
    ''' </summary>
    Public Const IsEliminateAdverseEffect As String = "IsEliminateAdverseEffect"
    Public Const IsEliminateAdverseEffectFDate As String = "IsEliminateAdverseEffectFDate"
    Public Const EliminateAdverseEffectDesc As String = "EliminateAdverseEffectDesc"

    Public Const IsActive As String = "IsActive"
    Public Const RowDesc As String = "RowDesc"

    ''' <summary>
    ''' Audit columns: Insert_ fills the Inserted ones from the current user and client clock, and
    ''' each update method fills the Updated ones and also sends RowUpdateVersion and
    ''' UpdateServerDateTime.
    ''' </summary>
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

#Region "SqlTransaction"
    ''' <summary>
    ''' Caller-owned transaction; the class only assigns it to each write command.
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
#End Region


    ''' <summary>
    ''' Used only by the write methods and never opened here, so it must already be open when they
    ''' run, as ExecuteNonQuery requires. The read methods ignore it and use their own connection.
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


#Region "New"
    ''' <summary>
    ''' Binds the write methods to a caller's open connection and transaction; ADO.NET requires the
    ''' transaction to belong to this same connection.
    ''' </summary>
    Public Sub New(ByVal _Transaction As SqlClient.SqlTransaction, ByVal _Connection As SqlClient.SqlConnection)
        Me.Transaction_ = _Transaction
        Me.Connection_ = _Connection
    End Sub

    ''' <summary>
    ''' Leaves Connection and Transaction as Nothing, which is enough for the read methods; set both
    ''' properties before calling any write method.
    ''' </summary>
    Public Sub New()


    End Sub
#End Region

#Region "Insert_"
    ''' <summary>
    ''' Adds one page row for the given book and serial and returns True once ExecuteNonQuery
    ''' finishes without throwing; on any failure it records the error in PublicVariables.Err_ and
    ''' returns False. The company, the audit user, the date and the time are filled in here, so the
    ''' caller supplies only the book, serial, description and unique identifier.
    ''' </summary>
    Public Function Insert_( _
                                 ByVal BN_AccountBook_ID_ As Int64 _
                                 , ByVal Serial_ As Double _
                                 , ByVal RowDesc_ As String _
                                 , ByVal UniqueIdentifierValue_ As String _
                                 ) As Boolean
        Dim myOutPut As Boolean = False
        Dim Cmd_ As New SqlClient.SqlCommand
        Try
            ' Eight names at indexes 0 to 7, because a VB array declared (7) holds eight items.
            ' The value array below must keep the same length and order, since the two arrays are
            ' matched by position. Columns not listed here, such as the flags, get whatever the
            ' table supplies on insert.
            Dim ArrColumnNames_(7) As Object
            ArrColumnNames_(0) = GN_Company_ID
            ArrColumnNames_(1) = BN_AccountBook_ID
            ArrColumnNames_(2) = Serial
            ArrColumnNames_(3) = RowDesc
            ArrColumnNames_(4) = InsertedBy
            ArrColumnNames_(5) = FDateInsert
            ArrColumnNames_(6) = FTimeInsert
            ArrColumnNames_(7) = UniqueIdentifierValue

            Dim ArrColumnValues_(7) As Object
            ' Company and user come from shared session state rather than from parameters, so the
            ' row always belongs to whichever company and user are current when the call runs.
            Dim CompanyID_ As Integer = PublicVariables.CurrentCompanyInfo_.RowID

            Dim UserID_ As Integer = PublicVariables.CurrentUserInfo_.RowID
            ' The insert date and time are text built from the client clock by library formatters,
            ' not by the server. Insert_ writes no server timestamp and no RowUpdateVersion.
            Dim _FDateInsert As String = FarsiDate.strFarsiDate
            Dim _FTimeInsert As String = WelmeviaLibrary.Common.Common.MyFormatTime

            ArrColumnValues_(0) = CompanyID_
            ArrColumnValues_(1) = BN_AccountBook_ID_
            ArrColumnValues_(2) = Serial_
            ArrColumnValues_(3) = RowDesc_
            ArrColumnValues_(4) = UserID_
            ArrColumnValues_(5) = _FDateInsert
            ArrColumnValues_(6) = _FTimeInsert
            ArrColumnValues_(7) = UniqueIdentifierValue_


            ' The builder returns a new command that replaces the one created at declaration.
            ' Connection, transaction and timeout are attached afterwards, because the builder
            ' receives only the table, names and values.
            Cmd_ = SQL_Builder.Build_Insert_Command(TableName_, ArrColumnNames_, ArrColumnValues_)
            With Cmd_
                .Connection = Me.Connection_
                .Transaction = Me.Transaction_
                ' 300 seconds for inserts and deletes; the update methods leave the SqlCommand
                ' default of 30 seconds.
                .CommandTimeout = 300
            End With
            ' The affected-row count is ignored, so True means only that no exception occurred.
            Cmd_.ExecuteNonQuery()
            myOutPut = True
        Catch Ex As SqlClient.SqlException
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Ex.Message
            Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Catch ex As Exception
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Insert_"
        Finally
            ' Runs on success and on failure; if the builder threw, Cmd_ is still the command
            ' created at declaration, so this path always has an object to dispose.
            Cmd_.Dispose()
        End Try
        Return myOutPut
    End Function
#End Region
#Region "Update_"
    ''' <summary>
    ''' Rewrites the editable fields of one page chosen by RowID: serial, void and ban flags, ban
    ''' reason and description, plus the update audit columns. Returns True when the command ran
    ''' without an exception, even if no row matched RowID_, and False after recording the error
    ''' otherwise. Serial_ is a String here while Insert_ takes a Double, so callers format the
    ''' serial before updating.
    ''' </summary>
    Public Function Update_(ByVal RowID_ As Int64 _
                                , ByVal Serial_ As String _
                                , ByVal IsVoid_ As Boolean _
                                , ByVal IsBanned_ As Boolean _
                                , ByVal BanReason_ As String _
                                , ByVal RowDesc_ As String _
                                ) As Boolean
        Dim myOutPut As Boolean = False
        Dim Cmd_ As New SqlClient.SqlCommand
        Try
            ' Ten entries at indexes 0 to 9; when adding a column, grow both arrays and keep names
            ' and values aligned by index.
            Dim ArrColumnNames_(9) As Object
            ArrColumnNames_(0) = Serial
            ArrColumnNames_(1) = IsVoid
            ArrColumnNames_(2) = IsBanned
            ArrColumnNames_(3) = BanReason
            ArrColumnNames_(4) = RowDesc
            ArrColumnNames_(5) = UpdatedBy
            ArrColumnNames_(6) = FDateUpdate
            ArrColumnNames_(7) = FTimeUpdate
            ArrColumnNames_(8) = UpdateServerDateTime
            ArrColumnNames_(9) = RowUpdateVersion

            Dim ArrColumnValues_(9) As Object
            Dim UserID_ As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim _FDateUpdate As String = FarsiDate.strFarsiDate
            Dim _FTimeUpdate As String = WelmeviaLibrary.Common.Common.MyFormatTime
            ' Both values are strings that start with the <<Sql_Keyword>> marker and hold SQL
            ' text; Build_Update_Command decides how the marker is written into the statement. If
            ' the text is applied as an expression, a row at version 4 leaves this update at
            ' version 5.
            Dim getDateTime As String = "<<Sql_Keyword>> GETDATE() "
            Dim getRowUpdateVersion As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            ArrColumnValues_(0) = Serial_
            ArrColumnValues_(1) = IsVoid_
            ArrColumnValues_(2) = IsBanned_
            ArrColumnValues_(3) = BanReason_
            ArrColumnValues_(4) = RowDesc_
            ArrColumnValues_(5) = UserID_
            ArrColumnValues_(6) = _FDateUpdate
            ArrColumnValues_(7) = _FTimeUpdate
            ArrColumnValues_(8) = getDateTime
            ArrColumnValues_(9) = getRowUpdateVersion

            ' The filter text names @RowID, and its value is bound on the returned command below;
            ' the placeholder and the parameter name must match exactly.
            Cmd_ = SQL_Builder.Build_Update_Command(TableName_, ArrColumnNames_, ArrColumnValues_, "(RowID = @RowID)")
            With Cmd_
                .Connection = Me.Connection_
                .Transaction = Me.Transaction_
                ' RowID is sent as a parameter, not concatenated into the text; AddWithValue
                ' infers bigint from the Int64.
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Cmd_.ExecuteNonQuery()
            myOutPut = True
        Catch Ex As SqlClient.SqlException
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Ex.Message
            Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_"
        Catch ex As Exception
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_"
        Finally
            Cmd_.Dispose()
        End Try
        Return myOutPut
    End Function
#End Region
#Region "Update_IsUsed"
    ''' <summary>
    ''' Sets or clears the used flag of one page and stamps the update audit columns; True means no
    ''' exception occurred, not that a row changed. Get_Next_Serial, Get_RowID_By_Serial and
    ''' Get_Count_UsablePage skip pages whose IsUsed is true, and Get_Count_UsedPage counts them.
    ''' This call therefore moves a page between those results.
    ''' </summary>
    Public Function Update_IsUsed(ByVal RowID_ As Int64 _
                                , ByVal IsUsed_ As Boolean _
                                ) As Boolean
        Dim myOutPut As Boolean = False
        Dim Cmd_ As New SqlClient.SqlCommand
        Try

            ' Six entries: the flag, followed by the same five audit entries that every update
            ' method appends in the same order.
            Dim ArrColumnNames_(5) As Object
            ArrColumnNames_(0) = IsUsed
            ArrColumnNames_(1) = UpdatedBy
            ArrColumnNames_(2) = FDateUpdate
            ArrColumnNames_(3) = FTimeUpdate
            ArrColumnNames_(4) = UpdateServerDateTime
            ArrColumnNames_(5) = RowUpdateVersion

            Dim ArrColumnValues_(5) As Object
            Dim UserID_ As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim _FDateUpdate As String = FarsiDate.strFarsiDate
            Dim _FTimeUpdate As String = WelmeviaLibrary.Common.Common.MyFormatTime
            Dim getDateTime As String = "<<Sql_Keyword>> GETDATE() "
            Dim getRowUpdateVersion As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            ArrColumnValues_(0) = IsUsed_
            ArrColumnValues_(1) = UserID_
            ArrColumnValues_(2) = _FDateUpdate
            ArrColumnValues_(3) = _FTimeUpdate
            ArrColumnValues_(4) = getDateTime
            ArrColumnValues_(5) = getRowUpdateVersion


            Cmd_ = SQL_Builder.Build_Update_Command(TableName_, ArrColumnNames_, ArrColumnValues_, "(RowID = @RowID)")
            With Cmd_
                .Connection = Me.Connection_
                .Transaction = Me.Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            ' Runs on the caller's connection and, when one is set, inside the caller's
            ' transaction, so the change only becomes permanent when the caller commits.
            Cmd_.ExecuteNonQuery()
            myOutPut = True
        Catch Ex As SqlClient.SqlException
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Ex.Message
            Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_IsUsed"
        Catch ex As Exception
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_IsUsed"
        Finally
            Cmd_.Dispose()
        End Try
        Return myOutPut
    End Function
#End Region

#Region "Update_IsVoid"
    ''' <summary>
    ''' Sets or clears the void flag of one page, with the same audit stamping as the other update
    ''' methods. A void page is excluded from Get_Next_Serial, Get_RowID_By_Serial and
    ''' Get_Count_UsablePage. Get_Count_UsedPage filters only on IsUsed, so a page that is both used
    ''' and void still counts as used.
    ''' </summary>
    Public Function Update_IsVoid(ByVal RowID_ As Int64 _
                                    , ByVal IsVoid_ As Boolean _
                                    ) As Boolean
        Dim myOutPut As Boolean = False
        Dim Cmd_ As New SqlClient.SqlCommand
        Try
            ' Only the void flag and audit columns are written; serial, ban fields and description
            ' stay as they are.
            Dim ArrColumnNames_(5) As Object
            ArrColumnNames_(0) = IsVoid
            ArrColumnNames_(1) = UpdatedBy
            ArrColumnNames_(2) = FDateUpdate
            ArrColumnNames_(3) = FTimeUpdate
            ArrColumnNames_(4) = UpdateServerDateTime
            ArrColumnNames_(5) = RowUpdateVersion

            Dim ArrColumnValues_(5) As Object
            Dim UserID_ As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim _FDateUpdate As String = FarsiDate.strFarsiDate
            Dim _FTimeUpdate As String = WelmeviaLibrary.Common.Common.MyFormatTime
            Dim getDateTime As String = "<<Sql_Keyword>> GETDATE() "
            Dim getRowUpdateVersion As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            ArrColumnValues_(0) = IsVoid_
            ArrColumnValues_(1) = UserID_
            ArrColumnValues_(2) = _FDateUpdate
            ArrColumnValues_(3) = _FTimeUpdate
            ArrColumnValues_(4) = getDateTime
            ArrColumnValues_(5) = getRowUpdateVersion


            Cmd_ = SQL_Builder.Build_Update_Command(TableName_, ArrColumnNames_, ArrColumnValues_, "(RowID = @RowID)")
            With Cmd_
                .Connection = Me.Connection_
                .Transaction = Me.Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Cmd_.ExecuteNonQuery()
            myOutPut = True
        Catch Ex As SqlClient.SqlException
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Ex.Message
            Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_IsVoid"
        Catch ex As Exception
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_IsVoid"
        Finally
            Cmd_.Dispose()
        End Try
        Return myOutPut
    End Function
#End Region
#Region "Update_IsBanned"
    ''' <summary>
    ''' Sets the ban flag and its reason together for one page and stamps the audit columns; returns
    ''' True when no exception occurred. Banned pages are counted by Get_Count_IsBanned. The
    ''' page-picking queries do not filter on IsBanned, so a banned page that is unused and not void
    ''' can still be returned by Get_Next_Serial.
    ''' </summary>
    Public Function Update_IsBanned(ByVal RowID_ As Int64 _
                                    , ByVal IsBanned_ As Boolean _
                                    , ByVal BanReason_ As String _
                                    ) As Boolean
        Dim myOutPut As Boolean = False
        Dim Cmd_ As New SqlClient.SqlCommand
        Try
            ' Seven entries; the reason is written even when IsBanned_ is False, so pass whatever
            ' text should be kept or cleared.
            Dim ArrColumnNames_(6) As Object
            ArrColumnNames_(0) = IsBanned
            ArrColumnNames_(1) = BanReason
            ArrColumnNames_(2) = UpdatedBy
            ArrColumnNames_(3) = FDateUpdate
            ArrColumnNames_(4) = FTimeUpdate
            ArrColumnNames_(5) = UpdateServerDateTime
            ArrColumnNames_(6) = RowUpdateVersion

            Dim ArrColumnValues_(6) As Object
            Dim UserID_ As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim _FDateUpdate As String = FarsiDate.strFarsiDate
            Dim _FTimeUpdate As String = WelmeviaLibrary.Common.Common.MyFormatTime
            Dim getDateTime As String = "<<Sql_Keyword>> GETDATE() "
            Dim getRowUpdateVersion As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            ArrColumnValues_(0) = IsBanned_
            ArrColumnValues_(1) = BanReason_
            ArrColumnValues_(2) = UserID_
            ArrColumnValues_(3) = _FDateUpdate
            ArrColumnValues_(4) = _FTimeUpdate
            ArrColumnValues_(5) = getDateTime
            ArrColumnValues_(6) = getRowUpdateVersion


            Cmd_ = SQL_Builder.Build_Update_Command(TableName_, ArrColumnNames_, ArrColumnValues_, "(RowID = @RowID)")
            With Cmd_
                .Connection = Me.Connection_
                .Transaction = Me.Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Cmd_.ExecuteNonQuery()
            myOutPut = True
        Catch Ex As SqlClient.SqlException
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Ex.Message
            Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_IsBanned"
        Catch ex As Exception
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_IsBanned"
        Finally
            Cmd_.Dispose()
        End Try
        Return myOutPut
    End Function
#End Region
#Region "Update_IsReturned"
    ''' <summary>
    ''' Records whether a page was returned, together with a return date and description, and stamps
    ''' the audit columns. Date and description are typed Object, so the caller chooses the exact
    ''' value placed in the value array; Build_Update_Command decides how each one is written.
    ''' </summary>
    Public Function Update_IsReturned(ByVal RowID_ As Int64 _
                                    , ByVal IsReturned_ As Boolean _
                                    , ByVal ReturnFDate_ As Object _
                                    , ByVal ReturnDesc_ As Object _
                                    ) As Boolean

        Dim myOutPut As Boolean = False
        Dim Cmd_ As New SqlClient.SqlCommand
        Try
            ' Description comes before date in this array, the reverse of the parameter order; the
            ' values at indexes 1 and 2 follow the same swap, so each pair still lines up.
            Dim ArrColumnNames_(7) As Object
            ArrColumnNames_(0) = IsReturned
            ArrColumnNames_(1) = ReturnDesc
            ArrColumnNames_(2) = ReturnFDate
            ArrColumnNames_(3) = UpdatedBy
            ArrColumnNames_(4) = FDateUpdate
            ArrColumnNames_(5) = FTimeUpdate
            ArrColumnNames_(6) = UpdateServerDateTime
            ArrColumnNames_(7) = RowUpdateVersion

            Dim ArrColumnValues_(7) As Object
            Dim UserID_ As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim _FDateUpdate As String = FarsiDate.strFarsiDate
            Dim _FTimeUpdate As String = WelmeviaLibrary.Common.Common.MyFormatTime
            Dim getDateTime As String = "<<Sql_Keyword>> GETDATE() "
            Dim getRowUpdateVersion As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            ArrColumnValues_(0) = IsReturned_
            ArrColumnValues_(1) = ReturnDesc_
            ArrColumnValues_(2) = ReturnFDate_
            ArrColumnValues_(3) = UserID_
            ArrColumnValues_(4) = _FDateUpdate
            ArrColumnValues_(5) = _FTimeUpdate
            ArrColumnValues_(6) = getDateTime
            ArrColumnValues_(7) = getRowUpdateVersion


            Cmd_ = SQL_Builder.Build_Update_Command(TableName_, ArrColumnNames_, ArrColumnValues_, "(RowID = @RowID)")
            With Cmd_
                .Connection = Me.Connection_
                .Transaction = Me.Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Cmd_.ExecuteNonQuery()
            myOutPut = True
        Catch Ex As SqlClient.SqlException
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Ex.Message
            Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_IsReturned"
        Catch ex As Exception
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_IsReturned"
        Finally
            Cmd_.Dispose()
        End Try
        Return myOutPut
    End Function
#End Region
#Region "Update_IsEliminateAdverseEffect"
    ''' <summary>
    ''' Same shape as Update_IsReturned, applied to the adverse-effect flag, its date column (named
    ''' IsEliminateAdverseEffectFDate) and its description; returns True when no exception occurred.
    ''' </summary>
    Public Function Update_IsEliminateAdverseEffect(ByVal RowID_ As Int64 _
                                    , ByVal IsEliminateAdverseEffect_ As Boolean _
                                    , ByVal IsEliminateAdverseEffectFDate_ As Object _
                                    , ByVal EliminateAdverseEffectDesc_ As Object _
                                    ) As Boolean

        Dim myOutPut As Boolean = False
        Dim Cmd_ As New SqlClient.SqlCommand
        Try
            ' Eight entries at indexes 0 to 7; as in Update_IsReturned, the description comes
            ' before the date in both arrays.
            Dim ArrColumnNames_(7) As Object
            ArrColumnNames_(0) = IsEliminateAdverseEffect
            ArrColumnNames_(1) = EliminateAdverseEffectDesc
            ArrColumnNames_(2) = IsEliminateAdverseEffectFDate
            ArrColumnNames_(3) = UpdatedBy
            ArrColumnNames_(4) = FDateUpdate
            ArrColumnNames_(5) = FTimeUpdate
            ArrColumnNames_(6) = UpdateServerDateTime
            ArrColumnNames_(7) = RowUpdateVersion

            Dim ArrColumnValues_(7) As Object
            Dim UserID_ As Integer = PublicVariables.CurrentUserInfo_.RowID
            Dim _FDateUpdate As String = FarsiDate.strFarsiDate
            Dim _FTimeUpdate As String = WelmeviaLibrary.Common.Common.MyFormatTime
            Dim getDateTime As String = "<<Sql_Keyword>> GETDATE() "
            Dim getRowUpdateVersion As String = "<<Sql_Keyword>> (RowUpdateVersion + 1) "

            ArrColumnValues_(0) = IsEliminateAdverseEffect_
            ArrColumnValues_(1) = EliminateAdverseEffectDesc_
            ArrColumnValues_(2) = IsEliminateAdverseEffectFDate_
            ArrColumnValues_(3) = UserID_
            ArrColumnValues_(4) = _FDateUpdate
            ArrColumnValues_(5) = _FTimeUpdate
            ArrColumnValues_(6) = getDateTime
            ArrColumnValues_(7) = getRowUpdateVersion

            Cmd_ = SQL_Builder.Build_Update_Command(TableName_, ArrColumnNames_, ArrColumnValues_, "(RowID = @RowID)")
            With Cmd_
                .Connection = Me.Connection_
                .Transaction = Me.Transaction_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Cmd_.ExecuteNonQuery()
            myOutPut = True
        Catch Ex As SqlClient.SqlException
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Ex.Message
            Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Update_IsEliminateAdverseEffect"
        Catch ex As Exception
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Update_IsEliminateAdverseEffect"
        Finally
            Cmd_.Dispose()
        End Try
        Return myOutPut
    End Function
#End Region

#Region "Delete_"
    ''' <summary>
    ''' Deletes the page whose RowID matches, on the caller's connection and transaction. Returns
    ''' True when no exception occurred, including when no row matched. It has no access modifier,
    ''' so it takes the Public default of a class member.
    ''' </summary>
    Function Delete_(ByVal RowID_ As Int64) As Boolean
        Dim myOutPut As Boolean = False
        Dim Cmd_ As New SqlClient.SqlCommand
        Try
            ' One-element arrays give the builder the key column and its value as a single
            ' name/value pair, matched by index like the insert arrays.
            Dim ArrColumnNames_(0) As Object
            ArrColumnNames_(0) = RowID

            Dim ArrColumnValues_(0) As Object
            ArrColumnValues_(0) = RowID_

            Cmd_ = SQL_Builder.Build_Delete_Command(TableName_, ArrColumnNames_, ArrColumnValues_)
            With Cmd_
                .Connection = Me.Connection_
                .Transaction = Me.Transaction_
                .CommandTimeout = 300
            End With
            Cmd_.ExecuteNonQuery()
            myOutPut = True
        Catch Ex As SqlClient.SqlException
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Ex.Message
            Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_"
        Catch ex As Exception
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_"
        Finally
            Cmd_.Dispose()
        End Try
        Return myOutPut
    End Function
#End Region
#Region "Delete_By_BN_AccountBook_ID"
    ''' <summary>
    ''' Deletes every page of the given book in one command: a book with 50 pages loses all 50 rows,
    ''' and a book with none still returns True. It runs in the caller's transaction, so it can be
    ''' grouped with other writes and undone by a rollback.
    ''' </summary>
    Function Delete_By_BN_AccountBook_ID(ByVal BN_AccountBook_ID_ As Int64) As Boolean
        Dim myOutPut As Boolean = False
        Dim Cmd_ As New SqlClient.SqlCommand
        Try
            Dim ArrColumnNames_(0) As Object
            ArrColumnNames_(0) = BN_AccountBook_ID

            Dim ArrColumnValues_(0) As Object
            ArrColumnValues_(0) = BN_AccountBook_ID_

            Cmd_ = SQL_Builder.Build_Delete_Command(TableName_, ArrColumnNames_, ArrColumnValues_)
            With Cmd_
                .Connection = Me.Connection_
                .Transaction = Me.Transaction_
                .CommandTimeout = 300
            End With
            Cmd_.ExecuteNonQuery()
            myOutPut = True
        Catch Ex As SqlClient.SqlException
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Ex.Message
            Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Delete_By_BN_AccountBook_ID"
        Catch ex As Exception
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Delete_By_BN_AccountBook_ID"
        Finally
            Cmd_.Dispose()
        End Try
        Return myOutPut
    End Function
#End Region
#Region "Select_By_RowID"
    ''' <summary>
    ''' Loads one page row by RowID into a DataTable through a fresh connection, independent of
    ''' Connection and Transaction. The filled table has no rows when RowID_ does not exist. If the
    ''' query failed before anything was filled, a new DataTable with no columns is returned and the
    ''' error is left in PublicVariables.Err_.
    ''' </summary>
    Function Select_By_RowID(ByVal RowID_ As Int64) As DataTable
        Dim ds_ As New DataSet
        Dim da_ As New SqlClient.SqlDataAdapter
        Dim cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd_ As New SqlClient.SqlCommand
        Try
            ' Opened explicitly so the Finally block owns closing it; left closed, the adapter
            ' would open and close it by itself during Fill.
            cn_.Open()
            ' Build_SelectAll_Command receives only the filter text; the matching @RowID parameter
            ' is bound on the returned command below.
            Cmd_ = SQL_Builder.Build_SelectAll_Command(TableName_, "RowID = @RowID")
            With Cmd_
                .Connection = cn_
                ' 2000 seconds, far above the timeouts of the write methods.
                .CommandTimeout = 2000
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            da_.SelectCommand = Cmd_
            da_.Fill(ds_)
        Catch Ex As SqlClient.SqlException
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Ex.Message
            Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
        Catch ex As Exception
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_By_RowID"
        Finally
            Cmd_.Dispose()
            da_.Dispose()
            ' Closes the connection on every path, including when Open or Fill threw.
            If cn_.State = ConnectionState.Open Then cn_.Close()
        End Try
        ' Fill creates a table even for zero rows, so Tables.Count is 0 only when Fill never ran,
        ' which happens after a caught exception.
        If ds_.Tables.Count = 0 Then Return New DataTable
        Return ds_.Tables(0)
    End Function
#End Region
#Region "Select_All"
    ''' <summary>
    ''' Lists the pages of one book in the current company, joined with the date and amounts of any
    ''' account transaction that references each page and with the names of the inserting and
    ''' updating users. IsActive_ adds an active-state filter. Where_ is appended as raw SQL after
    ''' WHERE (1=1) on the outer query, so it must begin with AND, for example "AND (Q.IsUsed = 0)",
    ''' and it may use alias columns such as InsertedBy_N. Returns an empty DataTable when the query
    ''' fails.
    ''' </summary>
    Function Select_All(ByVal IsActive_ As Enums.IsActive, ByVal BN_AccountBook_ID_ As Int64, ByVal Where_ As String) As DataTable
        Dim ds_ As New DataSet
        Dim da_ As New SqlClient.SqlDataAdapter
        Dim cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd_ As New SqlClient.SqlCommand
        Try
            ' A value outside the three cases leaves the fragment empty, which behaves like All.
            Dim SelectIsActive_ As String = ""
            Select Case IsActive_
                Case Enums.IsActive.All
                    SelectIsActive_ = ""
                Case Enums.IsActive.Active
                    ' The fragment follows the book filter in the WHERE clause, so it must begin
                    ' with a conjunction; T-SQL keywords are not case-sensitive.
                    SelectIsActive_ = "and (A.IsActive=1)"
                Case Enums.IsActive.DeActive
                    SelectIsActive_ = "and (A.IsActive=0)"
            End Select
            Dim SqlStr_ As String = ""
            SqlStr_ &= "SELECT A.*" & vbCrLf
            SqlStr_ &= ",AT.FDate AS BN_AccountTransaction_FDate" & vbCrLf
            SqlStr_ &= ",AT.InPrice" & vbCrLf
            SqlStr_ &= ",AT.OutPrice" & vbCrLf
            SqlStr_ &= ",U1.RowName AS InsertedBy_N" & vbCrLf
            SqlStr_ &= ",U2.RowName AS UpdatedBy_N" & vbCrLf
            SqlStr_ &= "FROM BN_AccountBookPage A " & vbCrLf
            ' The left join keeps pages that have no transaction, whose FDate and price columns
            ' come back as NULL; a page referenced by two transactions appears in two rows.
            SqlStr_ &= "LEFT JOIN BN_AccountTransaction AT ON AT.BN_AccountBookPage_ID = A.RowID" & vbCrLf
            SqlStr_ &= "LEFT JOIN SC_UserInfo U1 ON A.InsertedBy = U1.RowID" & vbCrLf
            SqlStr_ &= "LEFT JOIN SC_UserInfo U2 ON A.UpdatedBy = U2.RowID" & vbCrLf
            ' The company is always the current company, bound as a parameter below; the book id
            ' comes from the caller.
            SqlStr_ &= "WHERE (A.GN_Company_ID = @GN_Company_ID)" & vbCrLf
            SqlStr_ &= "AND (A.BN_AccountBook_ID = @BN_AccountBook_ID)" & vbCrLf
            SqlStr_ &= SelectIsActive_ & vbCrLf

            ' The page query is wrapped as derived table Q so the caller's Where_ can filter on
            ' computed alias columns, which a WHERE inside the inner query could not reference.
            Dim Sql_ As String = ""
            ' READ UNCOMMITTED lets the select read rows that other transactions have not
            ' committed yet, and it does not wait on their locks.
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT * FROM " & vbCrLf
            Sql_ &= "(" & SqlStr_ & ")Q" & vbCrLf
            Sql_ &= "WHERE (1=1) " & vbCrLf
            ' Inserted into the command text exactly as given; only the company and book ids are
            ' parameters.
            Sql_ &= Where_ & vbCrLf
            Sql_ &= vbCrLf

            ' No CommandTimeout is set here, so the SqlCommand default of 30 seconds applies,
            ' unlike the 2000 seconds used by most other selects.
            cn_.Open()
            With Cmd_
                .Connection = cn_
                .CommandType = CommandType.Text
                .CommandText = Sql_
                .Parameters.AddWithValue("@GN_Company_ID", PublicVariables.CurrentCompanyInfo_.RowID)
                .Parameters.AddWithValue("@BN_AccountBook_ID", BN_AccountBook_ID_)
            End With
            da_.SelectCommand = Cmd_
            da_.Fill(ds_)
        Catch Ex As SqlClient.SqlException
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Ex.Message
            Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Select_All"
        Catch ex As Exception
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Select_All"
        Finally
            Cmd_.Dispose()
            da_.Dispose()
            If cn_.State = ConnectionState.Open Then cn_.Close()
        End Try
        If ds_.Tables.Count = 0 Then Return New DataTable
        Return ds_.Tables(0)
    End Function
#End Region
#Region "SELECTS"
    ''' <summary>
    ''' Picks the unused, non-void page with the lowest Serial among the unfinished, non-void books
    ''' of the given account and book type. It returns a DataTable holding that one page row, or no
    ''' rows when no page is free. For example, with free pages 1001, 1002 and 2001 across two open
    ''' books of that type, the row for 1001 comes back. It only reads: marking the page used is a
    ''' separate Update_IsUsed call, so two callers that both read before either marks the page
    ''' receive the same row.
    ''' </summary>
    Public Function Get_Next_Serial(ByVal BN_Account_ID_ As Int64, ByVal BN_Fix_AccountBookType_ID_ As Integer) As DataTable
        Dim dt_ As New DataTable
        Dim da_ As New SqlClient.SqlDataAdapter
        Dim cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd_ As New SqlClient.SqlCommand
        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT TOP 1 A.*" & vbCrLf
            Sql_ &= "FROM BN_AccountBookPage A" & vbCrLf
            ' Although this is a left join, the WHERE conditions on AB columns drop any page
            ' without a matching book, so only pages of existing books qualify.
            Sql_ &= "LEFT JOIN BN_AccountBook AB ON A.BN_AccountBook_ID = AB.RowID" & vbCrLf
            Sql_ &= "WHERE (AB.BN_Account_ID = @BN_Account_ID)" & vbCrLf
            ' Bit columns are compared with the strings 'False' and 'True', which SQL Server
            ' converts to 0 and 1.
            Sql_ &= "AND (A.IsUsed = 'False')" & vbCrLf
            Sql_ &= "AND (A.IsVoid = 'False')" & vbCrLf
            Sql_ &= "AND (AB.IsFinished = 'False')" & vbCrLf
            Sql_ &= "AND (AB.IsVoid = 'False')" & vbCrLf
            Sql_ &= "AND (AB.BN_Fix_AccountBookType_ID = @BN_Fix_AccountBookType_ID)" & vbCrLf
            ' Ascending serial with TOP 1 selects the smallest free serial; when pages in
            ' different books share a serial, the order between them is not fixed.
            Sql_ &= "ORDER BY A.Serial ASC" & vbCrLf
            Sql_ &= vbCrLf

            cn_.Open()
            With Cmd_
                .Connection = cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Sql_
                .Parameters.AddWithValue("@BN_Account_ID", BN_Account_ID_)
                .Parameters.AddWithValue("@BN_Fix_AccountBookType_ID", BN_Fix_AccountBookType_ID_)
            End With
            da_.SelectCommand = Cmd_
            ' Fills the DataTable directly; dt_ stays empty with no columns if an exception was
            ' caught before the fill.
            da_.Fill(dt_)
        Catch Ex As SqlClient.SqlException
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Ex.Message
            Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_Next_Serial"
        Catch ex As Exception
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_Next_Serial"
        Finally
            ' Only the variable is cleared here; the connection itself is closed on every path by
            ' the next line.
            Cmd_ = Nothing
            If cn_.State = ConnectionState.Open Then cn_.Close()
        End Try
        Return dt_
    End Function
    ''' <summary>
    ''' Looks up a free page by its serial, using the same account, type and availability filters as
    ''' Get_Next_Serial, and returns the whole page row (A.*) rather than only the RowID. A serial
    ''' that exists but is used or void, or that sits in a finished or void book, yields an empty
    ''' table. An empty result therefore does not tell the caller which condition excluded the page.
    ''' </summary>
    Public Function Get_RowID_By_Serial(ByVal BN_Account_ID_ As Int64, ByVal BN_Fix_AccountBookType_ID_ As Integer, ByVal Serial_ As Double) As DataTable
        Dim dt_ As New DataTable
        Dim da_ As New SqlClient.SqlDataAdapter
        Dim cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd_ As New SqlClient.SqlCommand
        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT TOP 1 A.*" & vbCrLf
            Sql_ &= "FROM BN_AccountBookPage A" & vbCrLf
            Sql_ &= "LEFT JOIN BN_AccountBook AB ON A.BN_AccountBook_ID = AB.RowID" & vbCrLf
            Sql_ &= "WHERE (AB.BN_Account_ID = @BN_Account_ID)" & vbCrLf
            ' Serial is bound as a Double, the same type Insert_ takes.
            Sql_ &= "AND (A.Serial = @Serial)" & vbCrLf
            Sql_ &= "AND (A.IsUsed = 'False')" & vbCrLf
            Sql_ &= "AND (A.IsVoid = 'False')" & vbCrLf
            Sql_ &= "AND (AB.IsFinished = 'False')" & vbCrLf
            Sql_ &= "AND (AB.IsVoid = 'False')" & vbCrLf
            Sql_ &= "AND (AB.BN_Fix_AccountBookType_ID = @BN_Fix_AccountBookType_ID)" & vbCrLf
            ' Every returned row has the same serial, so this ORDER BY does not rank them; TOP 1
            ' keeps one row when several books of the account hold that serial.
            Sql_ &= "ORDER BY A.Serial ASC" & vbCrLf
            Sql_ &= vbCrLf

            cn_.Open()
            With Cmd_
                .Connection = cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Sql_
                .Parameters.AddWithValue("@BN_Account_ID", BN_Account_ID_)
                .Parameters.AddWithValue("@BN_Fix_AccountBookType_ID", BN_Fix_AccountBookType_ID_)
                .Parameters.AddWithValue("@Serial", Serial_)
            End With
            da_.SelectCommand = Cmd_
            da_.Fill(dt_)
        Catch Ex As SqlClient.SqlException
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Ex.Message
            Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_RowID_By_Serial"
        Catch ex As Exception
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_RowID_By_Serial"
        Finally
            Cmd_ = Nothing
            If cn_.State = ConnectionState.Open Then cn_.Close()
        End Try
        Return dt_
    End Function
    ''' <summary>
    ''' Counts the pages of one book that are neither used nor void, banned pages included. A book
    ''' with no free pages gives 0, while -1 is the starting value, the value kept when an exception
    ''' is caught, and the fallback passed to GetNumericValue.
    ''' </summary>
    Public Function Get_Count_UsablePage(ByVal BN_AccountBook_ID_ As Int64) As Integer
        Dim Result_ As Integer = -1
        Dim cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd_ As New SqlClient.SqlCommand
        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT COUNT(*) " & vbCrLf
            Sql_ &= "FROM BN_AccountBookPage A" & vbCrLf
            Sql_ &= "WHERE (A.BN_AccountBook_ID = @BN_AccountBook_ID)" & vbCrLf
            Sql_ &= "AND (A.IsUsed = 'False')" & vbCrLf
            Sql_ &= "AND (A.IsVoid = 'False')" & vbCrLf
            Sql_ &= vbCrLf

            cn_.Open()
            With Cmd_
                .Connection = cn_
                .CommandType = CommandType.Text
                .CommandText = Sql_
                .Parameters.AddWithValue("@BN_AccountBook_ID", BN_AccountBook_ID_)
            End With
            ' ExecuteScalar returns the single COUNT(*) value, and GetNumericValue converts it
            ' with -1 as the fallback.
            Result_ = WelmeviaValidation.Validating.GetNumericValue(Cmd_.ExecuteScalar, -1)
        Catch Ex As SqlClient.SqlException
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Ex.Message
            Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_Count_UsablePage"
        Catch ex As Exception
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_Count_UsablePage"
        Finally
            Cmd_ = Nothing
            If cn_.State = ConnectionState.Open Then cn_.Close()
        End Try
        Return Result_
    End Function
    ''' <summary>
    ''' Returns the book id of a page, or -1 as the starting value kept after a failed query. When
    ''' no row matches, ExecuteScalar yields Nothing, which goes to GetNumericValue with -1 as the
    ''' fallback.
    ''' </summary>
    Public Function Get_BN_AccountBook_ID(ByVal RowID_ As Int64) As Int64
        Dim Result_ As Int64 = -1
        Dim cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd_ As New SqlClient.SqlCommand
        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT A.BN_AccountBook_ID " & vbCrLf
            Sql_ &= "FROM BN_AccountBookPage A" & vbCrLf
            Sql_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            Sql_ &= vbCrLf

            cn_.Open()
            With Cmd_
                .Connection = cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Sql_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Result_ = WelmeviaValidation.Validating.GetNumericValue(Cmd_.ExecuteScalar, -1)
        Catch Ex As SqlClient.SqlException
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Ex.Message
            Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_BN_AccountBook_ID"
        Catch ex As Exception
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_BN_AccountBook_ID"
        Finally
            Cmd_ = Nothing
            If cn_.State = ConnectionState.Open Then cn_.Close()
        End Try
        Return Result_
    End Function
    ''' <summary>
    ''' Counts the used pages of one book, whether or not they are void; -1 is kept when the query
    ''' fails. Added to Get_Count_UsablePage, it does not give the total, because pages that are
    ''' void but unused fall into neither count.
    ''' </summary>
    Public Function Get_Count_UsedPage(ByVal BN_AccountBook_ID_ As Int64) As Integer
        Dim Result_ As Integer = -1
        Dim cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd_ As New SqlClient.SqlCommand
        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT COUNT(*) " & vbCrLf
            Sql_ &= "FROM BN_AccountBookPage A" & vbCrLf
            Sql_ &= "WHERE (A.BN_AccountBook_ID = @BN_AccountBook_ID)" & vbCrLf
            Sql_ &= "AND (A.IsUsed = 'True')" & vbCrLf
            Sql_ &= vbCrLf

            cn_.Open()
            With Cmd_
                .Connection = cn_
                .CommandType = CommandType.Text
                .CommandText = Sql_
                .Parameters.AddWithValue("@BN_AccountBook_ID", BN_AccountBook_ID_)
            End With
            Result_ = WelmeviaValidation.Validating.GetNumericValue(Cmd_.ExecuteScalar, -1)
        Catch Ex As SqlClient.SqlException
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Ex.Message
            Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_Count_UsedPage"
        Catch ex As Exception
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_Count_UsedPage"
        Finally
            Cmd_ = Nothing
            If cn_.State = ConnectionState.Open Then cn_.Close()
        End Try
        Return Result_
    End Function
    ''' <summary>
    ''' Returns a page's used flag, read outside the caller's transaction. False is the starting
    ''' value, the value kept after a caught exception, and the fallback given to GetBooleanValue,
    ''' so False alone does not prove the page exists.
    ''' </summary>
    Public Function Get_IsUsed(ByVal RowID_ As Int64) As Boolean
        Dim Result_ As Boolean = False
        Dim cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd_ As New SqlClient.SqlCommand
        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT A.IsUsed " & vbCrLf
            Sql_ &= "FROM BN_AccountBookPage A" & vbCrLf
            Sql_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            Sql_ &= vbCrLf

            cn_.Open()
            With Cmd_
                .Connection = cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Sql_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Result_ = WelmeviaValidation.Validating.GetBooleanValue(Cmd_.ExecuteScalar, False)
        Catch Ex As SqlClient.SqlException
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Ex.Message
            Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_IsUsed"
        Catch ex As Exception
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_IsUsed"
        Finally
            Cmd_ = Nothing
            If cn_.State = ConnectionState.Open Then cn_.Close()
        End Try
        Return Result_
    End Function
    ''' <summary>
    ''' Returns a page's ban flag with the same False starting and fallback value as Get_IsUsed;
    ''' Update_IsBanned and Update_ are the methods that write it.
    ''' </summary>
    Public Function Get_IsBanned(ByVal RowID_ As Int64) As Boolean
        Dim Result_ As Boolean = False
        Dim cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd_ As New SqlClient.SqlCommand
        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT A.IsBanned " & vbCrLf
            Sql_ &= "FROM BN_AccountBookPage A" & vbCrLf
            Sql_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            Sql_ &= vbCrLf

            cn_.Open()
            With Cmd_
                .Connection = cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Sql_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Result_ = WelmeviaValidation.Validating.GetBooleanValue(Cmd_.ExecuteScalar, False)
        Catch Ex As SqlClient.SqlException
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Ex.Message
            Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_IsBanned"
        Catch ex As Exception
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_IsBanned"
        Finally
            Cmd_ = Nothing
            If cn_.State = ConnectionState.Open Then cn_.Close()
        End Try
        Return Result_
    End Function
    ''' <summary>
    ''' Returns the ban reason text of a page; an empty string is the starting value and the
    ''' fallback passed to GetStringValue, so an empty result can mean no reason, no row or a failed
    ''' query.
    ''' </summary>
    Public Function Get_BanReason(ByVal RowID_ As Int64) As String
        Dim Result_ As String = ""
        Dim cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd_ As New SqlClient.SqlCommand
        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT A.BanReason " & vbCrLf
            Sql_ &= "FROM BN_AccountBookPage A" & vbCrLf
            Sql_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            Sql_ &= vbCrLf

            cn_.Open()
            With Cmd_
                .Connection = cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Sql_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Result_ = WelmeviaValidation.Validating.GetStringValue(Cmd_.ExecuteScalar, "")
        Catch Ex As SqlClient.SqlException
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Ex.Message
            Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_BanReason"
        Catch ex As Exception
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_BanReason"
        Finally
            Cmd_ = Nothing
            If cn_.State = ConnectionState.Open Then cn_.Close()
        End Try
        Return Result_
    End Function
    ''' <summary>
    ''' Returns the flag written by Update_IsReturned, with False as both the starting and the
    ''' fallback value.
    ''' </summary>
    Public Function Get_IsReturned(ByVal RowID_ As Int64) As Boolean
        Dim Result_ As Boolean = False
        Dim cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd_ As New SqlClient.SqlCommand
        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT A.IsReturned " & vbCrLf
            Sql_ &= "FROM BN_AccountBookPage A" & vbCrLf
            Sql_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            Sql_ &= vbCrLf

            cn_.Open()
            With Cmd_
                .Connection = cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Sql_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Result_ = WelmeviaValidation.Validating.GetBooleanValue(Cmd_.ExecuteScalar, False)
        Catch Ex As SqlClient.SqlException
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Ex.Message
            Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_IsReturned"
        Catch ex As Exception
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_IsReturned"
        Finally
            Cmd_ = Nothing
            If cn_.State = ConnectionState.Open Then cn_.Close()
        End Try
        Return Result_
    End Function
    ''' <summary>
    ''' Returns the flag written by Update_IsEliminateAdverseEffect, with the same False starting
    ''' and fallback value.
    ''' </summary>
    Public Function Get_IsEliminateAdverseEffect(ByVal RowID_ As Int64) As Boolean
        Dim Result_ As Boolean = False
        Dim cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd_ As New SqlClient.SqlCommand
        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT A.IsEliminateAdverseEffect " & vbCrLf
            Sql_ &= "FROM BN_AccountBookPage A" & vbCrLf
            Sql_ &= "WHERE (A.RowID = @RowID)" & vbCrLf
            Sql_ &= vbCrLf

            cn_.Open()
            With Cmd_
                .Connection = cn_
                .CommandTimeout = 2000
                .CommandType = CommandType.Text
                .CommandText = Sql_
                .Parameters.AddWithValue("@RowID", RowID_)
            End With
            Result_ = WelmeviaValidation.Validating.GetBooleanValue(Cmd_.ExecuteScalar, False)
        Catch Ex As SqlClient.SqlException
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Ex.Message
            Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_IsEliminateAdverseEffect"
        Catch ex As Exception
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_IsEliminateAdverseEffect"
        Finally
            Cmd_ = Nothing
            If cn_.State = ConnectionState.Open Then cn_.Close()
        End Try
        Return Result_
    End Function
    ''' <summary>
    ''' Counts banned pages across all unfinished, non-void books of an account, whatever their used
    ''' or void state; -1 is kept when the query fails. For example, an account with one open book
    ''' holding two banned pages and a finished book holding three gives 2.
    ''' </summary>
    Public Function Get_Count_IsBanned(ByVal BN_Account_ID_ As Int64) As Integer
        Dim Result_ As Integer = -1
        Dim cn_ As New SqlClient.SqlConnection(PublicVariables.CnString)
        Dim Cmd_ As New SqlClient.SqlCommand
        Try

            Dim Sql_ As String = ""
            Sql_ &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            Sql_ &= "SELECT COUNT(*) " & vbCrLf
            Sql_ &= "FROM BN_AccountBookPage A" & vbCrLf
            Sql_ &= "LEFT JOIN BN_AccountBook AB ON A.BN_AccountBook_ID = AB.RowID" & vbCrLf
            Sql_ &= "WHERE (AB.BN_Account_ID = @BN_Account_ID)" & vbCrLf
            Sql_ &= "AND (AB.IsFinished = 'False')" & vbCrLf
            Sql_ &= "AND (AB.IsVoid = 'False')" & vbCrLf
            ' Only the ban flag is checked on the page itself; the book conditions come through
            ' the joined AB row, which also drops pages without a matching book.
            Sql_ &= "AND (A.IsBanned = 'True')" & vbCrLf
            Sql_ &= vbCrLf

            cn_.Open()
            With Cmd_
                .Connection = cn_
                .CommandType = CommandType.Text
                .CommandText = Sql_
                .Parameters.AddWithValue("@BN_Account_ID", BN_Account_ID_)
            End With
            Result_ = WelmeviaValidation.Validating.GetNumericValue(Cmd_.ExecuteScalar, -1)
        Catch Ex As SqlClient.SqlException
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Ex.Message
            Err_.ErrNumber = Err.Number & "/" & Ex.ErrorCode
            Err_.ErrRutine = ClassFullName_ & "Get_Count_IsBanned"
        Catch ex As Exception
            Dim Err_ As AppErrors = PublicVariables.Err_
            Err_.ErrDesc = Err.Description
            Err_.ErrNumber = Err.Number
            Err_.ErrRutine = ClassFullName_ & "Get_Count_IsBanned"
        Finally
            Cmd_ = Nothing
            If cn_.State = ConnectionState.Open Then cn_.Close()
        End Try
        Return Result_
    End Function
#End Region

End Class
End Namespace
