''' <summary>
''' The program's state shared by every part: the connection strings (filled at start from
''' CnString.txt, which the Troubleshooter writes), the signed-in user, the chosen company and
''' financial year, the language and brand, and the shared error.
''' </summary>
Public Module PublicVariables
    Public CnString As String = ""
    Public CnStringFileDB As String = ""
    Public CnCommandTimeout As Integer = 2000

    Public Err_ As New AppErrors

    Public CurrentUserInfo_ As New PublicClasses.UserInfo
    Public CurrentCompanyInfo_ As New PublicClasses.CompanyInfo
    Public CurrentFinancialYearInfo_ As New PublicClasses.FinancialYearInfo
    Public AppUserSettings_ As New PublicClasses.AppUserSettings

    Public CurrentLanguage As Enums.Language = Enums.Language.Farsi
    Public CurrentBrand As Enums.Brands = Enums.Brands.Fendebex

    ''' <summary>Serial the licence lock is asked for (TSNC.Is_TSN_Exist).</summary>
    Public TLSN As String = ""
    ''' <summary>Farsi date (yyyy/mm/dd) read from the database server at start.</summary>
    Public FDate_Server As String = ""
    ''' <summary>Number of documents of the company, counted against the free edition's limit.</summary>
    Public Count_DocH_For_FreeVersionMaximumCheck As Integer = 0
End Module
