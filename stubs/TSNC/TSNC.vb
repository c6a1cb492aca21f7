' Stand-in for the TSNC licence lock library, which can't be had. It is a licence check: there is
' no lock device to reach here, so the stand-in finds no lock and refuses every serial number.
Namespace TSNC

    Public Class TSNC

        ''' <summary>Whether the lock with this serial number is present: never, as no lock is found.</summary>
        Public Shared Function Is_TSN_Exist(ByVal TLSN As String) As Boolean
            Return False
        End Function

    End Class

End Namespace
