''' <summary>Checks of what a user typed, each showing its own message when asked.</summary>
Public NotInheritable Class Validation

    ''' <summary>
    ''' True for a mobile number as it is dialled at home: 11 digits starting with 09
    ''' (09121234567; Persian or Arabic digits count). Otherwise False, with a message when
    ''' IsShowErrMsg_ is True.
    ''' </summary>
    Public Shared Function IsMobileNumber(ByVal Text_ As String, ByVal IsShowErrMsg_ As Boolean) As Boolean
        Dim Digits_ As New StringBuilder
        For Each Char_ As Char In If(Text_, "").Trim
            Digits_.Append(If(Char.IsDigit(Char_), ChrW(AscW("0"c) + CInt(Char.GetNumericValue(Char_))), Char_))
        Next
        If System.Text.RegularExpressions.Regex.IsMatch(Digits_.ToString, "^09[0-9]{9}$") Then Return True
        If IsShowErrMsg_ Then Msg.Err("شماره تلفن همراه معتبر نیست" & vbCrLf & "شماره همراه یازده رقم است و با 09 آغاز می شود", "خطا")
        Return False
    End Function

End Class
