Namespace My

    ''' <summary>
    ''' The program's start: reads the connection string the Troubleshooter wrote (CnString.txt in
    ''' the working directory) before the first query and opens the login form, which hands on to
    ''' the company choice and the main window. The program runs until its last form closes.
    ''' </summary>
    Partial Friend Class MyApplication

        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterAllFormsClose
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.ERP_WinFormApp.SC_FrmLogin
        End Sub

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Global.Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            If System.IO.File.Exists("CnString.txt") Then
                ERP_Common.PublicVariables.CnString = System.IO.File.ReadAllText("CnString.txt").Trim()
            End If
        End Sub

    End Class

End Namespace
