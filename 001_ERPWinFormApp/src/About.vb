Imports ERP_Common
Imports ERP_Common.PublicVariables
Imports ERP_Common.Common
Imports WelmeviaLibrary
''' <summary>
''' Shows brand and version details, switches between right-to-left and left-to-right layouts, and
''' compares the running version with one read from the web. The lbl* controls hold the captions and
''' the Label* controls hold the values: ApplyLanguage writes captions into lbl*, while Set_Brands
''' and About_Load write values into Label*.
''' </summary>
Public Class About
#Region "Declaration of Points"

    'for Right to Left
    Private lblProductName_Right_Location, lblVersion_Right_Location, lblCompanyName_Right_Location As Point
    ''' <summary>
    ''' Positions for the right-to-left layout used by Farsi and Arabic. ApplyLanguage copies each
    ''' field onto the control with the same name prefix. A control added to the layout therefore
    ''' needs a field here, a matching one in the left set, and an assignment in every language
    ''' case.
    ''' </summary>
    Private LabelProductName_Right_Location, LabelVersion_Right_Location, LabelCompanyName_Right_Location, LinkLabel1_Right_Location, ReflectionImage1_Right_Location, txtDiscription_Right_Location, btnLastVerionsFromWeb_Right_Location, lblLastVersionFromWeb_Right_Location, lblUpdateInfo_Right_Location As Point

    'for Left to Right
    Private lblProductName_Left_Location, lblVersion_Left_Location, lblCompanyName_Left_Location As Point
    ''' <summary>
    ''' Positions for the left-to-right English layout, paired one to one with the right-to-left
    ''' fields above.
    ''' </summary>
    Private LabelProductName_Left_Location, LabelVersion_Left_Location, LabelCompanyName_Left_Location, LinkLabel1_Left_Location, ReflectionImage1_Left_Location, txtDiscription_Left_Location, btnLastVerionsFromWeb_Left_Location, lblLastVersionFromWeb_Left_Location, lblUpdateInfo_Left_Location As Point


