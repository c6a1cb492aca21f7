Imports System.Runtime.CompilerServices
Imports WelmeviaLibrary

''' <summary>
''' String extensions for search text. Each one first passes its input through GetStringValue with
''' an empty default. VB's Replace returns Nothing for a zero-length string, so the Length &gt; 0
''' checks keep an empty input as an empty string.
''' </summary>
Module ExtensionMethods

    ''' <summary>
    ''' یعنی برای جایگزین کردن ي و ك عربی به ی و ک فارسی
    ''' </summary>
    <Extension()> _
    Public Function ToFarsi(ByVal value_ As String) As String
        Dim ReturnValue As String
        ReturnValue = WelmeviaValidation.Validating.GetStringValue(value_, "")

        If ReturnValue.Length > 0 Then
            ReturnValue = Replace(ReturnValue, "ي", "ی")
            ReturnValue = Replace(ReturnValue, "ك", "ک")
        End If
        Return ReturnValue
    End Function

    ''' <summary>
    ''' یعنی برای جایگزین کردن ي عربی به ی فارسی
    ''' </summary>
    <Extension()> _
    Public Function ToFarsi2(ByVal value_ As String) As String
        Dim ReturnValue As String
        ReturnValue = WelmeviaValidation.Validating.GetStringValue(value_, "")

        If ReturnValue.Length > 0 Then
            ReturnValue = Replace(ReturnValue, "ي", "ی")
        End If
        Return ReturnValue
    End Function

    ''' <summary>
    ''' یعنی برای جایگزین کردن ك عربی به ک فارسی
    ''' </summary>
    <Extension()> _
    Public Function ToFarsi3(ByVal value_ As String) As String
        Dim ReturnValue As String
        ReturnValue = WelmeviaValidation.Validating.GetStringValue(value_, "")

        If ReturnValue.Length > 0 Then
            ReturnValue = Replace(ReturnValue, "ك", "ک")
        End If
        Return ReturnValue
    End Function

    ''' <summary>
    ''' یعنی برای جایگزین کردن ی و ک فارسی به ي و ك عربی
    ''' </summary>
    <Extension()> _
    Public Function ToArabic(ByVal value_ As String) As String
        ' Inverse of ToFarsi. A round trip does not restore a string that already mixed both
        ' letter forms.
        Dim ReturnValue As String
        ReturnValue = WelmeviaValidation.Validating.GetStringValue(value_, "")

        If ReturnValue.Length > 0 Then
            ReturnValue = Replace(ReturnValue, "ی", "ي")
            ReturnValue = Replace(ReturnValue, "ک", "ك")
        End If
        Return ReturnValue
    End Function

    <Extension()> _
    Public Function ToArabic2(ByVal value_ As String) As String
        Dim ReturnValue As String
        ReturnValue = WelmeviaValidation.Validating.GetStringValue(value_, "")

        If ReturnValue.Length > 0 Then
            ReturnValue = Replace(ReturnValue, "ی", "ي")
        End If
        Return ReturnValue
    End Function

    <Extension()> _
    Public Function ToArabic3(ByVal value_ As String) As String
        Dim ReturnValue As String
        ReturnValue = WelmeviaValidation.Validating.GetStringValue(value_, "")

        If ReturnValue.Length > 0 Then
            ReturnValue = Replace(ReturnValue, "ک", "ك")
        End If
        Return ReturnValue
    End Function

    ''' <summary>
    ''' خاصیتی برای جایگزین کردن فاصله ها یا همان اسپیس ها با یک درصد 
    ''' </summary>
    <Extension()> _
    Public Function ToSmartSearch(ByVal value_ As String) As String
        Dim ReturnValue As String
        ReturnValue = WelmeviaValidation.Validating.GetStringValue(value_, "")

        If ReturnValue.Length > 0 Then
            ' Each space becomes one %, so "a  b" gives "a%%b". In a LIKE pattern % matches any
            ' run of characters. Call RemoveExtraBlank first to get one % per gap.
            ReturnValue = Replace(ReturnValue, " ", "%")
        End If
        Return ReturnValue
    End Function

    ''' <summary>
    ''' خاصیتی برای حذف فاصله های زائد بین کلمات یعنی بیشتر از یک .
    ''' به عبارت دیگر، اسپیس های زائد متوالی را برمیدارد فقط اسپیس همان کلمه
    ''' را رها میکند
    ''' </summary>
    <Extension()> _
    Public Function RemoveExtraBlank(ByVal value_ As String) As String
        ' Collapses runs of the space character only, not tabs, and never trims: "  a   b "
        ' becomes " a b ".
        Dim ReturnValue As String = ""
        value_ = WelmeviaValidation.Validating.GetStringValue(value_, "")

        If value_.Length > 0 Then
            ' Seeding the first character means ReturnValue is never empty inside the loop, which
            ' reads its last character.
            ReturnValue += value_.Substring(0, 1)
        End If

        For i As Integer = 1 To value_.Length - 1
            Dim TempLastCharacterAdded As String = ReturnValue.Substring(ReturnValue.Length - 1, 1)
            Dim TempCurrentCharacter As String = value_.Substring(i, 1)
            Dim TempCurrentCharacterWillBeAdded As String = TempCurrentCharacter

            If TempCurrentCharacter = " " And TempLastCharacterAdded = " " Then
                TempCurrentCharacterWillBeAdded = ""
            End If

            ReturnValue += TempCurrentCharacterWillBeAdded
        Next

        Return ReturnValue
    End Function

End Module
