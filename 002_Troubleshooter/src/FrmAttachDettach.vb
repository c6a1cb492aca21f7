' Windows form that attaches the ERPDB database files to a SQL Server instance, or detaches them,
' by running system stored procedures through a connection to the master database. When the form
' loads it tries to start the instance named in CnStringMasterDB.txt and then waits. Each button
' click first checks that the database folder, the MDF and LDF files and the connection-string
' file exist. It then opens the shared master connection, disables the form and runs the
' procedure. The attach and detach functions close that connection in their Finally blocks, so
' every click must reopen it before calling them.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Threading

Public Class FrmAttachDettach
    ''' <summary>
    ''' Shared master connection, opened by Open_Connection_MasterDB and closed again by
    ''' Attach_Database or Detach_Database, so it stays open only for the span of one click.
    ''' </summary>
    Dim Cn_Master_ As New SqlConnection
    Private Sub FrmAttachDettach_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Me.Dispose()
    End Sub
    Private Sub FrmAttachDettach_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Start SQL Server if it is not already started.
        StartSqlServer()
    End Sub
    Private Sub btnAttach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAttach.Click
        Try
            'Validate the existence of essential database files
            '==============================================================================================
            If Not Validating_Existence() Then
                Exit Sub
            End If
            '==============================================================================================
            If Not Open_Connection_MasterDB() = True Then Exit Sub
            ' The form is disabled only after validation and the connection have succeeded, so the
            ' early Exit Sub paths never leave it disabled.
            Me.Enabled = False
            ' Attach_Database shows its own error message and returns False when it fails, so only
            ' success is announced here.
            If Attach_Database() = True Then
                MsgBox("عملیات متصل کردن فایل پایگاه داده به سرور با موفقیت انجام شد", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxRight, "اتمام عملیات")
            End If
        Catch ex As Exception
            Dim msg_str As String = "Unhandeled Exception : " & vbNewLine & vbNewLine
            msg_str = msg_str & ex.Message
            MsgBox(msg_str, MsgBoxStyle.Exclamation, "خطا")
        Finally
        End Try
        ' Reached after a success, a reported failure or a caught exception, so the form is always
        ' re-enabled once it has been disabled.
        Me.Enabled = True
    End Sub
    Private Sub btnDetach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetach.Click
        Try
            'Validate the existence of essential database files
            '==============================================================================================
            If Not Validating_Existence() Then
                Exit Sub
            End If
            '==============================================================================================
            If Not Open_Connection_MasterDB() = True Then Exit Sub
            Me.Enabled = False
            ' As with attach, the failure message comes from Detach_Database itself.
            If Detach_Database() = True Then
                MsgBox("عملیات جدا کردن فایل پایگاه داده از سرور با موفقیت انجام شد", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxRight, "اتمام عملیات")
            End If
        Catch ex As Exception
            Dim msg_str As String = "Unhandeled Exception : " & vbNewLine & vbNewLine
            msg_str = msg_str & ex.Message
            MsgBox(msg_str, MsgBoxStyle.Exclamation, "خطا")
        Finally
        End Try
        Me.Enabled = True
    End Sub
    ''' <summary>
    ''' The checks run in a fixed order: folder, MDF, LDF, then connection-string file. The first
    ''' missing item stops the check with its own bilingual message and a False result, so later
    ''' items are not reported.
    ''' </summary>
    Private Function Validating_Existence() As Boolean
        If Common.IsDatabaseFolder_Exists() = False Then
            Dim msg_str As String = ""
            msg_str &= "پوشه مربوط به فایلهای پایگاه داده در مسیر برنامه یافت نشد" & vbNewLine
            msg_str &= vbNewLine
            msg_str &= "Can not find Database directory in application startup path." & vbNewLine
            MsgBox(msg_str, MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxRight, "خطا")
            Return False
        End If
        If Common.IsDatabase_MDF_File_Exists() = False Then
            Dim msg_str As String = ""
            msg_str &= "فایل اصلی پایگاه داده در مسیر برنامه یافت نشد" & vbNewLine
            msg_str &= vbNewLine
            msg_str &= "Can not find Database MDF file in application startup path." & vbNewLine
            MsgBox(msg_str, MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxRight, "خطا")
            Return False
        End If
        If Common.IsDatabase_LDF_File_Exists() = False Then
            Dim msg_str As String = ""
            msg_str &= "فایل تراکنش پایگاه داده در مسیر برنامه یافت نشد" & vbNewLine
            msg_str &= vbNewLine
            msg_str &= "Can not find Database LDF file in application startup path." & vbNewLine
            MsgBox(msg_str, MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxRight, "خطا")
            Return False
        End If
        If Common.IsConnectionStringMaster_File_Exists() = False Then
            Dim msg_str As String = ""
            msg_str &= "فایل مربوط به رشته اتصال به پایگاه داده در مسیر برنامه یافت نشد" & vbNewLine
            msg_str &= vbNewLine
            msg_str &= "Can not find Connection string to Master database file, in application startup path." & vbNewLine
            MsgBox(msg_str, MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxRight, "خطا")
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Rereads the connection string from CnStringMasterDB.txt in the current directory on every
    ''' call. Reassigning it works because the attach and detach functions always leave the
    ''' connection closed.
    ''' </summary>
    Private Function Open_Connection_MasterDB() As Boolean
        Dim res As Boolean = False
        Try
            Dim Cn_String_ As String = File.ReadAllText("CnStringMasterDB.txt")
            Cn_Master_.ConnectionString = Cn_String_
            If Cn_Master_.State = ConnectionState.Closed Then
                Cn_Master_.Open()
            End If
            ' True is returned only when the connection actually ends up Open. Any exception, such
            ' as a missing file or an unreachable server, shows a message and gives False.
            If Cn_Master_.State = ConnectionState.Open Then
                res = True
            End If
        Catch ex As Exception
            res = False
            Dim msg_str As String = ""
            msg_str &= "سیستم قادر به ایجاد اتصال به سرور پایگاه داده نمی باشد" & vbNewLine
            msg_str &= vbNewLine
            msg_str &= "Can not open a connection to Master database." & vbNewLine
            msg_str &= ex.Message & vbNewLine
            MsgBox(msg_str, MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxRight, "خطا")
        Finally
        End Try
        Return res
    End Function

    Private Function IsServerRunning() As Boolean
        Dim Is_SqlServer_Active_ As Boolean = False
        Return Is_SqlServer_Active_
    End Function
    ''' <summary>
    ''' Takes the instance name out of the master connection string through Common and starts it
    ''' with SQLDMO. The UI thread then sleeps five seconds to give the service time to come up
    ''' before any button is used.
    ''' </summary>
    Private Sub StartSqlServer()
        Try
            Dim Cn_String_ = File.ReadAllText("CnStringMasterDB.txt")
            Dim serverInstance_ As String = Common.Get_ServerInstanceName_From_ConnectionString(Cn_String_)
            ' A blank instance name leaves the server untouched and skips the wait.
            If serverInstance_.Trim = "" Then
                Exit Sub
            End If
            Dim sqlserver_ As New SQLDMO.SQLServer
            sqlserver_.Start(False, serverInstance_)
            Thread.Sleep(5000)
        Catch ex As Exception
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Attaches the ERPDB database on the master connection. MDF and LDF paths from Common are made
    ''' absolute with Path.GetFullPath against the current directory, so the server receives full
    ''' paths rather than relative ones.
    ''' </summary>
    Private Function Attach_Database() As Boolean
        Dim res_ As Boolean = False
        Dim Cmd_ As New SqlCommand
        Try
            With Cmd_
                .Connection = Cn_Master_
                .CommandType = CommandType.StoredProcedure
                .CommandText = "sp_attach_db"
                .Parameters.AddWithValue("@dbname", "ERPDB")
                .Parameters.AddWithValue("@filename1", Path.GetFullPath(Common.Database_MDF_FilePath))
                .Parameters.AddWithValue("@filename2", Path.GetFullPath(Common.Database_LDF_FilePath))
            End With
            ' ExecuteScalar returns Nothing when the procedure produces no result set, and here
            ' Nothing compares equal to 0, so any call that completes without an exception sets
            ' the result to True.
            If Cmd_.ExecuteScalar = 0 Then
                res_ = True
            End If
        Catch err As Exception
            res_ = False
            Dim msg_str As String = ""
            msg_str &= "عملیات اتصال فایلهای پایگاه داده به سرور با شکست مواجه شد" & vbNewLine
            msg_str &= vbNewLine
            msg_str &= "Attaching database file to Sql Server is failed." & vbNewLine
            msg_str &= err.Message & vbNewLine
            MsgBox(msg_str, MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxRight, "خطا")
        Finally
            ' Cleanup runs whatever the outcome. The connection is closed here, which is why each
            ' button click opens it again through Open_Connection_MasterDB.
            Cmd_.Dispose()
            If Cn_Master_.State = ConnectionState.Open Then
                Cn_Master_.Close()
            End If
        End Try
        Return res_
    End Function
    ''' <summary>
    ''' Detaching needs only the database name. The files stay on disk and can be attached again
    ''' with the Attach button.
    ''' </summary>
    Private Function Detach_Database() As Boolean
        Dim res_ As Boolean = False
        Dim Cmd_ As New SqlCommand
        Try
            With Cmd_
                .Connection = Cn_Master_
                .CommandType = CommandType.StoredProcedure
                .CommandText = "sp_detach_db"
                .Parameters.AddWithValue("@dbname", "ERPDB")
            End With
            ' Success is judged exactly as in Attach_Database.
            If Cmd_.ExecuteScalar = 0 Then
                res_ = True
            End If
        Catch err As Exception
            res_ = False
            Dim msg_str As String = ""
            msg_str &= "عملیات جداکردن فایلهای پایگاه داده از سرور با شکست مواجه شد" & vbNewLine
            msg_str &= vbNewLine
            msg_str &= "Detaching database file from Sql Server is failed." & vbNewLine
            msg_str &= err.Message & vbNewLine
            MsgBox(msg_str, MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxRight, "خطا")
        Finally
            Cmd_.Dispose()
            ' Closing here keeps the shared connection closed between clicks, which the
            ' reassignment in Open_Connection_MasterDB relies on.
            If Cn_Master_.State = ConnectionState.Open Then
                Cn_Master_.Close()
            End If
        End Try
        Return res_
    End Function
End Class
