''' <summary>
''' Answers the message boxes that a screen shows while a test drives it, as a user would close
''' them, and keeps their captions and texts for the test to check.
''' </summary>
Public Class Dialogs
    Implements IDisposable

    Public ReadOnly Shown As New List(Of String)
    ''' <summary>Modal screens that the test fills itself, by type: the next one of each type is handed to its action and left open.</summary>
    Public ReadOnly Screens As New Dictionary(Of Type, Action(Of Form))
    Private ReadOnly Filled As New HashSet(Of Form)
    Private ReadOnly Owner As Form
    Private WithEvents Tick As New Timer With {.Interval = 100}

    Public Sub New(Optional ByVal Owner As Form = Nothing)
        Me.Owner = Owner
        Tick.Start()
    End Sub

    Private Sub Tick_Tick(sender As Object, e As EventArgs) Handles Tick.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f Is Owner OrElse Not f.Modal OrElse Filled.Contains(f) Then Continue For
            Dim fill As Action(Of Form) = Nothing
            If Screens.TryGetValue(f.GetType(), fill) Then
                Screens.Remove(f.GetType())
                Filled.Add(f)
                ' Filled after this tick returns: the timer does not tick again while its handler
                ' runs, and the screen may show a message box.
                Dim screen = f
                f.BeginInvoke(New MethodInvoker(Sub() fill(screen)))
                Continue For
            End If
            Dim textField = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Shown.Add(f.Text & ": " & If(textField Is Nothing, "", CStr(textField.GetValue(f))))
            f.DialogResult = DialogResult.OK
            f.Close()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Tick.Dispose()
    End Sub
End Class
