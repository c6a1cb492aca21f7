' Lets a host form fill two date controls it assigns with common accounting ranges: the current
' financial year, today, or one day before or after. Each button handler first exits silently if
' either control is unassigned, then writes both controls and raises Action_Completed so the host
' can react, for example by reloading data. The day-stepping handlers read only the first control,
' convert its value to a Date, shift it, and convert it back.
Imports MelriRia

Public Class AC_ucFarsiDateAccounting
#Region "public Propertis"
    ''' <summary>
    ''' Both fields are assigned by the host through the properties; until both are set, every
    ''' preset button does nothing.
    ''' </summary>
    Private ucFarsiDate1_ As ucFarsiDate
    Private ucFarsiDate2_ As ucFarsiDate

#Region "Pubic Part"
    Public Property ucFarsiDate1() As ucFarsiDate
        Get
            Return ucFarsiDate1_
        End Get
        Set(ByVal value As ucFarsiDate)
            ucFarsiDate1_ = value
        End Set
    End Property
    Public Property ucFarsiDate2() As ucFarsiDate
        Get
            Return ucFarsiDate2_
        End Get
        Set(ByVal value As ucFarsiDate)
            ucFarsiDate2_ = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Raised only after both controls have been written, never on an early exit.
    ''' </summary>
    Public Event Action_Completed()

#End Region


    Private Sub btnSelectFDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectFDate.Click
            Me.btnSelectFDate.Expanded = True

    End Sub

    Private Sub btnDoreMali_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDoreMali.Click

        If IsNothing(ucFarsiDate1_) Then
            Exit Sub
        End If

        If IsNothing(ucFarsiDate2_) Then
            Exit Sub
        End If

        ' The range comes from the shared current financial year info, so the result depends on
        ' which year is currently selected.
        ucFarsiDate1_.Value = ERP_Common.PublicVariables.CurrentFinancialYearInfo_.FDateStart
        ucFarsiDate2_.Value = ERP_Common.PublicVariables.CurrentFinancialYearInfo_.FDateEnd
        RaiseEvent Action_Completed()
    End Sub

    Private Sub btnToday_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToday.Click

        If IsNothing(ucFarsiDate1_) Then
            Exit Sub
        End If

        If IsNothing(ucFarsiDate2_) Then
            Exit Sub
        End If

        ucFarsiDate1_.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        ucFarsiDate2_.Value = WelmeviaLibrary.FarsiDate.strFarsiDate
        RaiseEvent Action_Completed()

    End Sub

    Private Sub btnNextDay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextDay.Click
        If IsNothing(ucFarsiDate1_) Then
            Exit Sub
        End If

        If IsNothing(ucFarsiDate2_) Then
            Exit Sub
        End If

        Dim currDate As String = ucFarsiDate1_.Value
        ' An empty result from Test_Date means the date is acceptable; any other text aborts the
        ' step, leaving both controls unchanged and raising no event.
        Dim strTest As String = WelmeviaLibrary.FarsiDate.Test_Date(currDate)
        If strTest <> "" Then
            Exit Sub
        End If
        Dim dteCurrDate As Date = CDate(WelmeviaLibrary.FarsiDate.En_Date(currDate))
        ' The day is added to a Date rather than to the date string, so DateAdd handles month and
        ' year rollovers.
        Dim dteNewDate As Date = DateAdd(DateInterval.Day, 1, dteCurrDate)
        Dim strNewDate As String = WelmeviaLibrary.FarsiDate.Fa_Date(dteNewDate)
        ucFarsiDate1_.Value = strNewDate
        ' Both controls get the same value, so any range collapses to one day: with a range from A
        ' to B, this button sets both to A plus one day.
        ucFarsiDate2_.Value = strNewDate
        RaiseEvent Action_Completed()

    End Sub

    Private Sub btnPreviousDay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreviousDay.Click
        If IsNothing(ucFarsiDate1_) Then
            Exit Sub
        End If

        If IsNothing(ucFarsiDate2_) Then
            Exit Sub
        End If

        Dim currDate As String = ucFarsiDate1_.Value
        Dim strTest As String = WelmeviaLibrary.FarsiDate.Test_Date(currDate)
        If strTest <> "" Then
            Exit Sub
        End If
        Dim dteCurrDate As Date = CDate(WelmeviaLibrary.FarsiDate.En_Date(currDate))
        ' Mirrors the next-day handler, stepping back one day from the first control's date.
        Dim dteNewDate As Date = DateAdd(DateInterval.Day, -1, dteCurrDate)
        Dim strNewDate As String = WelmeviaLibrary.FarsiDate.Fa_Date(dteNewDate)
        ucFarsiDate1_.Value = strNewDate
        ucFarsiDate2_.Value = strNewDate
        RaiseEvent Action_Completed()
    End Sub

End Class
