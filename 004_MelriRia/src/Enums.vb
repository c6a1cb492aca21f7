Namespace Enums

    ''' <summary>
    ''' The language the host screen shows its controls in; the screens set it from ERP_Common's
    ''' CurrentLanguage, so the numbers are those of ERP_Common.Enums.Language. Several names of one
    ''' value are the names the screens use for it.
    ''' </summary>
    Public Enum Language
        Persian = 0
        Farsi = 0
        Fa = 0
        Farsi_Language = 0
        FarsiIran = 0
        Parsi = 0
        Persion = 0
        Pharsi = 0
        فارسی = 0
        English = 1
        English_Language = 1
        انگلیسی = 1
        Arabic = 2
        Arabi = 2
        Arabic_Language = 2
        عربی = 2
    End Enum
End Namespace
