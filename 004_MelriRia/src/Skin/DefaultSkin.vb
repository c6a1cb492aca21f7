' Holds the process-wide skin choice, starting at DefaultSkin.
Namespace Skin


    Public Class DefaultSkin

        Public Shared ActiveSkinName As SkinName = SkinName.DefaultSkin
        Public Enum SkinName
            DefaultSkin = 0
            ChortkehSkin = 1
        End Enum
    End Class
End Namespace
