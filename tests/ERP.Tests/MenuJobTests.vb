Imports System.Text.RegularExpressions
Imports ERP_Common
Imports ERP_WinFormApp
Imports F = ERP.Tests.DatabaseFixture

''' <summary>A fresh database and the main window, brought up by the program's start as the first user.</summary>
Public Class MainWindowFixture
    Inherits DatabaseFixture
    Implements IDisposable

    Friend ReadOnly Main As GN_FrmMainERP
    ''' <summary>
    ''' Exceptions that a form's event handlers let out (Load, Shown, ...). Windows Forms hands them
    ''' to Application.ThreadException; without a handler Mono ends the program with them.
    ''' </summary>
    Friend ReadOnly Errors As New List(Of Exception)

    Public Sub New()
        AddHandler Application.ThreadException, AddressOf OnThreadException
        Main = StartAsAdmin("Menu year")
    End Sub

    Private Sub OnThreadException(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
        Errors.Add(e.Exception)
    End Sub

    Public Shadows Sub Dispose() Implements IDisposable.Dispose
        DisposeMainWindow()
        RemoveHandler Application.ThreadException, AddressOf OnThreadException
        MyBase.Dispose()
    End Sub
End Class

''' <summary>
''' Each job of the menu (a Case of GN_MenuClickEvent.Do_Functions) with the main window up: a leaf
''' of the menu tree opens its screen without an error; a code the tree leaves out is left out by
''' the licence check of its module, which the unlicensed edition answers no, and opens its screen
''' behind that check (Do_Functions, the call the tree makes once the check has passed).
''' </summary>
Public Class MenuJobTests
    Implements IClassFixture(Of MainWindowFixture)

    Private ReadOnly Main As GN_FrmMainERP
    Private ReadOnly Errors As List(Of Exception)

    Public Sub New(ByVal Fixture As MainWindowFixture)
        Main = Fixture.Main
        Errors = Fixture.Errors
        Errors.Clear()
    End Sub

    ''' <summary>The codes of Do_Functions that open a screen, read from its source (four Cases are empty).</summary>
    Public Shared Iterator Function MenuCodes() As IEnumerable(Of Object())
        Dim dir = Path.GetDirectoryName(GetType(MenuJobTests).Assembly.Location)
        Do Until Directory.Exists(Path.Combine(dir, "001_ERPWinFormApp"))
            dir = Path.GetDirectoryName(dir)
        Loop
        Dim source = File.ReadAllText(Path.Combine(dir, "001_ERPWinFormApp", "src", "General", "GN_MenuClickEvent.vb"))
        For Each m As Match In Regex.Matches(source, "^\s*Case (\d+)\s*$((?:(?!^\s*Case ).)*)", RegexOptions.Multiline Or RegexOptions.Singleline)
            Dim code = CLng(m.Groups(1).Value)
            If m.Groups(2).Value.Contains("GN_FormManager.") Then Yield New Object() {code}
        Next
    End Function

    ''' <summary>
    ''' The licence check that decides a module root of the tree (GN_Menue.Select_All), or Nothing
    ''' for a root that no licence hides.
    ''' </summary>
    Private Shared Function LicenceOf(ByVal Root As Long) As Func(Of Boolean)
        Select Case Root
            Case 101 : Return AddressOf GetSysCode.GetSySCode_AC
            Case 102 : Return AddressOf GetSysCode.GetSySCode_TR
            Case 70 : Return AddressOf GetSysCode.GetSySCode_WF
            Case 202 : Return AddressOf GetSysCode.GetSySCode_WH
            Case 203 : Return AddressOf GetSysCode.GetSySCode_PR
            Case 204 : Return AddressOf GetSysCode.GetSySCode_SL
            Case Else : Return Nothing
        End Select
    End Function

    <Theory>
    <MemberData(NameOf(MenuCodes))>
    Public Sub MenuCode_OpensItsScreen_TheTreeHidingThoseOfUnlicensedModules(ByVal Code As Long)
        ' The code's row in the menu table and its ancestors up to the tree's module root.
        Dim chain As New List(Of Long)
        Dim id As Object = Code
        Do
            Assert.False(IsDBNull(id) OrElse id Is Nothing, "code " & Code & " has no row in GN_Menue")
            chain.Add(CLng(id))
            id = F.Scalar("SELECT GN_Menue_ID FROM GN_Menue WHERE RowID = " & CLng(id))
        Loop Until CLng(chain.Last()) = 1 OrElse chain.Count > 6
        Dim root = chain(chain.Count - 2)
        Dim licence = LicenceOf(root)

        Dim node = AllNodes(Main.TreeView1.Nodes).FirstOrDefault(Function(n) n.Name = Code.ToString())
        If licence IsNot Nothing AndAlso Not licence() Then
            ' The tree hides it; the job begins behind the check, where Do_Functions takes it.
            Assert.True(node Is Nothing, "code " & Code & " shows although its module's licence check answers no")
        ElseIf Code = 900 OrElse Code = 902 Then
            ' The tree always leaves these two out (GN_Menue.Select_All); the main window's menus open them.
            Assert.True(node Is Nothing)
        Else
            Assert.True(node IsNot Nothing, "code " & Code & " is not in the menu tree")
        End If

        Dim before = Application.OpenForms.Cast(Of Form)().ToList()
        Dim opened As List(Of Form)
        Dim shown As List(Of String)
        Using dlg As New Dialogs(Main)
            ERP_WinFormApp.General.GN_MenuClickEvent.Do_Functions(Code)
            Application.DoEvents()
            opened = Application.OpenForms.Cast(Of Form)().Except(before).ToList()
            shown = dlg.Shown
        End Using
        Try
            Assert.True(Errors.Count = 0, "code " & Code & ": " & String.Join(vbLf, Errors))
            Assert.True(Main.Visible AndAlso Not Main.IsDisposed, "code " & Code & " closed the main window")
            Assert.Empty(shown)
            Assert.True(opened.Any(Function(o) o.Visible), "code " & Code & " opened no screen")
        Finally
            Using dlg As New Dialogs(Main)
                For Each o In opened
                    o.Close()
                    o.Dispose()
                Next
            End Using
        End Try
    End Sub
End Class
