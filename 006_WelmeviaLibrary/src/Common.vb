''' <summary>
''' Time and keyboard helpers. The members stand in the nested class Common (reached as
''' WelmeviaLibrary.Common.Common), and MyFormatTime also on this class (WelmeviaLibrary.Common).
''' Common is a class here, not a namespace, so that "Common.Common.MyFormatTime" still binds in
''' files that also import ERP_Common, whose namespace Common holds a module Common.
''' </summary>
Public NotInheritable Class Common

    ''' <summary>The time now, "HH:mm:ss" on the 24-hour clock.</summary>
    Public Shared Function MyFormatTime() As String
        Return Common.MyFormatTime()
    End Function

    Public NotInheritable Class Common

        ''' <summary>The time now, "HH:mm:ss" on the 24-hour clock.</summary>
        Public Shared Function MyFormatTime() As String
            Return Date.Now.ToString("HH:mm:ss", CultureInfo.InvariantCulture)
        End Function

        ''' <summary>Switches the keyboard to the first installed Persian input language.</summary>
        Public Shared Sub Set_Application_CurrentLanguageToFarsi()
            Set_InputLanguage("fa")
        End Sub

        ''' <summary>Switches the keyboard to the first installed English input language.</summary>
        Public Shared Sub Set_Application_CurrentLanguageToEnglish()
            Set_InputLanguage("en")
        End Sub

        Private Shared Sub Set_InputLanguage(ByVal Language_ As String)
            For Each InputLanguage_ As InputLanguage In InputLanguage.InstalledInputLanguages
                If InputLanguage_.Culture.TwoLetterISOLanguageName = Language_ Then
                    InputLanguage.CurrentInputLanguage = InputLanguage_
                    Exit Sub
                End If
            Next
        End Sub

    End Class

End Class
