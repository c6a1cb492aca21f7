Imports ERP_DatabaseLayer.General

Namespace Banking
Public Class BankingImages
    Private Const BN_Account_Signs As String = "\BN_Account_Signs\"
    ''' <summary>
    ''' Reads the banking image base path from app settings on every access and appends a folder
    ''' name that has leading and trailing backslashes, so a base of "D:\Img" gives
    ''' "D:\Img\BN_Account_Signs\", ready for a file name.
    ''' </summary>
    Public ReadOnly Property BN_Account_Signs_Folder()
        Get
            Dim objGN_AppSetting As New GN_AppSetting
            Dim sImageBN_ImagesAmir As String = objGN_AppSetting.Get_BankingImagePath

            sImageBN_ImagesAmir = sImageBN_ImagesAmir & BN_Account_Signs

            Return sImageBN_ImagesAmir
        End Get
    End Property

    Private Const BN_Customer_Pics As String = "\BN_Customer_Pics\"
    ''' <summary>
    ''' Built the same way from the same base path, so both folders sit side by side under it.
    ''' </summary>
    Public ReadOnly Property BN_Customer_Pics_Folder()
        Get
            Dim objGN_AppSetting As New GN_AppSetting
            Dim sImageBN_ImagesAmir As String = objGN_AppSetting.Get_BankingImagePath

            sImageBN_ImagesAmir = sImageBN_ImagesAmir & BN_Customer_Pics

            Return sImageBN_ImagesAmir
        End Get
    End Property


End Class
End Namespace
