Imports ERP_Common
Imports ERP_WinFormApp
Imports F = ERP.Tests.DatabaseFixture

''' <summary>
''' The accounting jobs (menu 1011xx), begun behind the module's licence check: each screen opened
''' by Do_Functions with the main window up, driven through its toolbar, entry screens and Save.
''' </summary>
Public Class AccountingJobTests
    Implements IClassFixture(Of MainWindowFixture)

    Private ReadOnly Main As GN_FrmMainERP
    Private ReadOnly Errors As List(Of Exception)

    Public Sub New(ByVal Fixture As MainWindowFixture)
        Main = Fixture.Main
        Errors = Fixture.Errors
        Errors.Clear()
    End Sub

    Private Sub AssertNoErrors()
        Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
    End Sub

    Private Shared Function Count(ByVal Table As String, ByVal Where As String) As Long
        Return CLng(F.Scalar("SELECT COUNT(*) FROM " & Table & " WHERE " & Where))
    End Function

    Private Shared Function IdOf(ByVal Table As String, ByVal Where As String) As Long
        Return CLng(F.Scalar("SELECT MAX(RowID) FROM " & Table & " WHERE " & Where))
    End Function

    ''' <summary>Clicks Click, which shows a T with ShowDialog, fills it with Fill and closes it if Fill leaves it open.</summary>
    Private Shared Sub Modal(Of T As Form)(ByVal Dlg As Dialogs, ByVal Click As Action, ByVal Fill As Action(Of T))
        Dlg.Screens(GetType(T)) = Sub(f)
                                      Fill(CType(f, T))
                                      Application.DoEvents()
                                      If Not f.IsDisposed AndAlso f.Visible Then f.Close()
                                  End Sub
        Click()
        Application.DoEvents()
        Assert.False(Dlg.Screens.ContainsKey(GetType(T)), GetType(T).Name & " was not shown")
    End Sub

    ''' <summary>An account group typed into the group list's entry screen (menu 101100100).</summary>
    Private Function NewGroup(ByVal Code As String, ByVal Name As String) As Long
        Dim list = OpenMenu(Of AC_FrmSelectAccountGroup)(101100100)
        Dim frm = OpenedBy(Of AC_FrmNewAccountGroup)(list.UcGridToolBar1.btnNew)
        frm.ucfAC_Fix_AccountType_ID.ID = 1
        frm.ucfAC_Fix_AccountGroupType.ID = 2
        frm.txtRowCode.Text = Code
        frm.txtRowName.Text = Name
        frm.btnSaveAndClose.PerformClick()
        Application.DoEvents()
        list.Close()
        Return IdOf("AC_AccountGroup", "RowCode = N'" & Code & "'")
    End Function

    ''' <summary>A kol account of the group typed into the kol list's entry screen (menu 101100101); the list stays open.</summary>
    Private Function NewKol(ByVal Group As Long, ByVal Code As String, ByVal Name As String) As AC_FrmSelectAccountTreeKol
        Dim list = OpenMenu(Of AC_FrmSelectAccountTreeKol)(101100101)
        list.ucfAC_AccountGroup.ID = Group
        Dim frm = OpenedBy(Of AC_FrmNewAccountTreeKol)(list.UcGridToolBar1.btnNew)
        frm.txtRowCode.Text = Code
        frm.txtRowName.Text = Name
        frm.btnSaveAndClose.PerformClick()
        Application.DoEvents()
        Return list
    End Function

    ''' <summary>Types a sub-account of the list's account into the modal entry screen of the list's New button.</summary>
    Private Shared Sub NewSub(ByVal Dlg As Dialogs, ByVal List As AC_FrmSelectAccountTree, ByVal Code As String, ByVal Name As String)
        Modal(Of AC_FrmNewAccountTree)(Dlg, Sub() List.UcGridToolBar1.btnNew.RaiseClick(),
                                        Sub(f)
                                            f.txtRowCode.Text = Code
                                            f.txtRowName.Text = Name
                                            f.btnSaveAndClose.PerformClick()
                                        End Sub)
    End Sub

    ''' <summary>
    ''' A group, a kol account, a moeen under it and a tafsili under that, each typed into its own
    ''' screen; returns the tafsili's RowID (FullRowCode Kol-Moeen-Tafsili).
    ''' </summary>
    Private Function NewAccount(ByVal Dlg As Dialogs, ByVal Group As String, ByVal Kol As String, ByVal Moeen As String, ByVal Tafsili As String) As Long
        Dim kols = NewKol(NewGroup(Group, "Group " & Group), Kol, "Kol " & Kol)
        SelectRow(kols.GridEX1, "RowCode", Kol)
        ClickCell(kols.GridEX1, "btnViewDetails")
        Dim subs = Assert.Single(OpenForms(Of AC_FrmSelectAccountTree)())
        NewSub(Dlg, subs, Moeen, "Moeen " & Moeen)
        SelectRow(subs.GridEX1, "RowCode", Moeen)
        ClickCell(subs.GridEX1, "btnViewDetails2")
        NewSub(Dlg, subs, Tafsili, "Tafsili " & Tafsili)
        subs.Close()
        kols.Close()
        Return IdOf("AC_AccountTree", "FullRowCode = N'" & Kol & "-" & Moeen & "-" & Tafsili & "'")
    End Function

    <Fact>
    Public Sub AccountTree_GroupKolMoeenTafsili_AreTypedIn_TheTreeShowsThem_AndAnEmptyCodeIsRefused()
        Using dlg As New Dialogs(Main)
            Dim tafsili = NewAccount(dlg, "1", "11", "01", "001")
            Assert.Empty(dlg.Shown)
            Assert.Equal("Kol 11-Moeen 01-Tafsili 001", CStr(F.Scalar("SELECT FullRowName FROM AC_AccountTree WHERE RowID = " & tafsili)))

            Dim kols = NewKol(IdOf("AC_AccountGroup", "RowCode = N'1'"), "", "No code")
            Assert.Equal({"خطا: کد حساب را وارد کنید"}, dlg.Shown)
            Assert.Equal(0L, Count("AC_AccountTree", "RowName = N'No code'"))
            For Each entry In OpenForms(Of AC_FrmNewAccountTreeKol)()
                entry.Close()
            Next
            kols.Close()

            Dim tree = OpenMenu(Of AC_FrmAccountTree)(101100102)
            Dim path = {"Group 1", "Kol 11", "Moeen 01", "Tafsili 001"}
            Dim node = tree.TreeView1.Nodes(0)
            For Each name In path
                node = node.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = name)
            Next
            Assert.Equal(tafsili.ToString(), node.Name)
            tree.Close()
        End Using
        AssertNoErrors()
    End Sub

    <Fact>
    Public Sub AutoDoc_Opens()
        Using dlg As New Dialogs(Main)
            ERP_WinFormApp.General.GN_MenuClickEvent.Do_Functions(101101102)
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
        End Using
        AssertNoErrors()
    End Sub
End Class
