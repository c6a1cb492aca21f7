''' <summary>
''' The shared error of the program (PublicVariables.Err_): a data layer routine that fails fills
''' ErrDesc, ErrNumber and ErrRutine, and the form that called it shows the error with MsgErr.
''' </summary>
Public Class AppErrors
    Public ErrDesc As String = ""
    Public ErrNumber As String = ""
    Public ErrRutine As String = ""

    ''' <summary>True while an error is recorded, that is until ClearErr.</summary>
    Public ReadOnly Property IsErr As Boolean
        Get
            Return ErrDesc <> "" OrElse ErrNumber <> "" OrElse ErrRutine <> ""
        End Get
    End Property

    Public Sub ClearErr()
        ErrDesc = ""
        ErrNumber = ""
        ErrRutine = ""
    End Sub

    ''' <summary>Shows the recorded error to the user.</summary>
    Public Sub MsgErr()
        Dim Text_ As String = ErrDesc
        If ErrRutine <> "" Then Text_ &= vbCrLf & vbCrLf & ErrRutine
        If ErrNumber <> "" Then Text_ &= vbCrLf & ErrNumber
        MessageBox.Show(Text_, "خطا", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign Or MessageBoxOptions.RtlReading)
    End Sub

    ''' <summary>Raises the recorded error to the caller as an exception.</summary>
    Public Sub RaiseError()
        Throw New ApplicationException(ErrDesc & If(ErrRutine <> "", " (" & ErrRutine & ")", ""))
    End Sub
End Class
