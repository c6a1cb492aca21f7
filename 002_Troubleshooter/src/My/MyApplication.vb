' Handles application-wide events of the Visual Basic application framework, and the startup
' handler does nothing.
Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup

        End Sub

        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            MsgBox("SR_WinApp:Application_UnhandledException" & vbCrLf & e.Exception.Message, MsgBoxStyle.Exclamation)
            ' Keeps the application running after the message is shown instead of closing it.
            e.ExitApplication = False
        End Sub

    End Class

End Namespace
