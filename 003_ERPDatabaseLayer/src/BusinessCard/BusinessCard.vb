' Declares an empty BusinessCard class inside the BusinessCard namespace; it has no members yet.
Namespace BusinessCard
Public Class BusinessCard
End Class
End Namespace
