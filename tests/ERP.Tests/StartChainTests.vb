Imports ERP_Common
Imports ERP_WinFormApp
Imports F = ERP.Tests.DatabaseFixture

''' <summary>
''' The main program's start as My.Application joins it: the login form, the company and financial
''' year choice, and the main window with its menu tree, driven through their controls.
''' </summary>
Friend Module StartChain

    ''' <summary>The program's default forms, as My.Application and the screens use them.</summary>
    Public ReadOnly Property Forms As ERP_WinFormApp.My.MyProject.MyForms
        Get
            Return ERP_WinFormApp.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>The open forms of type T.</summary>
    Public Function OpenForms(Of T As Form)() As List(Of T)
        Return Application.OpenForms.OfType(Of T)().ToList()
    End Function

    ''' <summary>Shows the login form as My.Application does, types the name and password and clicks login.</summary>
    Public Function LogIn(ByVal User As String, ByVal Password As String) As SC_FrmLogin
        Dim frm = Forms.SC_FrmLogin
        frm.Show()
        Application.DoEvents()
        frm.txtUserLoginName.Text = User
        frm.txtUserLoginPassword.Text = Password
        frm.btnLogin.Press()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' On the company form: picks the company, adds a financial year through the year button's
    ''' screen, picks it and confirms. Returns the new year's RowID.
    ''' </summary>
    Public Function ChooseCompanyAndNewYear(ByVal Company As Long, ByVal YearName As String) As Long
        Dim sel = Forms.GN_FrmCompanySelect
        Assert.True(sel.GridEX1.Find(sel.GridEX1.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, Company, -1, 1))
        sel.btnNew2.Press()
        Application.DoEvents()
        Dim yearForm = Assert.Single(OpenForms(Of AC_FrmNewFinancialYear)())
        yearForm.txtRowName.Text = YearName
        yearForm.UcFarsiDate1.Value = "1404/01/01"
        yearForm.UcFarsiDate2.Value = "1404/12/29"
        yearForm.btnSaveAndClose.Press()
        Application.DoEvents()
        Assert.True(yearForm.IsDisposed, "the year screen stays open after save")
        Dim yearID = CLng(F.Scalar("SELECT RowID FROM AC_FinancialYear WHERE RowName = N'" & YearName & "' AND GN_Company_ID = " & Company))
        Assert.True(sel.GridEX2.Find(sel.GridEX2.CurrentTable.Columns("RowID"), Janus.Windows.GridEX.ConditionOperator.Equal, yearID, -1, 1), "the new year is not in the company form's year grid")
        sel.btnLogin.Press()
        Application.DoEvents()
        Return yearID
    End Function

    ''' <summary>Every node of the tree, depth first.</summary>
    Public Iterator Function AllNodes(ByVal Nodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        For Each n As TreeNode In Nodes
            Yield n
            For Each c In AllNodes(n.Nodes)
                Yield c
            Next
        Next
    End Function

    ''' <summary>Runs the whole start as the first user; the main window is up when it returns.</summary>
    Public Function StartAsAdmin(ByVal YearName As String) As GN_FrmMainERP
        Using dlg As New Dialogs()
            LogIn("admin", "admin")
            ChooseCompanyAndNewYear(1, YearName)
            Assert.Empty(dlg.Shown)
        End Using
        Return Forms.GN_FrmMainERP
    End Function

    ''' <summary>Closes the main window without its exit question and without Application.Exit.</summary>
    Public Sub DisposeMainWindow()
        For Each frm In Application.OpenForms.Cast(Of Form)().ToList()
            frm.Dispose()
        Next
    End Sub
End Module

Public Class StartChainTests
    Implements IClassFixture(Of DatabaseFixture)
    Implements IDisposable

    Public Sub New(ByVal Db As DatabaseFixture)
        PublicVariables.CurrentUserInfo_.RowID = -1
        PublicVariables.CurrentUserInfo_.IsAdmin = False
    End Sub

    <Fact>
    Public Sub FirstUser_LogsIn_ChoosesCompanyAndNewYear_AndTheMainWindowShowsTheUnlicensedMenuTree()
        Using dlg As New Dialogs()
            Dim loginForm = LogIn("admin", "admin")
            Assert.Empty(dlg.Shown)
            Assert.Equal(CLng(F.Scalar("SELECT RowID FROM SC_UserInfo WHERE UserLoginName = 'admin'")), PublicVariables.CurrentUserInfo_.RowID)
            Assert.True(PublicVariables.CurrentUserInfo_.IsAdmin)
            Assert.True(loginForm.IsDisposed, "the login form stays open")
            Assert.True(Forms.GN_FrmCompanySelect.Visible, "the company form does not show")

            Dim yearID = ChooseCompanyAndNewYear(1, "Start chain year")
            Assert.Empty(dlg.Shown)
            Assert.Equal(1L, PublicVariables.CurrentCompanyInfo_.RowID)
            Assert.Equal(yearID, PublicVariables.CurrentFinancialYearInfo_.RowID)
            Assert.Equal("1404/01/01", PublicVariables.CurrentFinancialYearInfo_.FDateStart)

            Dim main = Forms.GN_FrmMainERP
            Assert.True(main.Visible, "the main window does not show")
            Assert.Empty(OpenForms(Of GN_FrmCompanySelect)())
            ' The unlicensed edition: the module roots whose licence check answers no are left out.
            Dim roots = main.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Name).ToList()
            Assert.Equal({"60", "90", "201", "401"}, roots.OrderBy(Function(n) n.Length).ThenBy(Function(n) n))
            Dim leaves = AllNodes(main.TreeView1.Nodes).Where(Function(n) n.Nodes.Count = 0).Select(Function(n) CLng(n.Name)).ToList()
            Assert.Contains(600100L, leaves)
            Assert.DoesNotContain(101100100L, leaves)
            ' Banking's tab and menus are left out by its licence check too.
            Assert.False(main.TabItem_Banking.Visible OrElse main.mnuBaseInfo_Banking.Visible OrElse main.mnuBaseInfo_Accounting.Visible)

            ' A double click on a leaf of the tree opens its screen.
            Dim users = AllNodes(main.TreeView1.Nodes).Single(Function(n) n.Name = "600100")
            Shows(main.TreeView1, "the menu tree")
            Dim raise = GetType(TreeView).GetMethod("OnNodeMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            raise.Invoke(main.TreeView1, {New TreeNodeMouseClickEventArgs(users, MouseButtons.Left, 2, 0, 0)})
            Application.DoEvents()
            Assert.Contains(main.MdiChildren, Function(c) TypeOf c Is SC_FrmSelectUserInfo AndAlso c.Visible)
            Assert.Empty(dlg.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub WrongPassword_IsRefusedWithTheProgramsMessage_AndTheLoginStays()
        Using dlg As New Dialogs()
            Dim loginForm = LogIn("admin", "wrong")
            Assert.Equal("خطا: نام کاربری یا کلمه عبور صحیح نمی باشد", Assert.Single(dlg.Shown))
            Assert.Equal(-1L, PublicVariables.CurrentUserInfo_.RowID)
            Assert.True(loginForm.Visible, "the login form closed after a wrong password")
            Assert.Empty(OpenForms(Of GN_FrmCompanySelect)())
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DisposeMainWindow()
    End Sub
End Class
