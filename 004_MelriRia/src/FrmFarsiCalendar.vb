''' <summary>
''' Shows a Persian-calendar date picker and hands the chosen date back to the caller. On load it
''' shows today's date, fills a month list, and preselects the year, month and day taken from
''' FarsiDateForSet. Picking a month or stepping the year runs Set_Date. Set_Date walks a Date
''' forward from the first of the month and fills 39 day labels, using WelmeviaLibrary.FarsiDate to
''' convert between Persian date strings and Date values. Clicking a day, or the today button,
''' writes the date into txtFa_Date, copies it to FarsiDateForReturn and closes the form, so callers
''' read the result after the form has closed.
''' </summary>
Public Class FrmFarsiCalendar
    ''' <summary>
    ''' Public field that nothing in this class reads; only Return_Farsi_Date_To_Forms writes it,
    ''' setting it to an empty string after the form is closed.
    ''' </summary>
    Public strSelect As String

    ''' <summary>
    ''' Backing store for the picked date. Load resets it to an empty string, so an empty value
    ''' after closing means the form was closed without picking a day or pressing the today button.
    ''' </summary>
    Private FarsiDateForReturn_Value As String
    Public ReadOnly Property FarsiDateForReturn() As String
        Get
            Return FarsiDateForReturn_Value
        End Get
    End Property

    ''' <summary>
    ''' Seeded from the library's strFarsiDate when the form instance is built, so the form opens on
    ''' that date unless a caller overrides it. Load slices this string at fixed positions, so it
    ''' must be at least 10 characters in year/month/day layout, e.g. "1399/07/05".
    ''' </summary>
    Private FarsiDateForSet_ As String = WelmeviaLibrary.FarsiDate.strFarsiDate
    ''' <summary>
    ''' Only Load reads the backing field, so callers must set this before the form is shown;
    ''' changing it after Load has no visible effect.
    ''' </summary>
    Public Property FarsiDateForSet() As String
        Get
            Return FarsiDateForSet_
        End Get
        Set(ByVal value As String)
            FarsiDateForSet_ = value
        End Set
    End Property

    Private Sub FarsiCalendarfrm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    ''' <summary>
    ''' Prepares the form in a fixed order: clear the result, fill the month list, set the year,
    ''' then select the month. Selecting the month builds the day grid, and the highlight loop at
    ''' the end relies on that grid already being filled.
    ''' </summary>
    Private Sub FarsiCalendarfrm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Clearing here means a reused form instance never hands back a pick from an earlier
        ' showing.
        FarsiDateForReturn_Value = ""

        ' Always uses the machine's current date, independent of FarsiDateForSet, so this box can
        ' differ from the preselected date.
        txtToday.Text = WelmeviaLibrary.FarsiDate.Fa_Day(Date.Today) & "  " & WelmeviaLibrary.FarsiDate.Fa_Date(Date.Today)
        ' The twelve month names are added in calendar order, so list index n stands for month
        ' n+1. Every other method relies on this mapping through Format(ListBox1.SelectedIndex +
        ' 1, "00").
        ListBox1.Items.Add("فروردین")
        ListBox1.Items.Add("اردیبهشت")
        ListBox1.Items.Add("خرداد")
        ListBox1.Items.Add("تیر")
        ListBox1.Items.Add("مرداد")
        ListBox1.Items.Add("شهریور")
        ListBox1.Items.Add("مهر")
        ListBox1.Items.Add("آبان")
        ListBox1.Items.Add("آذر")
        ListBox1.Items.Add("دی")
        ListBox1.Items.Add("بهمن")
        ListBox1.Items.Add("اسفند")

        ' Characters 0 to 3 are the year, e.g. "1399" from "1399/07/05".
        txtYear.Text = FarsiDateForSet_.Substring(0, 4)
        ' Mid is 1-based, so positions 6 and 7 are the month: "07" becomes index 6. Setting the
        ' index raises SelectedIndexChanged, which runs Set_Date and fills every day label before
        ' the loop below reads their text. Set_Date also ends by painting every label pink, which
        ' is why the highlight must be applied after this line rather than before it.
        ListBox1.SelectedIndex = CLng(Mid(FarsiDateForSet_, 6, 2)) - 1

        ' Substring is 0-based, so positions 8 and 9 are the day. A numeric "05" becomes 5 and
        ' then "5", matching the unpadded numbers Set_Date writes through CInt; a non-numeric day
        ' is compared as it stands and will match no label.
        Dim strDay As String = FarsiDateForSet_.Substring(8, 2)
        Dim dy As Integer = 0
        If IsNumeric(strDay) = True Then
            dy = CInt(strDay)
            strDay = dy.ToString
        End If
        ' Only labels whose names begin with lblDay take part. The one whose text equals the
        ' preselected day gets a raised border and white background, and all others get the plain
        ' pink look. Hidden labels hold "0", so they never match a real day.
        For Each Ctrl As Object In Me.PanelBackground.Controls
            If TypeOf Ctrl Is Label Then
                Dim tLbl As Label = CType(Ctrl, Label)
                If tLbl.Name.Substring(0, 6) = "lblDay" Then
                    If tLbl.Text = strDay Then
                        tLbl.BorderStyle = BorderStyle.Fixed3D
                        tLbl.BackColor = Color.White
                    Else
                        tLbl.BorderStyle = BorderStyle.None
                        tLbl.BackColor = Color.Pink
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the 39-label month grid by walking a Date cursor forward from the first of the
    ''' selected month. Each label, in order lblDay0 to lblDay38, either takes the cursor's day
    ''' number and advances the cursor by one day, or is hidden and leaves the cursor where it is.
    ''' Because the cursor only moves on a match, the grid layout depends on each label's Tag lining
    ''' up with the Fa_Day result for consecutive dates. The method ends by clearing every highlight
    ''' and both date boxes.
    ''' </summary>
    Public Sub Set_Date()
        Dim strDate As Date
        ' Builds the first of the selected month, e.g. "1399/07/01" for year 1399 and index 6, and
        ' converts it to a Date that serves as the walking cursor for all 39 blocks.
        strDate = WelmeviaLibrary.FarsiDate.En_Date(txtYear.Text & "/" & Format(ListBox1.SelectedIndex + 1, "00") & "/01")
        ' Two tests gate each label. The month test compares characters 6 and 7 of the cursor's
        ' Persian date with the selected month, so once the cursor crosses into the next month
        ' every later label is hidden. The Tag test keeps leading labels empty until the cursor's
        ' Fa_Day result equals the label's Tag.
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay0.Tag Then
                ' CInt drops the leading zero ("01" becomes 1), and the Integer is converted to
                ' text implicitly, so labels read "1", "2" and so on. Load and the click handler
                ' both depend on this unpadded form.
                lblDay0.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                ' The cursor is a Date, so DateAdd steps it without a round trip through text.
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay0.Visible = True
            Else
                ' A label that fails the Tag test is hidden and given "0" so the click and
                ' highlight code never mistake it for a day. The cursor is not advanced, so the
                ' next label tests the same date.
                lblDay0.Visible = False
                lblDay0.Text = "0"
            End If
        Else
            ' Once the cursor has left the month, hiding is unconditional and the cursor no longer
            ' moves for the rest of the method.
            lblDay0.Visible = False
            lblDay0.Text = "0"
        End If
        ' Each following block repeats the same two tests for the next label, starting from
        ' whatever date the previous block left in the cursor.
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay1.Tag Then
                lblDay1.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay1.Visible = True
            Else
                lblDay1.Visible = False
                lblDay1.Text = "0"
            End If
        Else
            lblDay1.Visible = False
            lblDay1.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay2.Tag Then
                lblDay2.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay2.Visible = True
            Else
                lblDay2.Visible = False
                lblDay2.Text = "0"
            End If
        Else
            lblDay2.Visible = False
            lblDay2.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay3.Tag Then
                lblDay3.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay3.Visible = True
            Else
                lblDay3.Visible = False
                lblDay3.Text = "0"
            End If
        Else
            lblDay3.Visible = False
            lblDay3.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay4.Tag Then
                lblDay4.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay4.Visible = True
            Else
                lblDay4.Visible = False
                lblDay4.Text = "0"
            End If
        Else
            lblDay4.Visible = False
            lblDay4.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay5.Tag Then
                lblDay5.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay5.Visible = True
            Else
                lblDay5.Visible = False
                lblDay5.Text = "0"
            End If
        Else
            lblDay5.Visible = False
            lblDay5.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay6.Tag Then
                lblDay6.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay6.Visible = True
            Else
                lblDay6.Visible = False
                lblDay6.Text = "0"
            End If
        Else
            lblDay6.Visible = False
            lblDay6.Text = "0"
        End If
        ' The blocks share no loop, so a change to the rule must be copied into all 39 of them to
        ' keep the grid consistent.
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay7.Tag Then
                lblDay7.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay7.Visible = True
            Else
                lblDay7.Visible = False
                lblDay7.Text = "0"
            End If
        Else
            lblDay7.Visible = False
            lblDay7.Text = "0"
        End If


        ' From here on, the Tag test normally passes once the first day has been placed. The month
        ' test is what eventually hides the tail of the grid.
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay8.Tag Then
                lblDay8.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay8.Visible = True
            Else
                lblDay8.Visible = False
                lblDay8.Text = "0"
            End If
        Else
            lblDay8.Visible = False
            lblDay8.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay9.Tag Then
                lblDay9.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay9.Visible = True
            Else
                lblDay9.Visible = False
                lblDay9.Text = "0"
            End If
        Else
            lblDay9.Visible = False
            lblDay9.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay10.Tag Then
                lblDay10.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay10.Visible = True
            Else
                lblDay10.Visible = False
                lblDay10.Text = "0"
            End If
        Else
            lblDay10.Visible = False
            lblDay10.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay11.Tag Then
                lblDay11.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay11.Visible = True
            Else
                lblDay11.Visible = False
                lblDay11.Text = "0"
            End If
        Else
            lblDay11.Visible = False
            lblDay11.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay12.Tag Then
                lblDay12.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay12.Visible = True
            Else
                lblDay12.Visible = False
                lblDay12.Text = "0"
            End If
        Else
            lblDay12.Visible = False
            lblDay12.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay13.Tag Then
                lblDay13.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay13.Visible = True
            Else
                lblDay13.Visible = False
                lblDay13.Text = "0"
            End If
        Else
            lblDay13.Visible = False
            lblDay13.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay14.Tag Then
                lblDay14.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay14.Visible = True
            Else
                lblDay14.Visible = False
                lblDay14.Text = "0"
            End If
        Else
            lblDay14.Visible = False
            lblDay14.Text = "0"
        End If

        ' Example: if day 1 landed on lblDay3 and every later Tag matched, this label shows 13 (3
        ' + 13 - 1 = 15).
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay15.Tag Then
                lblDay15.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay15.Visible = True
            Else
                lblDay15.Visible = False
                lblDay15.Text = "0"
            End If
        Else
            lblDay15.Visible = False
            lblDay15.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay16.Tag Then
                lblDay16.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay16.Visible = True
            Else
                lblDay16.Visible = False
                lblDay16.Text = "0"
            End If
        Else
            lblDay16.Visible = False
            lblDay16.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay17.Tag Then
                lblDay17.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay17.Visible = True
            Else
                lblDay17.Visible = False
                lblDay17.Text = "0"
            End If
        Else
            lblDay17.Visible = False
            lblDay17.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay18.Tag Then
                lblDay18.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay18.Visible = True
            Else
                lblDay18.Visible = False
                lblDay18.Text = "0"
            End If
        Else
            lblDay18.Visible = False
            lblDay18.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay19.Tag Then
                lblDay19.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay19.Visible = True
            Else
                lblDay19.Visible = False
                lblDay19.Text = "0"
            End If
        Else
            lblDay19.Visible = False
            lblDay19.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay20.Tag Then
                lblDay20.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay20.Visible = True
            Else
                lblDay20.Visible = False
                lblDay20.Text = "0"
            End If
        Else
            lblDay20.Visible = False
            lblDay20.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay21.Tag Then
                lblDay21.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay21.Visible = True
            Else
                lblDay21.Visible = False
                lblDay21.Text = "0"
            End If
        Else
            lblDay21.Visible = False
            lblDay21.Text = "0"
        End If

        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay22.Tag Then
                lblDay22.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay22.Visible = True
            Else
                lblDay22.Visible = False
                lblDay22.Text = "0"
            End If
        Else
            lblDay22.Visible = False
            lblDay22.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay23.Tag Then
                lblDay23.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay23.Visible = True
            Else
                lblDay23.Visible = False
                lblDay23.Text = "0"
            End If
        Else
            lblDay23.Visible = False
            lblDay23.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay24.Tag Then
                lblDay24.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay24.Visible = True
            Else
                lblDay24.Visible = False
                lblDay24.Text = "0"
            End If
        Else
            lblDay24.Visible = False
            lblDay24.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay25.Tag Then
                lblDay25.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay25.Visible = True
            Else
                lblDay25.Visible = False
                lblDay25.Text = "0"
            End If
        Else
            lblDay25.Visible = False
            lblDay25.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay26.Tag Then
                lblDay26.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay26.Visible = True
            Else
                lblDay26.Visible = False
                lblDay26.Text = "0"
            End If
        Else
            lblDay26.Visible = False
            lblDay26.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay27.Tag Then
                lblDay27.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay27.Visible = True
            Else
                lblDay27.Visible = False
                lblDay27.Text = "0"
            End If
        Else
            lblDay27.Visible = False
            lblDay27.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay28.Tag Then
                lblDay28.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay28.Visible = True
            Else
                lblDay28.Visible = False
                lblDay28.Text = "0"
            End If
        Else
            lblDay28.Visible = False
            lblDay28.Text = "0"
        End If

        ' Months of 29, 30 or 31 days diverge around these labels. The block after the month's
        ' last day fails the month test, and from then on every label is hidden whatever its Tag.
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay29.Tag Then
                lblDay29.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay29.Visible = True
            Else
                lblDay29.Visible = False
                lblDay29.Text = "0"
            End If
        Else
            lblDay29.Visible = False
            lblDay29.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay30.Tag Then
                lblDay30.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay30.Visible = True
            Else
                lblDay30.Visible = False
                lblDay30.Text = "0"
            End If
        Else
            lblDay30.Visible = False
            lblDay30.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay31.Tag Then
                lblDay31.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay31.Visible = True
            Else
                lblDay31.Visible = False
                lblDay31.Text = "0"
            End If
        Else
            lblDay31.Visible = False
            lblDay31.Text = "0"
        End If
        ' If day 1 lands at label k and later days fill consecutive labels, day n sits at label k
        ' + n - 1. With lblDay38 last, a 31-day month shows in full only when k is 8 or less.
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay32.Tag Then
                lblDay32.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay32.Visible = True
            Else
                lblDay32.Visible = False
                lblDay32.Text = "0"
            End If
        Else
            lblDay32.Visible = False
            lblDay32.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay33.Tag Then
                lblDay33.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay33.Visible = True
            Else
                lblDay33.Visible = False
                lblDay33.Text = "0"
            End If
        Else
            lblDay33.Visible = False
            lblDay33.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay34.Tag Then
                lblDay34.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay34.Visible = True
            Else
                lblDay34.Visible = False
                lblDay34.Text = "0"
            End If
        Else
            lblDay34.Visible = False
            lblDay34.Text = "0"
        End If

        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay35.Tag Then
                lblDay35.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay35.Visible = True
            Else
                lblDay35.Visible = False
                lblDay35.Text = "0"
            End If
        Else
            lblDay35.Visible = False
            lblDay35.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay36.Tag Then
                lblDay36.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay36.Visible = True
            Else
                lblDay36.Visible = False
                lblDay36.Text = "0"
            End If
        Else
            lblDay36.Visible = False
            lblDay36.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay37.Tag Then
                lblDay37.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay37.Visible = True
            Else
                lblDay37.Visible = False
                lblDay37.Text = "0"
            End If
        Else
            lblDay37.Visible = False
            lblDay37.Text = "0"
        End If
        If Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 6, 2) = Format(ListBox1.SelectedIndex + 1, "00") Then
            If WelmeviaLibrary.FarsiDate.Fa_Day(strDate) = lblDay38.Tag Then
                lblDay38.Text = CInt(Mid(WelmeviaLibrary.FarsiDate.Fa_Date(strDate), 9, 2))
                strDate = DateAdd(DateInterval.Day, 1, strDate)
                lblDay38.Visible = True
            Else
                lblDay38.Visible = False
                lblDay38.Text = "0"
            End If
        Else
            lblDay38.Visible = False
            lblDay38.Text = "0"
        End If


        ' Removes any highlight and empties both date boxes, so a pick made under the previous
        ' month or year does not stay on screen. During Load the highlight is re-applied after
        ' this returns.
        Reset_Boderstyle_To_Noun()
    End Sub

    ''' <summary>
    ''' Runs for every index change, including the one Load makes when it preselects the month.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Call Set_Date()
    End Sub

    Private Sub cmdNextYear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNextYear.Click
        ' The Integer sum is written back to the text box by implicit conversion. The month
        ' selection does not change, so no list event fires, and Set_Date has to be called
        ' directly.
        txtYear.Text = CInt(txtYear.Text) + 1
        Call Set_Date()

    End Sub


    Private Sub cmdPreviousYear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPreviousYear.Click
        ' Years below 1001 stop the decrement, so the lowest reachable year is 1000: from 1001 one
        ' click gives 1000, and further clicks do nothing.
        If CInt(txtYear.Text) < 1001 Then Exit Sub
        txtYear.Text = CInt(txtYear.Text) - 1
        Call Set_Date()
    End Sub

    ''' <summary>
    ''' Returns every day label to no border and a pink background, then empties both date boxes. It
    ''' runs after each grid rebuild and before each day is highlighted.
    ''' </summary>
    Private Sub Reset_Boderstyle_To_Noun()
        lblDay0.BorderStyle = BorderStyle.None
        lblDay1.BorderStyle = BorderStyle.None
        lblDay2.BorderStyle = BorderStyle.None
        lblDay3.BorderStyle = BorderStyle.None
        lblDay4.BorderStyle = BorderStyle.None
        lblDay5.BorderStyle = BorderStyle.None
        lblDay6.BorderStyle = BorderStyle.None
        lblDay7.BorderStyle = BorderStyle.None
        lblDay8.BorderStyle = BorderStyle.None
        lblDay9.BorderStyle = BorderStyle.None
        lblDay10.BorderStyle = BorderStyle.None
        lblDay11.BorderStyle = BorderStyle.None
        lblDay12.BorderStyle = BorderStyle.None
        lblDay13.BorderStyle = BorderStyle.None
        lblDay14.BorderStyle = BorderStyle.None
        lblDay15.BorderStyle = BorderStyle.None
        lblDay16.BorderStyle = BorderStyle.None
        lblDay17.BorderStyle = BorderStyle.None
        lblDay18.BorderStyle = BorderStyle.None
        lblDay19.BorderStyle = BorderStyle.None
        lblDay20.BorderStyle = BorderStyle.None
        lblDay21.BorderStyle = BorderStyle.None
        lblDay22.BorderStyle = BorderStyle.None
        lblDay23.BorderStyle = BorderStyle.None
        lblDay24.BorderStyle = BorderStyle.None
        lblDay25.BorderStyle = BorderStyle.None
        lblDay26.BorderStyle = BorderStyle.None
        lblDay27.BorderStyle = BorderStyle.None
        lblDay28.BorderStyle = BorderStyle.None
        lblDay29.BorderStyle = BorderStyle.None
        lblDay30.BorderStyle = BorderStyle.None
        lblDay31.BorderStyle = BorderStyle.None
        lblDay32.BorderStyle = BorderStyle.None
        lblDay33.BorderStyle = BorderStyle.None
        lblDay34.BorderStyle = BorderStyle.None
        lblDay35.BorderStyle = BorderStyle.None
        lblDay36.BorderStyle = BorderStyle.None
        lblDay37.BorderStyle = BorderStyle.None
        lblDay38.BorderStyle = BorderStyle.None
        lblDay0.BackColor = Color.Pink
        lblDay1.BackColor = Color.Pink
        lblDay2.BackColor = Color.Pink
        lblDay3.BackColor = Color.Pink
        lblDay4.BackColor = Color.Pink
        lblDay5.BackColor = Color.Pink
        lblDay6.BackColor = Color.Pink
        lblDay7.BackColor = Color.Pink
        lblDay8.BackColor = Color.Pink
        lblDay9.BackColor = Color.Pink
        lblDay10.BackColor = Color.Pink
        lblDay11.BackColor = Color.Pink
        lblDay12.BackColor = Color.Pink
        lblDay13.BackColor = Color.Pink
        lblDay14.BackColor = Color.Pink
        lblDay15.BackColor = Color.Pink
        lblDay16.BackColor = Color.Pink
        lblDay17.BackColor = Color.Pink
        lblDay18.BackColor = Color.Pink
        lblDay19.BackColor = Color.Pink
        lblDay20.BackColor = Color.Pink
        lblDay21.BackColor = Color.Pink
        lblDay22.BackColor = Color.Pink
        lblDay23.BackColor = Color.Pink
        lblDay24.BackColor = Color.Pink
        lblDay25.BackColor = Color.Pink
        lblDay26.BackColor = Color.Pink
        lblDay27.BackColor = Color.Pink
        lblDay28.BackColor = Color.Pink
        lblDay29.BackColor = Color.Pink
        lblDay30.BackColor = Color.Pink
        lblDay31.BackColor = Color.Pink
        lblDay32.BackColor = Color.Pink
        lblDay33.BackColor = Color.Pink
        lblDay34.BackColor = Color.Pink
        lblDay35.BackColor = Color.Pink
        lblDay36.BackColor = Color.Pink
        lblDay37.BackColor = Color.Pink
        lblDay38.BackColor = Color.Pink
        ' Emptying txtFa_Date raises TextChanged when it held text, and that handler already
        ' blanks txtEn_Date. The next line also covers the case where txtFa_Date was already
        ' empty.
        txtFa_Date.Text = ""
        txtEn_Date.Text = ""
    End Sub

    ''' <summary>
    ''' One handler serves all 39 day labels. The sender arrives as Object and is handed to a Label
    ''' parameter by implicit narrowing.
    ''' </summary>
    Private Sub lblDay0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        lblDay0.Click, lblDay1.Click, lblDay2.Click, lblDay3.Click, lblDay4.Click, lblDay5.Click, _
        lblDay6.Click, lblDay7.Click, lblDay8.Click, lblDay9.Click, lblDay10.Click, lblDay11.Click, lblDay12.Click, _
        lblDay13.Click, lblDay14.Click, lblDay15.Click, lblDay16.Click, lblDay17.Click, lblDay18.Click, lblDay19.Click, _
        lblDay20.Click, lblDay21.Click, lblDay22.Click, lblDay23.Click, lblDay24.Click, lblDay25.Click, lblDay26.Click, _
        lblDay27.Click, lblDay28.Click, lblDay29.Click, lblDay30.Click, lblDay31.Click, lblDay32.Click, lblDay33.Click, _
        lblDay34.Click, lblDay35.Click, lblDay36.Click, lblDay37.Click, lblDay38.Click
        Call lblDay_Click_Public_Code(sender)
    End Sub

    Private Sub lblDay_Click_Public_Code(ByVal SelectedlblDay As Label)
        ' Resetting first leaves exactly one label highlighted. It also empties txtFa_Date, so the
        ' assignment below raises TextChanged with the new date.
        Call Reset_Boderstyle_To_Noun()
        SelectedlblDay.BackColor = Color.White
        SelectedlblDay.BorderStyle = BorderStyle.Fixed3D
        ' Builds a padded year/month/day string. For example, year 1399, list index 6 and a label
        ' reading "5" give "1399/07/05". Setting it fills txtEn_Date through the TextChanged
        ' handler.
        txtFa_Date.Text = txtYear.Text & "/" & Format(ListBox1.SelectedIndex + 1, "00") & "/" & Format(CInt(SelectedlblDay.Text), "00")
        ' Hands the date back and closes at once, so a click both picks the day and ends the
        ' dialog.
        Call Return_Farsi_Date_To_Forms()
    End Sub

    ''' <summary>
    ''' Keeps txtEn_Date in step with txtFa_Date: an empty Persian date clears it, and anything else
    ''' is converted.
    ''' </summary>
    Private Sub txtFa_Date_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFa_Date.TextChanged

        If txtFa_Date.Text = "" Then
            txtEn_Date.Text = ""
        Else
            ' En_Date returns a Date, which is converted implicitly to text in the current
            ' culture's format for display.
            txtEn_Date.Text = WelmeviaLibrary.FarsiDate.En_Date(txtFa_Date.Text)
        End If
    End Sub

    Private Sub cmdToday_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdToday.Click

        ' Uses the same library value that seeds FarsiDateForSet_, rather than a day from the
        ' grid. The grid highlight is left unchanged.
        txtFa_Date.Text = WelmeviaLibrary.FarsiDate.strFarsiDate
        Call Return_Farsi_Date_To_Forms()
    End Sub

    ''' <summary>
    ''' Only Escape is handled. Depending on focus, the form itself receives the key only when the
    ''' form's KeyPreview setting lets it see keys sent to child controls.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Closing here never writes FarsiDateForReturn_Value, so the caller sees the empty
                ' string set in Load.
                cmdToday.Focus()
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Copies the Persian date text into the return value and closes the form, for callers that
    ''' read FarsiDateForReturn afterwards. Both the day-click path and the today button end here.
    ''' </summary>
    Private Sub Return_Farsi_Date_To_Forms()
        FarsiDateForReturn_Value = txtFa_Date.Text
        Me.Close()
        ' Close does not end this method, so this assignment still runs after the form has been
        ' asked to close.
        strSelect = ""
    End Sub


End Class
