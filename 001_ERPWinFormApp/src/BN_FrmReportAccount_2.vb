Imports ERP_DatabaseLayer
Imports DevComponents.Editors
Imports DevComponents.DotNetBar.Controls
Imports WelmeviaLibrary.WelmeviaValidation
Imports System.Security.Cryptography
Imports System.Text
Imports DevComponents.DotNetBar

''' <summary>
''' Holds a toolbar of filters and a chart. Series 0 of Chart1 holds account openings and series 1
''' holds closings, and nothing is drawn until the search button is clicked.
''' </summary>
Public Class BN_FrmReportAccount_2

#Region "Objects"


    ''' <summary>
    ''' Read only in FormLoadEvents, so changing IsShowMaximized after the form has loaded has no
    ''' effect on the window state.
    ''' </summary>
    Private IsShowMaximized_ As Boolean = True
    Public Property IsShowMaximized() As Boolean
        Get
            Return IsShowMaximized_
        End Get
        Set(ByVal value As Boolean)
            IsShowMaximized_ = value
        End Set
    End Property

#End Region

#Region "Form Events"

    Private Sub ThisForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.SaveSettings()
    End Sub

    Private Sub ThisForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.FormLoadEvents()
    End Sub

    ''' <summary>
    ''' This receives keys even while a child control has focus, because the designer sets
    ''' KeyPreview. Escape goes through Close, so FormClosed and SaveSettings still run.
    ''' </summary>
    Private Sub ThisForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Escape
                Me.Close()

            Case Else
                'nothing to do
        End Select
    End Sub

