Namespace Common
    ''' <summary>Helpers shared by the data layer and the forms.</summary>
    Public Module Common

        ''' <summary>
        ''' The form of a row code that sorts as text in the order of the codes: the code, trimmed,
        ''' left-padded with zeros to Length_ characters ("12", 10 gives "0000000012"). A code that
        ''' is already Length_ characters or longer is returned trimmed.
        ''' </summary>
        Public Function GetRowCodeSort(ByVal RowCode_ As String, ByVal Length_ As Integer) As String
            Dim Code_ As String = If(RowCode_, "").Trim
            If Code_.Length >= Length_ Then Return Code_
            Return Code_.PadLeft(Length_, "0"c)
        End Function

        ''' <summary>Number of days of a month of the Persian (Farsi) calendar: 31, 30, or 29/30 for Esfand.</summary>
        Public Function Get_Month_DaysCount(ByVal Month_ As Integer, ByVal Year_ As Integer) As Integer
            Return New System.Globalization.PersianCalendar().GetDaysInMonth(Year_, Month_)
        End Function

        ''' <summary>
        ''' The deposit identifier of an account for Bank Mellat: the digits of the number followed by
        ''' a check digit. The digits are weighted from the right 2, 3, 4, 5, 6, 7, 2, 3, ...; the
        ''' sum is taken modulo 11, and a remainder of 0 or 1 gives check digit 0, any other
        ''' remainder r gives 11 - r.
        ''' </summary>
        Public Function Create_Shenase_Mellat(ByVal Number_ As Double) As String
            Dim Digits_ As String = Math.Truncate(Math.Abs(Number_)).ToString("0", Globalization.CultureInfo.InvariantCulture)
            Dim Sum_ As Integer = 0
            Dim Weight_ As Integer = 2
            For i As Integer = Digits_.Length - 1 To 0 Step -1
                Sum_ += (AscW(Digits_(i)) - AscW("0"c)) * Weight_
                Weight_ = If(Weight_ = 7, 2, Weight_ + 1)
            Next
            Dim Remain_ As Integer = Sum_ Mod 11
            Dim Check_ As Integer = If(Remain_ < 2, 0, 11 - Remain_)
            Return Digits_ & Check_.ToString
        End Function

        ''' <summary>
        ''' True when NewVersion_ is a later version than CurrentVersion_ (dotted numbers compared
        ''' part by part: "1.2.10" is later than "1.2.9"). Text that is not a version gives False.
        ''' </summary>
        Public Function CompareVersion_IsGreaterThan(ByVal CurrentVersion_ As String, ByVal NewVersion_ As String) As Boolean
            Dim Current_ As Version = Nothing
            Dim New_ As Version = Nothing
            If Not Version.TryParse(If(CurrentVersion_, "").Trim, Current_) Then Return False
            If Not Version.TryParse(If(NewVersion_, "").Trim, New_) Then Return False
            Return New_ > Current_
        End Function

        ''' <summary>The text at Url_, or "" when it cannot be read.</summary>
        Public Function GetDataFromInternet(ByVal Url_ As String) As String
            Try
                Using Client_ As New System.Net.WebClient
                    Client_.Encoding = System.Text.Encoding.UTF8
                    Return Client_.DownloadString(Url_)
                End Using
            Catch ex As Exception
                Return ""
            End Try
        End Function

    End Module
End Namespace
