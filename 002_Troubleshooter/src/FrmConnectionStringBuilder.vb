''' <summary>
''' Lets the user choose a SQL Server instance and authentication mode, then saves two connection
''' strings to text files. Get_SqlServerInstances fills the instance list from
''' SqlDataSourceEnumerator, and btnSave_Click fills the placeholder tokens of a template from
''' Common twice: once for the ERPDB database and once for master. Both operations disable the form
''' and re-enable it in Finally, so an exception still leaves the form usable. Errors are shown in a
''' message box rather than passed on.
''' </summary>
Public Class FrmConnectionStringBuilder

    Private Sub btnGet_SqlServerInstances_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGet_SqlServerInstances.Click
        ' The button stays disabled during the slow network enumeration to block repeat clicks;
        ' Get_SqlServerInstances catches its own exceptions, so the button is always re-enabled.
        btnGet_SqlServerInstances.Enabled = False
        Get_SqlServerInstances()
        btnGet_SqlServerInstances.Enabled = True
    End Sub

    Private Sub optWindowsAuthentication_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optWindowsAuthentication.CheckedChanged, optSqlServerAuthentication.CheckedChanged
        ' Both radio buttons share this handler, so the credentials group is shown only while SQL
        ' Server authentication is selected.
        GroupBox_SqlAuthentication.Visible = optSqlServerAuthentication.Checked
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            Me.Enabled = False

            Dim CnSTR As String = ""
            Dim MasterCnSTR As String = ""
            If optWindowsAuthentication.Checked Then
                CnSTR = Common.ConnectionString_WindowsAuthentication
                MasterCnSTR = Common.ConnectionString_WindowsAuthentication
            Else
                CnSTR = Common.ConnectionString_SqlServerAuthentication
                MasterCnSTR = Common.ConnectionString_SqlServerAuthentication
            End If

            ' Replace leaves the string unchanged for any token the chosen template lacks, so the
            ' same four replacements serve both templates.
            CnSTR = Replace(CnSTR, "**SqlInstanceName**", cboSqlServerInstances.Text)
            CnSTR = Replace(CnSTR, "**DatabaseName**", "ERPDB")
            CnSTR = Replace(CnSTR, "**SqlUserName**", txtUserName.Text)
            CnSTR = Replace(CnSTR, "**SqlUserPassword**", txtPassword.Text)

            MasterCnSTR = Replace(MasterCnSTR, "**SqlInstanceName**", cboSqlServerInstances.Text)
            MasterCnSTR = Replace(MasterCnSTR, "**DatabaseName**", "master")
            MasterCnSTR = Replace(MasterCnSTR, "**SqlUserName**", txtUserName.Text)
            MasterCnSTR = Replace(MasterCnSTR, "**SqlUserPassword**", txtPassword.Text)

            ' The relative file name resolves against the process's current directory, not
            ' necessarily the executable's folder.
            If System.IO.File.Exists("CnString.txt") Then System.IO.File.Delete("CnString.txt")
            System.IO.File.WriteAllText("CnString.txt", CnSTR)

            If System.IO.File.Exists("CnStringMasterDB.txt") Then System.IO.File.Delete("CnStringMasterDB.txt")
            System.IO.File.WriteAllText("CnStringMasterDB.txt", MasterCnSTR)

            MsgBox("عملیات ذخیره سازی با موفقیت انجام شد", MsgBoxStyle.Information Or MsgBoxStyle.MsgBoxRight, "اتمام عملیات")

        Catch ex As Exception
            Dim str As String = ""
            str = "خطا در ایجاد فایل مربوط به تنظیمات اتصال به پایگاه داده" & vbCrLf & vbCrLf
            str += ex.Message
            MsgBox(str, MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxRight, "خطا")
        Finally
            Me.Enabled = True
        End Try
    End Sub


    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub Get_SqlServerInstances()
        Try
            Me.Enabled = False
            cboSqlServerInstances.Enabled = False
            cboSqlServerInstances.Items.Clear()
            ' "." is added first, so there is always a local entry to select at index 0, even when
            ' the enumeration returns no rows.
            cboSqlServerInstances.Items.Add(".")

            Dim instance As Data.Sql.SqlDataSourceEnumerator = Data.Sql.SqlDataSourceEnumerator.Instance
            Dim table As Data.DataTable = instance.GetDataSources()

            Dim row As Data.DataRow
            For Each row In table.Rows
                Dim ServerStr As String = ""

                Dim SqlName As String = row("ServerName").ToString
                Dim InstanceName As String = row("InstanceName").ToString

                ' For example, ServerName "PC1" with InstanceName "SQLEXPRESS" becomes
                ' "PC1\SQLEXPRESS", while an empty or blank InstanceName gives just "PC1".
                If InstanceName.Trim.Length > 0 Then
                    ServerStr = SqlName & "\" & InstanceName
                Else
                    ServerStr = SqlName
                End If

                cboSqlServerInstances.Items.Add(ServerStr)
            Next

            table.Dispose()
            instance = Nothing

            ' Index 0 is the "." entry added above.
            cboSqlServerInstances.SelectedIndex = 0

        Catch ex As Exception
            Dim str As String = ""
            str = "خطا در بازیابی اسامی سرورهای پایگاه داده" & vbCrLf & vbCrLf
            str += ex.Message
            MsgBox(str, MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxRight, "خطا")
        Finally
            cboSqlServerInstances.Enabled = True
            Me.Enabled = True
        End Try
    End Sub
End Class
