' Shared database helpers. Each one opens its own connection from PublicVariables.CnString, runs
' one short SQL batch and closes the connection in Finally, so no connection outlives a call and
' the methods can be called in any order. Every batch except the two server-clock queries first
' sets READ UNCOMMITTED, so lookups and counts may see rows that are not yet committed. Database
' failures do not escape as exceptions: they are written into the shared PublicVariables.Err_
' object, tagged with ClassFullName_ plus the method name, and the method returns its default or
' starting value. IsLocked, IsAccess and IsAccessMenue turn a COUNT(*) into a yes/no answer and
' can show the user a message box on the negative answer.
Imports System.Data.SqlClient
Imports ERP_Common

Namespace General

Public Class Functions
    ''' <summary>
    ''' Prefix written to Err_.ErrRutine, so a logged routine reads like
    ''' "ERP_DatabaseLayer.General.Functions.IsLocked".
    ''' </summary>
    Const ClassFullName_ As String = "ERP_DatabaseLayer.General.Functions."
    'Collection of database functions

    '==============================================================================================
    '==============================================================================================
    Public Shared Function Get_UniqueIdentifier() As Guid
        ' Asks the server for a new GUID with NEWID() rather than creating one on the client. On
        ' failure nothing is returned explicitly, so the caller gets the type's default and must
        ' consult Err_ to tell it from a real result.
        Dim Cn As SqlConnection = New SqlConnection(PublicVariables.CnString)
        Dim Cmd As SqlCommand = New SqlCommand()

        Try
            '-----------------------------------------------------------------------
            Dim SQLStr As String = ""

            ' The isolation setting is in the same batch, so it applies to the session before the
            ' SELECT runs. NEWID() reads no table, so the setting has no effect on this result.
            SQLStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQLStr &= "SELECT NEWID() " & vbCrLf
            SQLStr &= "" & vbCrLf

            '--------------------------------------------------------------------------
            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = SQLStr
            End With

            '----------------------------------------------------------------------
            Return Cmd.ExecuteScalar

        Catch ex As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                ' Err.Number, the VB runtime code for the current error, is joined to the
                ' SqlException's ErrorCode with a slash, so ErrNumber holds both as text.
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_UniqueIdentifier"
            End With

        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_UniqueIdentifier"
            End With

        Finally
            Cmd = Nothing
            ' Close runs only if Open succeeded. If Cn.Open itself threw, the state is not Open
            ' and Close is skipped. The Return inside Try still passes through here, so the
            ' connection is closed after ExecuteScalar's value is taken.
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
    End Function

    '==============================================================================================
    '==============================================================================================
    ''' <summary>The server's date as MM/dd/yyyy; "" when it can't be read (the error is in Err_).</summary>
    Public Shared Function Get_ServerDate_MMDDYYYY() As String
        ' Reads GETDATE() so every client uses the server's clock rather than its own.
        ' InvariantCulture keeps "/" as the separator whatever the machine's regional settings; a
        ' culture with "." as date separator would otherwise change it.
        Dim Result As String = ""
        Dim Cn As SqlConnection = New SqlConnection(PublicVariables.CnString)
        Dim Cmd As SqlCommand = New SqlCommand("SELECT GETDATE()", Cn)
        Try
            Cn.Open()
            Result = CDate(Cmd.ExecuteScalar()).ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture)
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                ' Only ErrDesc and ErrRutine are set here, so ErrNumber keeps whatever an earlier
                ' failure left in it.
                .ErrRutine = ClassFullName_ & "Get_ServerDate_MMDDYYYY"
            End With
        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return Result
    End Function

    '==============================================================================================
    ''' <summary>The server's time as HH:mm; "" when it can't be read (the error is in Err_).</summary>
    Public Shared Function Get_ServerTime_Hour_Minute() As String
        Dim Result As String = ""
        Dim Cn As SqlConnection = New SqlConnection(PublicVariables.CnString)
        Dim Cmd As SqlCommand = New SqlCommand("SELECT GETDATE()", Cn)
        Try
            Cn.Open()
            ' HH is the 24-hour clock with a leading zero, so 9:05 in the evening gives "21:05"
            ' and 9:05 in the morning gives "09:05". Seconds are dropped.
            Result = CDate(Cmd.ExecuteScalar()).ToString("HH:mm", Globalization.CultureInfo.InvariantCulture)
        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrRutine = ClassFullName_ & "Get_ServerTime_Hour_Minute"
            End With
        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        Return Result
    End Function

    '==============================================================================================
    '==============================================================================================
    Public Shared Function Get_RowID_By_UniqueIdentifier(ByVal TableName_ As String, ByVal UniqueIdentifierValue_ As String) As Double
        ' -1 means not found or failed. It stays if validation or the query throws, and it is also
        ' passed to GetNumericValue as the fallback for the scalar, which is Nothing when no row
        ' matches.
        Dim RowID_ As Double = -1
        Dim Cn As SqlConnection = New SqlConnection(PublicVariables.CnString)
        Dim Cmd As SqlCommand = New SqlCommand()

        Try
            '-----------------------------------------------------------------------
            If Not System.Text.RegularExpressions.Regex.IsMatch(If(TableName_, ""), "^[\w\.\[\]]+$") Then
                ' A table name cannot be a SQL parameter, so it is spliced into the text and
                ' limited to word characters, dots and square brackets: "dbo.[Orders]" passes,
                ' while "Orders; --" fails on the space and semicolon. A Nothing name becomes ""
                ' and fails the + quantifier. The exception lands in the general Catch below, so
                ' the caller just sees -1.
                Throw New ArgumentException("Invalid table name", "TableName_")
            End If

            Dim SQLStr As String = ""

            SQLStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQLStr &= "SELECT A.RowID " & vbCrLf
            ' The table must have RowID and UniqueIdentifierValue columns. If several rows match,
            ' ExecuteScalar takes the first column of the first row returned.
            SQLStr &= "FROM " & TableName_ & " A" & vbCrLf
            SQLStr &= "WHERE (A.UniqueIdentifierValue = @UniqueIdentifierValue) " & vbCrLf
            SQLStr &= "" & vbCrLf

            '--------------------------------------------------------------------------
            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = SQLStr
                .Parameters.AddWithValue("@UniqueIdentifierValue", UniqueIdentifierValue_)
            End With

            '----------------------------------------------------------------------
            RowID_ = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, -1)

        Catch ex As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "Get_RowID_By_UniqueIdentifier"
            End With

        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "Get_RowID_By_UniqueIdentifier"
            End With

        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        Return RowID_
    End Function

    '==============================================================================================
    '==============================================================================================
    Public Shared Function IsLocked( _
    ByVal GN_Fix_LockedRecordsType_ As Enums.GN_Fix_LockedRecordsType, _
    ByVal Record_RowID_ As Double, _
    Optional ByVal IsShowMsg_ As Boolean = True) As Boolean

        ' False is also the result when the query fails, so an error reads as not locked and shows
        ' no message.
        Dim IsLocked_ As Boolean = False
        Dim Cn As SqlConnection = New SqlConnection(PublicVariables.CnString)
        Dim Cmd As SqlCommand = New SqlCommand()

        Try
            '-----------------------------------------------------------------------
            Dim SQLStr As String = ""
            Dim Li As Integer

            SQLStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
            SQLStr &= "SELECT COUNT(*) " & vbCrLf
            SQLStr &= "FROM GN_LockedRecords A" & vbCrLf
            ' A record counts as locked when at least one GN_LockedRecords row matches both the
            ' lock type and the record's RowID. The count can exceed 1, and any value above zero
            ' means locked.
            SQLStr &= "WHERE (A.GN_Fix_LockedRecordsType_ID = @GN_Fix_LockedRecordsType_ID) " & vbCrLf
            SQLStr &= "AND (A.Record_RowID = @Record_RowID)" & vbCrLf
            SQLStr &= "" & vbCrLf

            '--------------------------------------------------------------------------
            Cn.Open()
            With Cmd
                .Connection = Cn
                .CommandType = CommandType.Text
                .CommandText = SQLStr
                ' The enum is passed as it is; AddWithValue takes its numeric underlying value for
                ' the ID column.
                .Parameters.AddWithValue("@GN_Fix_LockedRecordsType_ID", GN_Fix_LockedRecordsType_)
                .Parameters.AddWithValue("@Record_RowID", Record_RowID_)
            End With

            '----------------------------------------------------------------------
            Li = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, 0)
            If Li > 0 Then
                IsLocked_ = True
                ' Exit Try leaves the block and runs Finally before the message check below.
                Exit Try
            Else
                IsLocked_ = False
                Exit Try
            End If

        Catch ex As SqlException
            With PublicVariables.Err_
                .ErrDesc = ex.Message
                .ErrNumber = Err.Number & "/" & ex.ErrorCode
                .ErrRutine = ClassFullName_ & "IsLocked"
            End With

        Catch ex As Exception
            With PublicVariables.Err_
                .ErrDesc = Err.Description
                .ErrNumber = Err.Number
                .ErrRutine = ClassFullName_ & "IsLocked"
            End With

        Finally
            Cmd = Nothing
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        '--------------------------------------------
        '------------------------- Show Message
        If IsShowMsg_ Then
            If IsLocked_ Then
                ' The message, titled "Error", tells the user that the selected record is being
                ' edited and cannot be edited. It appears only when IsShowMsg_ is True, which is
                ' the default.
                WelmeviaLibrary.Msg.Err("رکورد انتخاب شده در حال ویرایش می باشد ، امکان ویرایش وجود ندارد", "خطا")
            End If
        End If

        Return IsLocked_
    End Function

    '==============================================================================================
    '==============================================================================================
    Public Shared Function IsAccess( _
    ByVal Fix_AppObject_ID_ As Integer, _
    Optional ByVal IsShowMessage_ As Boolean = False) As Boolean

        ' False stays when the query fails, so an error denies access and, if asked, shows the
        ' denial message.
        Dim IsAccess_ As Boolean = False

        ' Admins are granted access without any query, so no connection is opened for them.
        ' CurrentUserInfo_ must already be filled, since it is read here outside the Try.
        If PublicVariables.CurrentUserInfo_.IsAdmin Then
            IsAccess_ = True
        Else
            Dim Cn As SqlConnection = New SqlConnection(PublicVariables.CnString)
            Dim Cmd As SqlCommand = New SqlCommand()

            Try
                '-----------------------------------------------------------------------
                Dim SQLStr As String = ""
                Dim Li As Long

                SQLStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SQLStr &= "SELECT COUNT(*)" & vbCrLf
                SQLStr &= "FROM SC_RolesFix_AppObject A" & vbCrLf
                ' Counts permission rows for this app object whose role is among the current
                ' user's roles, joined to SC_Roles with the filter R.IsActive = 1. A count above
                ' zero grants access.
                SQLStr &= "WHERE (A.SC_Roles_ID IN " & vbCrLf
                SQLStr &= "	(SELECT UIR.SC_Roles_ID FROM SC_UserInfoRoles UIR " & vbCrLf
                SQLStr &= "	INNER JOIN SC_Roles R ON A.SC_Roles_ID = R.RowID" & vbCrLf
                SQLStr &= "	WHERE (UIR.SC_UserInfo_ID = @SC_UserInfo_ID)" & vbCrLf
                SQLStr &= "	AND (R.IsActive = 1)))" & vbCrLf
                SQLStr &= "AND (A.SC_Fix_AppObject_ID = @SC_Fix_AppObject_ID)	" & vbCrLf
                SQLStr &= "" & vbCrLf

                '--------------------------------------------------------------------------
                Cn.Open()
                With Cmd
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    ' CommandTimeout is in seconds, so this query may wait up to 2000 seconds,
                    ' about 33 minutes, instead of the 30-second default.
                    .CommandTimeout = 2000
                    .CommandText = SQLStr
                    ' The user's RowID comes from the shared CurrentUserInfo_, so the check is
                    ' always for the signed-in user, never for a user the caller picks.
                    .Parameters.AddWithValue("@SC_UserInfo_ID", PublicVariables.CurrentUserInfo_.RowID)
                    .Parameters.AddWithValue("@SC_Fix_AppObject_ID", Fix_AppObject_ID_)
                End With

                '----------------------------------------------------------------------
                Li = 0
                Li = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, 0)
                If Li > 0 Then
                    IsAccess_ = True
                    Exit Try
                Else
                    IsAccess_ = False
                    Exit Try
                End If

            Catch ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "IsAccess"
                End With

            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "IsAccess"
                End With

            Finally
                ' Here the command is disposed rather than only set to Nothing as in the other
                ' methods. The connection is still closed only if it was opened.
                Cmd.Dispose()
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
        End If

        '--------------------------------------------
        '------------------------- Show Message
        If IsShowMessage_ Then
            If Not IsAccess_ Then
                ' Shown only on denial and only when IsShowMessage_ is True, which is not the
                ' default. It tells the user they have no permission to use this section, under
                ' the title "Access denied".
                WelmeviaLibrary.Msg.Err("کاربر گرامی شما مجوز استفاده از این قسمت را ندارید", "عدم مجوز دسترسی")
            End If
        End If

        Return IsAccess_
    End Function

    '==============================================================================================
    '==============================================================================================
    Public Shared Function IsAccessMenue( _
    ByVal GN_Menue_ID_ As Long, _
    Optional ByVal IsShowMessage_ As Boolean = False) As Boolean

        ' The same check as IsAccess, with the same admin shortcut, batch shape, timeout and
        ' message, but it matches permission rows on GN_Menue_ID instead of SC_Fix_AppObject_ID.
        Dim IsAccess_ As Boolean = False

        If PublicVariables.CurrentUserInfo_.IsAdmin Then
            IsAccess_ = True
        Else
            Dim Cn As SqlConnection = New SqlConnection(PublicVariables.CnString)
            Dim Cmd As SqlCommand = New SqlCommand()

            Try
                '-----------------------------------------------------------------------
                Dim SQLStr As String = ""
                Dim Li As Long

                SQLStr &= " SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED; " & vbCrLf
                SQLStr &= "SELECT COUNT(*)" & vbCrLf
                SQLStr &= "FROM SC_RolesFix_AppObject A" & vbCrLf
                SQLStr &= "WHERE (A.SC_Roles_ID IN " & vbCrLf
                SQLStr &= "	(SELECT UIR.SC_Roles_ID FROM SC_UserInfoRoles UIR " & vbCrLf
                SQLStr &= "	INNER JOIN SC_Roles R ON A.SC_Roles_ID = R.RowID" & vbCrLf
                SQLStr &= "	WHERE (UIR.SC_UserInfo_ID = @SC_UserInfo_ID)" & vbCrLf
                SQLStr &= "	AND (R.IsActive = 1)))" & vbCrLf
                ' Only this filter differs from IsAccess, so a role that grants an app object does
                ' not by that alone grant a GN_Menue_ID row, and the reverse also holds.
                SQLStr &= "AND (A.GN_Menue_ID = @GN_Menue_ID)	" & vbCrLf
                SQLStr &= "" & vbCrLf

                '--------------------------------------------------------------------------
                Cn.Open()
                With Cmd
                    .Connection = Cn
                    .CommandType = CommandType.Text
                    .CommandTimeout = 2000
                    .CommandText = SQLStr
                    .Parameters.AddWithValue("@SC_UserInfo_ID", PublicVariables.CurrentUserInfo_.RowID)
                    .Parameters.AddWithValue("@GN_Menue_ID", GN_Menue_ID_)
                End With

                '----------------------------------------------------------------------
                Li = 0
                ' As in IsAccess, any count above zero grants access. Li is Long here, while
                ' IsLocked uses Integer for the same kind of count.
                Li = WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(Cmd.ExecuteScalar, 0)
                If Li > 0 Then
                    IsAccess_ = True
                    Exit Try
                Else
                    IsAccess_ = False
                    Exit Try
                End If

            Catch ex As SqlException
                With PublicVariables.Err_
                    .ErrDesc = ex.Message
                    .ErrNumber = Err.Number & "/" & ex.ErrorCode
                    .ErrRutine = ClassFullName_ & "IsAccessMenue"
                End With

            Catch ex As Exception
                With PublicVariables.Err_
                    .ErrDesc = Err.Description
                    .ErrNumber = Err.Number
                    .ErrRutine = ClassFullName_ & "IsAccessMenue"
                End With

            Finally
                Cmd.Dispose()
                If Cn.State = ConnectionState.Open Then Cn.Close()
            End Try
        End If

        '--------------------------------------------
        '------------------------- Show Message
        If IsShowMessage_ Then
            If Not IsAccess_ Then
                ' The same denial text and title as IsAccess, so the user cannot tell a menu
                ' denial from an app-object denial.
                WelmeviaLibrary.Msg.Err("کاربر گرامی شما مجوز استفاده از این قسمت را ندارید", "عدم مجوز دسترسی")
            End If
        End If

        ' For a non-admin this is False whenever the query fails, with the details left in Err_.
        Return IsAccess_
    End Function

End Class

End Namespace
