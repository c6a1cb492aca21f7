''' <summary>
''' Solar Hijri (Persian calendar) dates. A Farsi date is the text yyyy/mm/dd with a four-digit
''' year and two-digit month and day, so that dates compare as text and cut by position.
''' A module, so that files importing WelmeviaLibrary reach strFarsiDate unqualified.
''' </summary>
Public Module FarsiDate

    Private ReadOnly Calendar_ As New PersianCalendar

    Private ReadOnly MonthNames_ As String() = {"", "فروردین", "اردیبهشت", "خرداد", "تیر", "مرداد", "شهریور", _
                                                "مهر", "آبان", "آذر", "دی", "بهمن", "اسفند"}

    ''' <summary>Today as a Farsi date.</summary>
    Public Function strFarsiDate() As String
        Return Fa_Date(Date.Now)
    End Function

    ''' <summary>The Farsi date of Date_: 2019/10/07 gives "1398/07/15".</summary>
    Public Function Fa_Date(ByVal Date_ As Date) As String
        Return Calendar_.GetYear(Date_).ToString("0000") & "/" & _
               Calendar_.GetMonth(Date_).ToString("00") & "/" & _
               Calendar_.GetDayOfMonth(Date_).ToString("00")
    End Function

    ''' <summary>The Persian name of the weekday of Date_, from "شنبه" (Saturday) to "جمعه" (Friday).</summary>
    Public Function Fa_Day(ByVal Date_ As Date) As String
        Select Case Date_.DayOfWeek
            Case DayOfWeek.Saturday : Return "شنبه"
            Case DayOfWeek.Sunday : Return "یکشنبه"
            Case DayOfWeek.Monday : Return "دوشنبه"
            Case DayOfWeek.Tuesday : Return "سه شنبه"
            Case DayOfWeek.Wednesday : Return "چهارشنبه"
            Case DayOfWeek.Thursday : Return "پنجشنبه"
            Case Else : Return "جمعه"
        End Select
    End Function

    ''' <summary>The Gregorian date of a Farsi date: "1398/07/15" gives 2019/10/07. A text that is no date throws.</summary>
    Public Function En_Date(ByVal FDate_ As String) As Date
        Dim Parts_ As String() = FDate_.Trim.Split("/"c)
        If Parts_.Length <> 3 Then Throw New FormatException("تاریخ صحیح نمی باشد : " & FDate_)
        Return Calendar_.ToDateTime(CInt(Parts_(0)), CInt(Parts_(1)), CInt(Parts_(2)), 0, 0, 0, 0)
    End Function

    ''' <summary>
    ''' "" when FDate_ is a whole Farsi date in the form yyyy/mm/dd that the calendar holds,
    ''' otherwise the message that tells what is wrong.
    ''' </summary>
    Public Function Test_Date(ByVal FDate_ As String) As String
        If FDate_ Is Nothing OrElse FDate_.Replace("/", "").Trim = "" Then Return "تاریخ را وارد کنید"
        If Not System.Text.RegularExpressions.Regex.IsMatch(FDate_, "^\d{4}/\d{2}/\d{2}$") Then
            Return "تاریخ صحیح نمی باشد" & vbCrLf & "تاریخ را به شکل 1398/07/15 وارد کنید"
        End If
        Dim Year_ As Integer = CInt(FDate_.Substring(0, 4))
        Dim Month_ As Integer = CInt(FDate_.Substring(5, 2))
        Dim Day_ As Integer = CInt(FDate_.Substring(8, 2))
        If Year_ < 1 OrElse Year_ > 9377 Then Return "سال وارد شده صحیح نمی باشد"
        If Month_ < 1 OrElse Month_ > 12 Then Return "ماه وارد شده صحیح نمی باشد"
        If Day_ < 1 OrElse Day_ > Calendar_.GetDaysInMonth(Year_, Month_) Then Return "روز وارد شده صحیح نمی باشد"
        Return ""
    End Function

    ''' <summary>
    ''' True when Time_ is a time of day written HH:mm or HH:mm:ss; otherwise the message names
    ''' Caption_, the field, and False is returned.
    ''' </summary>
    Public Function IS_Time(ByVal Time_ As String, ByVal Caption_ As String) As Boolean
        Dim Match_ = System.Text.RegularExpressions.Regex.Match(If(Time_, "").Trim, "^(\d{1,2}):(\d{2})(:(\d{2}))?$")
        If Match_.Success AndAlso CInt(Match_.Groups(1).Value) < 24 AndAlso CInt(Match_.Groups(2).Value) < 60 AndAlso _
           (Match_.Groups(4).Value = "" OrElse CInt(Match_.Groups(4).Value) < 60) Then
            Return True
        End If
        Msg.Err(Caption_ & " صحیح نمی باشد" & vbCrLf & "زمان را به شکل 14:30 وارد کنید", "خطا")
        Return False
    End Function

    ''' <summary>The Farsi date one month after FDate_; a day past the end of that month falls on its last day.</summary>
    Public Function Add_Month_To_Due_Date(ByVal FDate_ As String) As String
        Return Fa_Date(Calendar_.AddMonths(En_Date(FDate_), 1))
    End Function

    ''' <summary>
    ''' A Farsi date in words, as a cheque writes it: "1398/07/15" gives
    ''' "پانزدهم مهر یک هزار و سیصد و نود و هشت".
    ''' </summary>
    Public Function Get_FDate_Return_Horof(ByVal FDate_ As String) As String
        Dim Date_ As Date = En_Date(FDate_)
        Dim Day_ As Integer = Calendar_.GetDayOfMonth(Date_)
        Return Ordinal_Words(Day_) & " " & MonthNames_(Calendar_.GetMonth(Date_)) & " " & Fa_Money.Number_Words(Calendar_.GetYear(Date_))
    End Function

    ''' <summary>1 gives "یکم", 3 "سوم", 30 "سی ام", 21 "بیست و یکم".</summary>
    Private Function Ordinal_Words(ByVal Number_ As Integer) As String
        Dim Words_ As String = Fa_Money.Number_Words(Number_)
        If Words_.EndsWith("سه") Then Return Words_.Substring(0, Words_.Length - 2) & "سوم"
        If Words_.EndsWith("ی") Then Return Words_ & " ام"
        Return Words_ & "م"
    End Function

End Module
