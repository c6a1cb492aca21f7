''' <summary>
''' Licence check of each module (accounting, treasury, workflow, warehouse, purchase, sale,
''' banking). The modules bought are read from the licence lock; this build has no lock reader, so
''' the lock is never found and every module check answers False, as a program without its lock.
''' </summary>
Public Class GetSysCode

    Public Shared Function GetSySCode_AC() As Boolean
        Return IsModuleInLock("AC")
    End Function

    Public Shared Function GetSySCode_TR() As Boolean
        Return IsModuleInLock("TR")
    End Function

    Public Shared Function GetSySCode_WF() As Boolean
        Return IsModuleInLock("WF")
    End Function

    Public Shared Function GetSySCode_WH() As Boolean
        Return IsModuleInLock("WH")
    End Function

    Public Shared Function GetSySCode_PR() As Boolean
        Return IsModuleInLock("PR")
    End Function

    Public Shared Function GetSySCode_SL() As Boolean
        Return IsModuleInLock("SL")
    End Function

    Public Shared Function GetSySCode_BN() As Boolean
        Return IsModuleInLock("BN")
    End Function

    ''' <summary>No licence lock is present, so no module is licensed.</summary>
    Private Shared Function IsModuleInLock(ByVal Module_ As String) As Boolean
        Return False
    End Function

End Class
