Namespace WelmeviaValidation

    ''' <summary>
    ''' Reads values from grid cells, data rows and text boxes, and evens out the letters that
    ''' Persian and Arabic keyboards write differently.
    ''' </summary>
    Public Module Validating

        Private Const Farsi_Yeh As Char = ChrW(&H6CC)
        Private Const Farsi_Keheh As Char = ChrW(&H6A9)
        Private Const Arabic_Yeh As Char = ChrW(&H64A)
        Private Const Arabic_AlefMaksura As Char = ChrW(&H649)
        Private Const Arabic_Kaf As Char = ChrW(&H643)

        ''' <summary>
        ''' The value as a number, or DefaultValue_ when it is Nothing, DBNull, empty or not a number.
        ''' Text may hold Persian or Arabic digits and thousands separators ("1,250,000").
        ''' </summary>
        Public Function GetNumericValue(ByVal Value_ As Object, Optional ByVal DefaultValue_ As Decimal = 0D) As Decimal
            If Value_ Is Nothing OrElse IsDBNull(Value_) Then Return DefaultValue_
            If TypeOf Value_ Is String OrElse TypeOf Value_ Is Char Then
                Dim Text_ As New StringBuilder
                For Each Ch_ As Char In CStr(Value_)
                    Select Case AscW(Ch_)
                        Case &H6F0 To &H6F9
                            Text_.Append(ChrW(AscW(Ch_) - &H6F0 + AscW("0"c)))
                        Case &H660 To &H669
                            Text_.Append(ChrW(AscW(Ch_) - &H660 + AscW("0"c)))
                        Case &H66B
                            Text_.Append("."c)
                        Case AscW(","c), &H66C, AscW(" "c)
                        Case Else
                            Text_.Append(Ch_)
                    End Select
                Next
                Dim Result_ As Decimal
                If Decimal.TryParse(Text_.ToString, NumberStyles.Number Or NumberStyles.AllowExponent, CultureInfo.InvariantCulture, Result_) Then
                    Return Result_
                End If
                Return DefaultValue_
            End If
            Try
                Return CDec(Value_)
            Catch Ex As Exception
                Return DefaultValue_
            End Try
        End Function

        ''' <summary>The value as text, or DefaultValue_ when it is Nothing or DBNull.</summary>
        Public Function GetStringValue(ByVal Value_ As Object, Optional ByVal DefaultValue_ As String = "") As String
            If Value_ Is Nothing OrElse IsDBNull(Value_) Then Return DefaultValue_
            Return CStr(Value_)
        End Function

        ''' <summary>
        ''' The value as a Boolean: a Boolean as it is, a number True when not zero, the text
        ''' "True"/"False" or a number. DefaultValue_ for Nothing, DBNull and anything else.
        ''' </summary>
        Public Function GetBooleanValue(ByVal Value_ As Object, Optional ByVal DefaultValue_ As Boolean = False) As Boolean
            If Value_ Is Nothing OrElse IsDBNull(Value_) Then Return DefaultValue_
            If TypeOf Value_ Is Boolean Then Return CBool(Value_)
            If TypeOf Value_ Is String Then
                Dim Result_ As Boolean
                If Boolean.TryParse(CStr(Value_).Trim, Result_) Then Return Result_
                Dim Number_ As Decimal
                If Decimal.TryParse(CStr(Value_).Trim, NumberStyles.Number, CultureInfo.InvariantCulture, Number_) Then Return Number_ <> 0D
                Return DefaultValue_
            End If
            Try
                Return CDec(Value_) <> 0D
            Catch Ex As Exception
                Return DefaultValue_
            End Try
        End Function

        ''' <summary>Text with the Arabic Yeh and Kaf written as the Persian letters.</summary>
        Public Function GetFarsi(ByVal Text_ As String) As String
            If Text_ Is Nothing Then Return ""
            Return Text_.Replace(Arabic_Yeh, Farsi_Yeh).Replace(Arabic_AlefMaksura, Farsi_Yeh).Replace(Arabic_Kaf, Farsi_Keheh)
        End Function

        ''' <summary>Text with Yeh written the Persian way and Kaf left as typed.</summary>
        Public Function GetFarsi2(ByVal Text_ As String) As String
            If Text_ Is Nothing Then Return ""
            Return Text_.Replace(Arabic_Yeh, Farsi_Yeh).Replace(Arabic_AlefMaksura, Farsi_Yeh)
        End Function

        ''' <summary>Text with Kaf written the Persian way and Yeh left as typed.</summary>
        Public Function GetFarsi3(ByVal Text_ As String) As String
            If Text_ Is Nothing Then Return ""
            Return Text_.Replace(Arabic_Kaf, Farsi_Keheh)
        End Function

        ''' <summary>Text with the Persian Yeh and Kaf written as the Arabic letters.</summary>
        Public Function GetArabic(ByVal Text_ As String) As String
            If Text_ Is Nothing Then Return ""
            Return Text_.Replace(Farsi_Yeh, Arabic_Yeh).Replace(Farsi_Keheh, Arabic_Kaf)
        End Function

        ''' <summary>Text with Yeh written the Arabic way and Kaf left as typed.</summary>
        Public Function GetArabic2(ByVal Text_ As String) As String
            If Text_ Is Nothing Then Return ""
            Return Text_.Replace(Farsi_Yeh, Arabic_Yeh)
        End Function

        ''' <summary>Text with Kaf written the Arabic way and Yeh left as typed.</summary>
        Public Function GetArabic3(ByVal Text_ As String) As String
            If Text_ Is Nothing Then Return ""
            Return Text_.Replace(Farsi_Keheh, Arabic_Kaf)
        End Function

        ''' <summary>Text trimmed, with every run of blanks inside it cut to one space.</summary>
        Public Function GetRemoveExtraBlank(ByVal Text_ As String) As String
            If Text_ Is Nothing Then Return ""
            Return System.Text.RegularExpressions.Regex.Replace(Text_, " {2,}", " ").Trim
        End Function

    End Module

End Namespace