#End Region


    Private Sub About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Brand values are filled first, and the next line then overwrites the version value
        ' label, so the version shown never depends on brand or language.
        Set_Brands()
        LabelVersion.Text = String.Format((My.Application.Info.Version).ToString)
    End Sub
    ''' <summary>
    ''' The designer keeps this button hidden, so the window is normally closed through its frame.
    ''' </summary>
    Private Sub ButtonX1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX1.Click
        Me.Close()
    End Sub
    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Process.Start hands the URL to the shell, and any failure it raises is caught and
        ' ignored so the About window stays open.
        Try
            ' The URL is chosen here from CurrentBrand, separately from the text Set_Brands puts
            ' on the link, so changing a brand's site means editing both places. Brands other than
            ' the two listed do nothing on click.
            Select Case CurrentBrand
                Case ERP_Common.Enums.Brands.Fendebex
                    Process.Start("http://www.vendor-alpha.example")
                Case ERP_Common.Enums.Brands.Ixbelia
                    Process.Start("http://www.vendor-beta.example")
            End Select
        Catch ex As Exception

        End Try
    End Sub
    Private Sub btnLastVerionsFromWeb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLastVerionsFromWeb.Click
        ' Starts empty so that a failed download leaves an empty string and falls into the "cannot
        ' retrieve" message below.
        Dim Strings As String = ""
        Dim Ans As Double
        Dim webVer As Version = Nothing
        ' Cleared first so an earlier message does not linger, for example when the current
        ' language matches none of the cases below.
        lblUpdateInfo.Text = ""
        Try
            ' Any exception from the download is swallowed, and the empty-text check below is what
            ' reports the failure.
            Strings = GetDataFromInternet("http://vendor-alpha.example/files/version.txt")
        Catch ex As Exception

        End Try
        ' The raw downloaded text is shown as-is beside the button, and the comparison below reads
        ' it back from this label rather than from Strings.
        lblLastVersionFromWeb.Text = Strings

        ' Whitespace-only content, such as a response holding only a newline, counts as missing.
        If (lblLastVersionFromWeb.Text.Trim = "") OrElse Not Version.TryParse(lblLastVersionFromWeb.Text.Trim, webVer) Then
            Select Case CurrentLanguage
                Case Enums.Language.Farsi
                    lblUpdateInfo.Text = "نرم افزار قادر به بازیابی آخرین نسخه از اینترنت نمی باشد"
                Case Enums.Language.English
                    lblUpdateInfo.Text = "The software is not able to retrieve the latest version Info."
                Case Enums.Language.Arabic
                    lblUpdateInfo.Text = "البرنامج غير قادر على استرداد أحدث نسخة من الإنترنت."
            End Select
            ' Returns before parsing so that an empty text never reaches the numeric comparison.
            Exit Sub
        End If

        Ans = webVer.CompareTo(My.Application.Info.Version)


        ' Only a web version higher than the running one takes this branch and shows the update
        ' message.
        If Ans > 0 Then
            Select Case CurrentLanguage
                Case Enums.Language.Farsi
                    lblUpdateInfo.Text = "نرم افزار نیاز به بروز رسانی دارد"
                Case Enums.Language.English
                    lblUpdateInfo.Text = "The software update is needed."
                Case Enums.Language.Arabic
                    lblUpdateInfo.Text = "هناك حاجة إلى تحديث البرنامج."
            End Select
        ElseIf Ans = 0 Then
            Select Case CurrentLanguage
                Case Enums.Language.Farsi
                    lblUpdateInfo.Text = "نرم افزار بروز می باشد"
                Case Enums.Language.English
                    lblUpdateInfo.Text = "Software is updated."
                Case Enums.Language.Arabic
                    lblUpdateInfo.Text = "يتم تحديث البرمجيات."
            End Select
        ElseIf Ans < 0 Then
            lblUpdateInfo.Text = ""

        End If


    End Sub
    ''' <summary>
    ''' Sets window direction, title, captions and control positions for CurrentLanguage. Farsi and
    ''' Arabic share the right-to-left positions and differ only in text, while English uses the
    ''' left set. A language outside these three leaves the form untouched, and any exception is
    ''' swallowed.
    ''' </summary>
    Public Sub ApplyLanguage()
        ClsGeneral.Save_Control_Locations(Me)
        Try

            Select Case CurrentLanguage
                Case Enums.Language.Farsi
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "درباره ما"
                    lblCompanyName.Text = "نام شرکت"
                    lblProductName.Text = "نام محصول"
                    lblVersion.Text = "نسخه"
                    btnLastVerionsFromWeb.Text = "آخرین نسخه نرم افزار"


                    lblProductName.Location = lblProductName_Right_Location
                    lblVersion.Location = lblVersion_Right_Location
                    lblCompanyName.Location = lblCompanyName_Right_Location

                    LabelProductName.Location = LabelProductName_Right_Location
                    LabelVersion.Location = LabelVersion_Right_Location
                    LabelCompanyName.Location = LabelCompanyName_Right_Location

                    LinkLabel1.Location = LinkLabel1_Right_Location
                    ReflectionImage1.Location = ReflectionImage1_Right_Location
                    txtDiscription.Location = txtDiscription_Right_Location
                    btnLastVerionsFromWeb.Location = btnLastVerionsFromWeb_Right_Location
                    lblLastVersionFromWeb.Location = lblLastVersionFromWeb_Right_Location
                    lblUpdateInfo.Location = lblUpdateInfo_Right_Location

                Case Enums.Language.English
                    ' Only English switches the form to left-to-right, which is why it alone uses
                    ' the *_Left_Location fields.
                    Me.RightToLeft = Windows.Forms.RightToLeft.No
                    Me.Text = "About us"
                    lblCompanyName.Text = "Company name"
                    lblProductName.Text = "Product name"
                    lblVersion.Text = "Version"
                    btnLastVerionsFromWeb.Text = "Latest version"


                    lblProductName.Location = lblProductName_Left_Location
                    lblVersion.Location = lblVersion_Left_Location
                    lblCompanyName.Location = lblCompanyName_Left_Location

                    LabelProductName.Location = LabelProductName_Left_Location
                    LabelVersion.Location = LabelVersion_Left_Location
                    LabelCompanyName.Location = LabelCompanyName_Left_Location

                    LinkLabel1.Location = LinkLabel1_Left_Location
                    ReflectionImage1.Location = ReflectionImage1_Left_Location
                    txtDiscription.Location = txtDiscription_Left_Location
                    btnLastVerionsFromWeb.Location = btnLastVerionsFromWeb_Left_Location
                    lblLastVersionFromWeb.Location = lblLastVersionFromWeb_Left_Location
                    lblUpdateInfo.Location = lblUpdateInfo_Left_Location

                Case Enums.Language.Arabic
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                    Me.Text = "من نحن"
                    lblCompanyName.Text = "اسم الشركة"
                    lblProductName.Text = "اسم المنتج"
                    lblVersion.Text = "النسخة"
                    btnLastVerionsFromWeb.Text = "أحدث نسخة للبرنامج"


                    lblProductName.Location = lblProductName_Right_Location
                    lblVersion.Location = lblVersion_Right_Location
                    lblCompanyName.Location = lblCompanyName_Right_Location

                    LabelProductName.Location = LabelProductName_Right_Location
                    LabelVersion.Location = LabelVersion_Right_Location
                    LabelCompanyName.Location = LabelCompanyName_Right_Location

                    LinkLabel1.Location = LinkLabel1_Right_Location
                    ReflectionImage1.Location = ReflectionImage1_Right_Location
                    txtDiscription.Location = txtDiscription_Right_Location
                    btnLastVerionsFromWeb.Location = btnLastVerionsFromWeb_Right_Location
                    lblLastVersionFromWeb.Location = lblLastVersionFromWeb_Right_Location
                    lblUpdateInfo.Location = lblUpdateInfo_Right_Location
            End Select
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Fills the logo, product name, company name, description and link text for CurrentBrand. Only
    ''' Fendebex varies by language, and Ixbelia always gets its Farsi text. An unlisted brand, or an
    ''' unlisted language under Fendebex, keeps whatever the designer or an earlier call left, and
    ''' exceptions are swallowed.
    ''' </summary>
    Public Sub Set_Brands()
        Try

            Select Case CurrentBrand
                Case Enums.Brands.Fendebex
                    Me.ReflectionImage1.Image = My.Resources.Resources.logoFendebex
                    Select Case CurrentLanguage
                        Case Enums.Language.Farsi
                            Me.LabelProductName.Text = "سیستم یکپارچه سازمانی آلفا"
                            Me.LabelCompanyName.Text = "آلفا سافت"
                            ' Lines are joined with vbNewLine into the read-only multiline box,
                            ' and each lone vbNewLine between parts produces a blank line.
                            Dim Strings As String = "تولید نرم افزارهای یکپارچه سازمانی ERP" & vbNewLine & _
                                                  vbNewLine & _
                                                  "تماس : " & vbNewLine & _
                                                  "http://www.forum.vendor-alpha.example " & vbNewLine & _
                                                  vbNewLine & _
                                                  "support@vendor-alpha.example"
                            Me.txtDiscription.Text = Strings
                        Case Enums.Language.English
                            Me.LabelProductName.Text = "Fendebex ERP"
                            Me.LabelCompanyName.Text = "Fendebex"
                            Dim Strings As String = "Manufacturing ERP" & vbNewLine & _
                                                  vbNewLine & _
                                                  "Contact : " & vbNewLine & _
                                                  "http://www.forum.vendor-alpha.example " & vbNewLine & _
                                                  vbNewLine & _
                                                  "support@vendor-alpha.example"
                            Me.txtDiscription.Text = Strings


                        Case Enums.Language.Arabic
                            Me.LabelProductName.Text = "تخطيط موارد المؤسسات آلفا"
                            Me.LabelCompanyName.Text = "آلفا"
                            Dim Strings As String = "تصنيع تخطيط موارد المؤسسات ERP" & vbNewLine & _
                                                  vbNewLine & _
                                                  "اتصال : " & vbNewLine & _
                                                  "http://www.forum.vendor-alpha.example " & vbNewLine & _
                                                  vbNewLine & _
                                                  "support@vendor-alpha.example"
                            Me.txtDiscription.Text = Strings
                    End Select
                    ' Set after the language choice, so Fendebex's link text is the same in every
                    ' language.
                    Me.LinkLabel1.Text = "www.vendor-alpha.example"

                Case Enums.Brands.Ixbelia
                    Me.ReflectionImage1.Image = My.Resources.Resources.logo

                    Me.LabelProductName.Text = "سیستم یکپارچه سازمانی بتا"
                    Me.LabelCompanyName.Text = "بتا سافت"

                    ' The text ends with two line breaks, leaving an empty line after the
                    ' description.
                    Dim Strings As String = "تولید نرم افزار ، تجارت الکترونیک ، طراحی و پیاده سازی پرتال" & vbNewLine & "تولید نرم افزارهای یکپارچه سازمانی ERP" & vbNewLine & _
                        vbNewLine

                    Me.txtDiscription.Text = Strings
                    Me.LinkLabel1.Text = "www.vendor-beta.example"
            End Select
        Catch ex As Exception

        End Try
    End Sub

 
End Class
