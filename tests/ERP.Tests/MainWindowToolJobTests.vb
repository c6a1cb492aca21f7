Imports ERP_Common
Imports ERP_WinFormApp

''' <summary>
''' The main window's own tools that open a screen of the program in the unlicensed edition: About
''' (the product name and version buttons), the news screen (its menu item and toolbar button) and
''' the floating menu (tolMenues, GN_FrmMenu).
''' The other visible tools start a browser or another program, or belong to other screens' tests.
''' </summary>
Public Class MainWindowToolJobTests
    Implements IClassFixture(Of MainWindowFixture)

    Private ReadOnly Main As GN_FrmMainERP
    Private ReadOnly Errors As List(Of Exception)

    Public Sub New(ByVal Fixture As MainWindowFixture)
        Main = Fixture.Main
        Errors = Fixture.Errors
        Errors.Clear()
    End Sub

    ''' <summary>Clicks the button and returns what the modal About showed: title, product, company, version.</summary>
    Private Shared Function AboutFrom(ByVal Button As DevComponents.DotNetBar.ButtonItem, Optional ByRef Direction As RightToLeft = RightToLeft.Inherit) As String()
        Dim seen As String() = Nothing
        Dim dir = Direction
        Using dlg As New Dialogs()
            dlg.Screens(GetType(About)) = Sub(f)
                                              Dim a = CType(f, About)
                                              seen = {a.Text, a.LabelProductName.Text, a.LabelCompanyName.Text, a.LabelVersion.Text}
                                              dir = a.RightToLeft
                                              a.Close()
                                          End Sub
            Button.Press()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
        End Using
        Direction = dir
        Assert.True(seen IsNot Nothing, "About did not open")
        Return seen
    End Function

    ''' <summary>The version My.Application.Info reads: the entry assembly's (the test host's under the tests).</summary>
    Private Shared ReadOnly Version As String = Reflection.Assembly.GetEntryAssembly().GetName().Version.ToString()

    <Fact>
    Public Sub About_ShowsTheProductAndItsVersion_FromTheNameAndVersionButtons()
        For Each button In {Main.btnSoftwareName, Main.btnSoftwareVersion}
            Assert.Equal({"درباره ما", "سیستم یکپارچه سازمانی آلفا", "آلفا سافت", Version}, AboutFrom(button))
        Next
        Assert.EndsWith(" : " & Version, Main.btnSoftwareVersion.Text)
        Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
    End Sub

    <Fact>
    Public Sub News_OpensOnceInsideTheMainWindow_AndKeepsItsStartUpSettingOn()
        ERP_WinFormApp.My.Settings.chkShowIxbeliaNewsInStartUp = False
        Main.mnuIxbeliaNews.Press()
        Main.btnIxbeliaNews.Press()
        Application.DoEvents()
        Dim news = Assert.Single(Application.OpenForms.OfType(Of FrmIxbeliaNews)())
        Try
            Assert.Same(Main, news.MdiParent)
            Assert.Equal(FormWindowState.Maximized, news.WindowState)
            Assert.True(news.chkShowIxbeliaNewsInStartUp.Checked AndAlso Not news.chkShowIxbeliaNewsInStartUp.Enabled)
            Assert.True(ERP_WinFormApp.My.Settings.chkShowIxbeliaNewsInStartUp)
            Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
        Finally
            news.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FloatingMenu_ShowsItsLevel_AndAClickDrillsIntoAModuleAndOpensALeafsScreen()
        ' The pointer rests off the menu, so its first paint comes before any mouse move over it.
        Cursor.Position = Drawing.Point.Empty
        Main.tolMenues.Press()
        Application.DoEvents()
        Dim menu = Assert.Single(Application.OpenForms.OfType(Of GN_FrmMenu)())
        Try
            ' Its first icon sits 160 pixels in from the right, 140 down: the security module
            ' (60), then its first leaf, the users (600100).
            Dim clickFirst = Sub()
                                 menu.PictureBox1.Refresh()
                                 Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
                                 Shows(menu.PictureBox1, "the floating menu")
                                 GetType(PictureBox).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                                     .Invoke(menu.PictureBox1, {New MouseEventArgs(MouseButtons.Left, 1, menu.PictureBox1.Width - 110, 190, 0)})
                                 Application.DoEvents()
                             End Sub
            clickFirst()
            Assert.Empty(Application.OpenForms.OfType(Of SC_FrmSelectUserInfo)())
            clickFirst()
            Dim users = Assert.Single(Application.OpenForms.OfType(Of SC_FrmSelectUserInfo)())
            users.Close()
            Assert.False(menu.Visible, "the menu stays over the screen it opened")
            Assert.True(Main.Visible AndAlso Errors.Count = 0, String.Join(vbLf, Errors))
        Finally
            menu.Close()
        End Try
    End Sub

#Region "Rules"
    <Fact>
    Public Sub About_InEnglish_IsLeftToRight_WithTheEnglishNames()
        Dim before = PublicVariables.CurrentLanguage
        PublicVariables.CurrentLanguage = Enums.Language.English
        Try
            Dim direction As RightToLeft
            Assert.Equal({"About us", "Fendebex ERP", "Fendebex", Version}, AboutFrom(Main.btnSoftwareName, direction))
            Assert.Equal(RightToLeft.No, direction)
        Finally
            PublicVariables.CurrentLanguage = before
        End Try
    End Sub
#End Region
End Class
