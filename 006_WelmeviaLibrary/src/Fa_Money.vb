''' <summary>Amounts written in Persian words, as cheques and receipts print them.</summary>
Public NotInheritable Class Fa_Money

    Private Shared ReadOnly Ones_ As String() = {"", "یک", "دو", "سه", "چهار", "پنج", "شش", "هفت", "هشت", "نه", _
                                                 "ده", "یازده", "دوازده", "سیزده", "چهارده", "پانزده", "شانزده", "هفده", "هجده", "نوزده"}
    Private Shared ReadOnly Tens_ As String() = {"", "", "بیست", "سی", "چهل", "پنجاه", "شصت", "هفتاد", "هشتاد", "نود"}
    Private Shared ReadOnly Hundreds_ As String() = {"", "صد", "دویست", "سیصد", "چهارصد", "پانصد", "ششصد", "هفتصد", "هشتصد", "نهصد"}
    Private Shared ReadOnly Scales_ As String() = {"", "هزار", "میلیون", "میلیارد", "تریلیون", "کوادریلیون", "کوینتیلیون"}

    ''' <summary>
    ''' The whole part of Money_ in words: "1,250,000" gives "یک میلیون و دویست و پنجاه هزار".
    ''' Separators and Persian digits are read; text that is no number gives "".
    ''' </summary>
    Public Shared Function Fa_Money(ByVal Money_ As String) As String
        If Money_ Is Nothing OrElse Money_.Trim = "" Then Return ""
        Dim Value_ As Decimal = WelmeviaValidation.Validating.GetNumericValue(Money_, Decimal.MinValue)
        If Value_ = Decimal.MinValue Then Return ""
        Return Number_Words(Decimal.Truncate(Value_))
    End Function

    ''' <summary>A whole number in Persian words; 0 gives "صفر", a negative number starts with "منفی".</summary>
    Friend Shared Function Number_Words(ByVal Number_ As Decimal) As String
        If Number_ = 0D Then Return "صفر"
        If Number_ < 0D Then Return "منفی " & Number_Words(-Number_)
        Dim Parts_ As New List(Of String)
        Dim Scale_ As Integer = 0
        While Number_ > 0D
            Dim Group_ As Integer = CInt(Number_ Mod 1000D)
            If Group_ > 0 Then
                Dim Words_ As String = Group_Words(Group_)
                If Scales_(Scale_) <> "" Then Words_ &= " " & Scales_(Scale_)
                Parts_.Insert(0, Words_)
            End If
            Number_ = Decimal.Truncate(Number_ / 1000D)
            Scale_ += 1
        End While
        Return String.Join(" و ", Parts_)
    End Function

    ''' <summary>1 to 999 in words.</summary>
    Private Shared Function Group_Words(ByVal Group_ As Integer) As String
        Dim Parts_ As New List(Of String)
        If Group_ >= 100 Then Parts_.Add(Hundreds_(Group_ \ 100))
        Dim Rest_ As Integer = Group_ Mod 100
        If Rest_ >= 20 Then
            Parts_.Add(Tens_(Rest_ \ 10))
            If Rest_ Mod 10 > 0 Then Parts_.Add(Ones_(Rest_ Mod 10))
        ElseIf Rest_ > 0 Then
            Parts_.Add(Ones_(Rest_))
        End If
        Return String.Join(" و ", Parts_)
    End Function

End Class
