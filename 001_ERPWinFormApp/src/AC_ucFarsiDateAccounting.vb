Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports WelmeviaLibrary
Imports WelmeviaLibrary.FarsiDate

Public Class AC_ucFarsiDateAccounting

    ''' <summary>
    ''' The start-date picker; the host form assigns it and this control's four menu items write
    ''' into it, alongside the end-date picker below.
    ''' </summary>
    Private ucFarsiDate1_ As MelriRia.ucFarsiDate
    Private ucFarsiDate2_ As MelriRia.ucFarsiDate


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Until the host assigns both pickers, every menu item returns before changing anything or
    ''' raising Action_Completed.
    ''' </summary>
    Public Property ucFarsiDate1() As MelriRia.ucFarsiDate
        Get
            Return ucFarsiDate1_
        End Get
        Set(ByVal value As MelriRia.ucFarsiDate)
            ucFarsiDate1_ = value
        End Set
    End Property


    Public Property ucFarsiDate2() As MelriRia.ucFarsiDate
        Get
            Return ucFarsiDate2_
        End Get
        Set(ByVal value As MelriRia.ucFarsiDate)
            ucFarsiDate2_ = value
        End Set
    End Property


    ''' <summary>
    ''' A click on the main button only opens its dropdown; the four menu items do the actual work.
    ''' </summary>
    Private Sub btnSelectFDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectFDate.Click
        btnSelectFDate.Expanded = True
    End Sub

#Region "Action Completed"
    ''' <summary>
    ''' Listeners get no arguments, so they must read the new range from the two pickers themselves.
    ''' </summary>
    Public Delegate Sub Action_CompletedEventHandler()
    ''' <summary>
    ''' Raised only after both pickers have been written; any early return skips it.
    ''' </summary>
    Public Event Action_Completed As Action_CompletedEventHandler

#End Region

    Private Sub btnDoreMali_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDoreMali.Click
        If IsNothing(Me.ucFarsiDate1_) = True Then Return
        If IsNothing(Me.ucFarsiDate2_) = True Then Return

        ' The start and end of the current financial year come from values held outside this
        ' class.
        Me.ucFarsiDate1_.Value = CurrentFinancialYearInfo_.FDateStart
        Me.ucFarsiDate2_.Value = CurrentFinancialYearInfo_.FDateEnd

        RaiseEvent Action_Completed()
    End Sub

    Private Sub btnToday_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToday.Click
        If IsNothing(Me.ucFarsiDate1_) = True Then Return
        If IsNothing(Me.ucFarsiDate2_) = True Then Return

        ' Both pickers get the same value, so the range covers a single day.
        Me.ucFarsiDate1_.Value = strFarsiDate
        Me.ucFarsiDate2_.Value = strFarsiDate
        RaiseEvent Action_Completed()
    End Sub

    Private Sub btnNextDay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextDay.Click
        If IsNothing(Me.ucFarsiDate1_) = True Then Return
        If IsNothing(Me.ucFarsiDate2_) = True Then Return

        ' The step starts from the start picker only; whatever the end picker held is discarded,
        ' so a multi-day range collapses to one day.
        Dim tmp_Old_Date As String = Me.ucFarsiDate1_.Value
        ' A non-empty result from Test_Date ends the handler, leaving both pickers unchanged and
        ' raising no event.
        If Test_Date(tmp_Old_Date) <> "" Then Exit Sub
        Dim tmp_New_Date As String
        ' The Persian date is converted to a Gregorian string, parsed, moved one day and converted
        ' back, so month and year rollover is left to DateTime arithmetic.
        tmp_New_Date = FarsiDate.Fa_Date(DateAdd(DateInterval.Day, 1, CDate(En_Date(tmp_Old_Date))))

        Me.ucFarsiDate1_.Value = tmp_New_Date
        Me.ucFarsiDate2_.Value = tmp_New_Date
        RaiseEvent Action_Completed()
    End Sub

    Private Sub btnPreviousDay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreviousDay.Click
        If IsNothing(Me.ucFarsiDate1_) = True Then Return
        If IsNothing(Me.ucFarsiDate2_) = True Then Return

        Dim tmp_Old_Date As String = Me.ucFarsiDate1_.Value
        If Test_Date(tmp_Old_Date) <> "" Then Exit Sub
        Dim tmp_New_Date As String
        ' Same round trip as the next-day step, with -1 days.
        tmp_New_Date = FarsiDate.Fa_Date(DateAdd(DateInterval.Day, -1, CDate(En_Date(tmp_Old_Date))))

        Me.ucFarsiDate1_.Value = tmp_New_Date
        Me.ucFarsiDate2_.Value = tmp_New_Date
        RaiseEvent Action_Completed()
    End Sub

    ''' <summary>
    ''' Captions and layout direction follow PublicVariables.CurrentLanguage; call this again after
    ''' the language changes.
    ''' </summary>
    Public Sub ApplyLanguage()
        Try

            Select Case PublicVariables.CurrentLanguage
                Case ERP_Common.Enums.Language.Persian
                    Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
                    Me.btnSelectFDate.Text = "انتخاب تاریخ"

                    Me.btnDoreMali.Text = "کل دوره مالی"
                    Me.btnToday.Text = "امروز"
                    Me.btnNextDay.Text = "یک روز بعد"
                    Me.btnPreviousDay.Text = "یک روز قبل"


                Case ERP_Common.Enums.Language.English
                    Me.RightToLeft = System.Windows.Forms.RightToLeft.No
                    Me.btnSelectFDate.Text = "Select Date"
                    Me.btnDoreMali.Text = "Financial period"
                    Me.btnToday.Text = "Today"
                    Me.btnNextDay.Text = "The next day"
                    Me.btnPreviousDay.Text = "One day ago"

                Case ERP_Common.Enums.Language.Arabic

                    Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
                    Me.btnSelectFDate.Text = "حدد التاريخ"
                    Me.btnDoreMali.Text = "الفترة المالية"
                    Me.btnToday.Text = "اليوم"
                    Me.btnNextDay.Text = "في اليوم التالي"
                    Me.btnPreviousDay.Text = "قبل يوم واحد"


                ' Any other language leaves the current captions and direction unchanged.
                Case Else

            End Select
        Catch ex As Exception

        End Try


    End Sub


End Class