#End Region

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Fill_Chart()
    End Sub

    ''' <summary>
    ''' All four inputs are hidden first and then only the needed ones are shown again. Daily needs
    ''' a year and a month, and monthly needs only the year because the monthly fill methods never
    ''' read cboMonth. Index -1 leaves everything hidden.
    ''' </summary>
    Private Sub cboFDateType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFDateType.SelectedIndexChanged
        lblYear.Visible = False
        txtYear.Visible = False
        lblMonth.Visible = False
        cboMonth.Visible = False

        Select Case cboFDateType.SelectedIndex
            Case 0 'daily
                lblYear.Visible = True
                txtYear.Visible = True
                lblMonth.Visible = True
                cboMonth.Visible = True
            Case 1 'monthly
                lblYear.Visible = True
                txtYear.Visible = True
            Case Else
        End Select
    End Sub

#Region "Methods"

    Private Sub FormLoadEvents()
        If Me.IsShowMaximized_ = True Then
            Me.WindowState = FormWindowState.Maximized
        End If
        ' Setting index 0 here raises SelectedIndexChanged, which makes the year and month inputs
        ' visible before they are filled in below.
        cboFDateType.SelectedIndex = 0
        cboOpenOrClose.SelectedIndex = 0

        txtYear.MaxLength = 4
        ' Characters 0 to 3 of strFarsiDate become the year, and characters 5 and 6 become the
        ' month. The string therefore needs at least seven characters, with one separator
        ' character after the year.
        txtYear.Text = WelmeviaLibrary.FarsiDate.strFarsiDate.Substring(0, 4)
        Dim t As Integer = CInt(WelmeviaLibrary.FarsiDate.strFarsiDate.Substring(5, 2))
        ' A month part of "07" gives t = 7 and index 6, the seventh item. A value of t outside 1
        ' to 12 makes this setter throw, and nothing in the load path catches it.
        cboMonth.SelectedIndex = t - 1

        SetUserAccess()

        Me.LoadSettings()
    End Sub

    Private Sub Fill_Chart()
        Try
            ' An interval of 1 on both axes puts a label on every day or month and only
            ' whole-number steps on the count axis.
            Chart1.ChartAreas.Item(0).AxisY.Interval = 1
            Chart1.ChartAreas.Item(0).AxisX.Interval = 1

            'open accounts
            Chart1.Series.Item(0).Points.Clear()
            Chart1.Series.Item(0).SmartLabels.Enabled = True
            Chart1.Series.Item(0).ShowLabelAsValue = True
            Chart1.Series.Item(0).LegendText = "افتتاح"
            'close accounts
            Chart1.Series.Item(1).Points.Clear()
            Chart1.Series.Item(1).SmartLabels.Enabled = True
            Chart1.Series.Item(1).ShowLabelAsValue = True
            Chart1.Series.Item(1).LegendText = "مسدودی"

            ' The index picks the series and the date type picks the granularity. "Both" fills
            ' series 0 and then series 1 with the same X labels, so their points line up.
            Select Case cboOpenOrClose.SelectedIndex
                Case 0  'open
                    Select Case cboFDateType.SelectedIndex
                        Case 0 'daily
                            Fill_Chart_Daily_Open()
                        Case 1 'monthly
                            Fill_Chart_Monthly_Open()
                        Case Else
                    End Select

                Case 1  'close
                    Select Case cboFDateType.SelectedIndex
                        Case 0 'daily
                            Fill_Chart_Daily_Close()
                        Case 1 'monthly
                            Fill_Chart_Monthly_Close()
                        Case Else
                    End Select

                Case 2  'both
                    Select Case cboFDateType.SelectedIndex
                        Case 0 'daily
                            Fill_Chart_Daily_Open()
                            Fill_Chart_Daily_Close()
                        Case 1 'monthly
                            Fill_Chart_Monthly_Open()
                            Fill_Chart_Monthly_Close()
                        Case Else
                    End Select

            End Select
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Fill_Chart_Daily_Open()
        Try
            ' The year comes from GetNumericValue called with the text and 1300, then is converted
            ' to Int32. The month is the combo index plus one, so index 0 means month 1.
            Dim Year_ As Integer = System.Convert.ToInt32(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtYear.Text, 1300))
            Dim Month_ As Integer = cboMonth.SelectedIndex + 1
            ' This count sets how many days, and so how many points and queries, the loop
            ' produces.
            Dim MonthDayCount_ As Integer = ERP_Common.Common.Common.Get_Month_DaysCount(Month_, Year_)

            Dim i As Integer
            Dim strFDate As String
            Dim Count As Integer
            Dim Account As ERP_DatabaseLayer.Banking.BN_Account
            Dim strDayOfMonth As String
            For i = 1 To MonthDayCount_
                strDayOfMonth = i.ToString
                Count = 0
                ' The date is padded to two-digit month and day. For Month_ 7 and i 3, the string
                ' is the year followed by "/07/03".
                strFDate = Year_.ToString & "/" & Month_.ToString("00") & "/" & i.ToString("00")
                ' A new BN_Account is created for each day, and each one runs its own count query.
                Account = New ERP_DatabaseLayer.Banking.BN_Account
                Count = Account.Get_COUNT_FDateOpen_OneDay(strFDate)

                ' The X value is the unpadded day number as a string, so day 3 is labelled "3" and
                ' not "03".
                Me.Chart1.Series.Item(0).Points.AddXY(strDayOfMonth, Count)

            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
    Private Sub Fill_Chart_Monthly_Open()
        Try
            Dim Year_ As Integer = System.Convert.ToInt32(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtYear.Text, 1300))
            Dim strFDate As String
            Dim i As Integer
            Dim Count As Integer
            Dim Account As ERP_DatabaseLayer.Banking.BN_Account
            Dim strMonth As String
            For i = 1 To 12
                strMonth = i.ToString
                Count = 0
                ' Only a month prefix ending in a slash is built, for example the year followed by
                ' "/09/" for month 9. It is passed to the one-month count.
                strFDate = Year_.ToString & "/" & i.ToString("00") & "/"
                Account = New ERP_DatabaseLayer.Banking.BN_Account
                Count = Account.Get_COUNT_FDateOpen_OneMonth(strFDate)

                ' All twelve months are always plotted, and a month with no accounts gets a point
                ' with count 0.
                Me.Chart1.Series.Item(0).Points.AddXY(strMonth, Count)

            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' This mirrors Fill_Chart_Daily_Open but uses the closed-account daily count and writes to
    ''' series 1.
    ''' </summary>
    Private Sub Fill_Chart_Daily_Close()
        Try
            Dim Year_ As Integer = System.Convert.ToInt32(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtYear.Text, 1300))
            Dim Month_ As Integer = cboMonth.SelectedIndex + 1
            Dim MonthDayCount_ As Integer = ERP_Common.Common.Common.Get_Month_DaysCount(Month_, Year_)

            Dim i As Integer
            Dim strFDate As String
            Dim Count As Integer
            Dim Account As ERP_DatabaseLayer.Banking.BN_Account
            Dim strDayOfMonth As String
            For i = 1 To MonthDayCount_
                strDayOfMonth = i.ToString
                Count = 0
                strFDate = Year_.ToString & "/" & Month_.ToString("00") & "/" & i.ToString("00")
                Account = New ERP_DatabaseLayer.Banking.BN_Account
                Count = Account.Get_COUNT_ClosedAccounts_OneDay(strFDate)

                Me.Chart1.Series.Item(1).Points.AddXY(strDayOfMonth, Count)

            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' This mirrors Fill_Chart_Monthly_Open but uses the closed-account monthly count and writes to
    ''' series 1.
    ''' </summary>
    Private Sub Fill_Chart_Monthly_Close()
        Try
            Dim Year_ As Integer = System.Convert.ToInt32(WelmeviaLibrary.WelmeviaValidation.Validating.GetNumericValue(txtYear.Text, 1300))
            Dim strFDate As String
            Dim i As Integer
            Dim Count As Integer
            Dim Account As ERP_DatabaseLayer.Banking.BN_Account
            Dim strMonth As String
            For i = 1 To 12
                strMonth = i.ToString
                Count = 0
                strFDate = Year_.ToString & "/" & i.ToString("00") & "/"
                Account = New ERP_DatabaseLayer.Banking.BN_Account
                Count = Account.Get_COUNT_ClosedAccounts_OneMonth(strFDate)

                Me.Chart1.Series.Item(1).Points.AddXY(strMonth, Count)

            Next
        Catch ex As Exception

        End Try

    End Sub

    Private Sub LoadSettings()
        Try
        Catch ex As Exception

        End Try
    End Sub
    Private Sub SaveSettings()
        Try
        Catch ex As Exception

        End Try
    End Sub
    Private Sub SetUserAccess()
    End Sub


#End Region

End Class
