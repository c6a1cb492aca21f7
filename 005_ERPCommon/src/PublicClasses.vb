''' <summary>Records held in PublicVariables.</summary>
Public Class PublicClasses
    ''' <summary>
    ''' The signed-in user's record. PublicVariables creates one at start, so until a login fills
    ''' it, RowID is -1, the names are empty, and IsAdmin and IsActive are False.
    ''' </summary>
    Public Class UserInfo
        Public RowID As Long = -1
        Public RowName As String = ""
        Public RowDesc As String = ""
        Public UserLoginName As String = ""
        Public IsAdmin As Boolean = False
        Public IsActive As Boolean = False
    End Class

    ''' <summary>
    ''' The chosen company. PublicVariables.CurrentCompanyInfo_ keeps RowID -1 and empty names until
    ''' a company is set.
    ''' </summary>
    Public Class CompanyInfo
        Public RowID As Long = -1
        Public RowName As String = ""
        Public RowDesc As String = ""
    End Class

    ''' <summary>
    ''' The chosen financial year. FDateStart and FDateEnd hold its bounds as text and stay empty
    ''' until a year is set.
    ''' </summary>
    Public Class FinancialYearInfo
        Public RowID As Long = -1
        Public RowName As String = ""
        Public RowDesc As String = ""
        Public FDateStart As String = ""
        Public FDateEnd As String = ""
    End Class

    ''' <summary>The signed-in user's settings (SC_AppUserSettings), loaded after login.</summary>
    Public Class AppUserSettings
        ''' <summary>
        ''' Every flag starts False, so each automatic step and each follow-up form stays off until
        ''' the loaded settings turn it on.
        ''' </summary>
        Public AutomaticSettelAfterSale As Boolean = False
        Public AutomaticSettelAfterSaleReturn As Boolean = False
        Public AutomaticSummurizeWhDocD As Boolean = False
        Public InvoicePrintPreview As Boolean = False
        Public MsgboxAlarmIfNotFoundGood As Boolean = False
        Public QuestionBeforeDeleteWhDocD As Boolean = False
        Public ShowChequeFormAfterPurchase As Boolean = False
        Public ShowChequeFormAfterPurchaseReturn As Boolean = False
        Public ShowChequeFormAfterSale As Boolean = False
        Public ShowChequeFormAfterSaleReturn As Boolean = False
        Public ShowSettleFormAfterPurchase As Boolean = False
        Public ShowSettleFormAfterPurchaseReturn As Boolean = False
        Public ShowSettleFormAfterSale As Boolean = False
        Public ShowSettleFormAfterSaleReturn As Boolean = False
        Public VocalAlarmIfNotFoundGood As Boolean = False
        Public ShowSettleWithCardReaderFormAfterSale As Boolean = False
        Public ShowSettleWithCardReaderFormAfterSaleReturn As Boolean = False
        Public ShowSettleWithCardReaderFormAfterPurchase As Boolean = False
        Public ShowSettleWithCardReaderFormAfterPurchaseReturn As Boolean = False
        Public IsSaveSearchFDate As Boolean = False
        Public DefaultFix_Reports_ID As Integer = 4
        ''' <summary>
        ''' PrintCount starts at one copy.
        ''' </summary>
        Public PrintCount As Integer = 1
        ''' <summary>
        ''' Coffer_ID starts at -1, the same value the RowID fields start with before a row is set.
        ''' </summary>
        Public Coffer_ID As Long = -1
    End Class
End Class
