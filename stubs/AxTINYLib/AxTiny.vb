' Stand-in for AxTINYLib.AxTiny, the ActiveX control of the TINY licence lock device, which can't be
' had (there is no COM and no lock device here). It is a licence check: this plain control can be
' placed on a form and finds no lock. It has only the members the login form's designer sets; the
' saved ActiveX state is kept and not read.
Namespace AxTINYLib

    Public Class AxTiny
        Inherits Control
        Implements ComponentModel.ISupportInitialize

        ''' <summary>The control's saved ActiveX state from the form's resources; kept only.</summary>
        Public Property OcxState As AxHost.State

        Public Sub BeginInit() Implements ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ComponentModel.ISupportInitialize.EndInit
        End Sub

    End Class

End Namespace
