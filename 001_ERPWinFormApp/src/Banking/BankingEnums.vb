Namespace Banking
    ''' <summary>
    ''' RowIDs of the fixed rows of BN_Fix_AccountType2 (the account's owner kind) that the new
    ''' account screen tests in its selector's selectedID_Changed handler.
    ''' </summary>
    Public Enum BN_AccountType2
        Personal_1 = 1
        Legal_2 = 2
        OtherIncome_3 = 3
    End Enum

    ''' <summary>
    ''' RowIDs of the fixed rows of BN_Fix_LegalAccountType that the new account screen tests.
    ''' </summary>
    Public Enum BN_LegalAccountType
        Company_1 = 1
        Noncompany_2 = 2
    End Enum
End Namespace
