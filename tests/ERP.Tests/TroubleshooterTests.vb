' Tests for the troubleshooter screens: saving a connection string, detaching and attaching the
' database on a live server, and reading the server name from a connection string. The first two
' switch the current directory to a fresh temporary folder, because the screens read and write
' their files relative to it, and restore it in Finally. Dialogs collects the message boxes each
' screen shows.
Imports Troubleshooter

Public Class TroubleshooterTests

    <Fact>
    Public Sub SavingTheConnectionString_WritesBothFilesForTheChosenServer()
        Dim dir = Path.Combine(Path.GetTempPath(), "cnstring-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim old = Environment.CurrentDirectory
        ' The saved files land in the current directory, so this must precede the save.
        Environment.CurrentDirectory = dir
        Try
            Using frm As New FrmConnectionStringBuilder, dlg As New Dialogs(frm)
                frm.Show()
                frm.cboSqlServerInstances.Text = "127.0.0.1"
                frm.optSqlServerAuthentication.Checked = True
                frm.txtUserName.Text = "sa"
                frm.txtPassword.Text = "pw"
                frm.btnSave.Press()
                Assert.Single(dlg.Shown)
            End Using
            ' One save writes two strings that differ only in Database: ERPDB for the program and
            ' master for server-level work.
            Assert.Equal("server=127.0.0.1;Database=ERPDB;UID=sa;PWD=pw;Connect Timeout=100;", File.ReadAllText("CnString.txt"))
            Assert.Equal("server=127.0.0.1;Database=master;UID=sa;PWD=pw;Connect Timeout=100;", File.ReadAllText("CnStringMasterDB.txt"))
        Finally
            Environment.CurrentDirectory = old
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub DetachAndAttach_ActOnTheDatabaseThroughTheServer()
        Dim dir = Path.Combine(Path.GetTempPath(), "attach-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(dir, "Database"))
        File.WriteAllText(Path.Combine(dir, "CnStringMasterDB.txt"), Server.ConnectionString("master"))
        Dim old = Environment.CurrentDirectory
        Environment.CurrentDirectory = dir
        ' Mono's File.Exists reads the program's "Database\ERPDB.mdf" as one file name.
        Diagnostics.Process.Start("touch", (Troubleshooter.Common.Database_MDF_FilePath & " " & Troubleshooter.Common.Database_LDF_FilePath).Replace("\", "\\")).WaitForExit()
        Try
            Server.Open("ERPDB").Dispose()
            ' Clearing the pools closes the pooled ERPDB connection left by the previous line, so
            ' the detach does not find the database in use.
            Data.SqlClient.SqlConnection.ClearAllPools()
            Using frm As New FrmAttachDettach, dlg As New Dialogs(frm)
                frm.Show()
                frm.btnDetach.Press()
                Dim refused = Assert.Throws(Of Data.SqlClient.SqlException)(Sub() Server.Open("ERPDB"))
                ' 4060 is SQL Server's "cannot open database" error, which proves the detach took
                ' effect.
                Assert.Equal(4060, refused.Number)
                Data.SqlClient.SqlConnection.ClearAllPools()
                frm.btnAttach.Press()
                Server.Open("ERPDB").Dispose()
                Data.SqlClient.SqlConnection.ClearAllPools()
                ' A second attach while the database is already attached must fail, which gives
                ' the third message box checked below.
                frm.btnAttach.Press()
                Assert.Equal(3, dlg.Shown.Count)
                Assert.Contains("Attaching database file to Sql Server is failed.", dlg.Shown(2))
            End Using
        Finally
            Environment.CurrentDirectory = old
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Theory>
    <InlineData("Data Source=.\sqlexpress;Initial Catalog=ERPDB", ".\SQLEXPRESS")>
    <InlineData("server=127.0.0.1;Database=master", "127.0.0.1")>
    <InlineData("Initial Catalog=ERPDB;Data Source=x", "")>
    Public Sub ServerName_IsReadFromTheFirstPartOfTheConnectionString(cn As String, expected As String)
        ' The name is taken only when Data Source or server comes first, so the third case yields
        ' an empty string, and the first shows the name returned in upper case.
        Assert.Equal(expected, Common.Get_ServerInstanceName_From_ConnectionString(cn))
    End Sub
End Class
