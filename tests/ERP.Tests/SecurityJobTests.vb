' These tests drive the security screens (users, roles, role rights, the password change and the
' cartable) through the program's own forms, with the main window that the fixture keeps up.
' Helpers build state the same way a user would: they press a list's buttons, fill the screen that
' opens and save. Each returns the messages shown so a test can compare them, or reads back the
' RowID. Tests then check the database through F queries, alongside the grids. The restricted-user
' test tears the main window down and starts again as that user, then restores an admin session in
' its Finally so later tests find an admin main window.
Imports ERP_Common
Imports ERP_WinFormApp
Imports Janus.Windows.GridEX
Imports F = ERP.Tests.DatabaseFixture

''' <summary>
''' Security jobs (menu 600100 users, 600101 roles and their rights, the main window's password
''' change), the cartable (902) and the rule that a user who is not an administrator sees only the
''' menu rows his roles grant, each driven through the program's own screens with the main window up.
''' </summary>
Public Class SecurityJobTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' Holds the fixture's own list, so exceptions caught anywhere during a test land here.
    ''' </summary>
    Private ReadOnly Errors As List(Of Exception)

    Public Sub New(ByVal Fixture As MainWindowFixture)
        Errors = Fixture.Errors
        ' xUnit builds a new instance for each test, so clearing here makes AssertNoErrors see
        ' only the current test's exceptions.
        Errors.Clear()
    End Sub

    ''' <summary>The main window that is up now (the restricted user's test brings up a new one).</summary>
    Private Shared ReadOnly Property Main As GN_FrmMainERP
        Get
            ' Read from the default forms on every call, so after DisposeMainWindow and StartAs it
            ' returns the newly started window rather than a disposed one.
            Return Forms.GN_FrmMainERP
        End Get
    End Property

    Private Sub AssertNoErrors()
        ' The failure text joins every caught exception with line feeds, so one failed assert
        ' reports all of them.
        Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
    End Sub

    Private Shared Sub Click(ByVal Item As DevComponents.DotNetBar.BaseItem)
        Item.Press()
        ' DoEvents lets the handlers queued by the press run before the caller inspects forms,
        ' grids or rows.
        Application.DoEvents()
    End Sub

    ''' <summary>Types a new user into the user list's New screen and saves it; returns the messages shown.</summary>
    Private Shared Function NewUser(ByVal List As SC_FrmSelectUserInfo, ByVal Name As String, ByVal Login As String,
                                    ByVal Password As String, ByVal Repeat As String) As List(Of String)
        ' Messages shown while dlg is alive are collected in dlg.Shown, which NewUser returns;
        ' refusal tests compare it and success callers expect it empty.
        Using dlg As New Dialogs(Main)
            Click(List.UcGridToolBar1.btnNew)
            Dim frm = Assert.Single(OpenForms(Of SC_FrmNewUserInfo)())
            frm.txtRowName.Text = Name
            frm.txtUserLoginName.Text = Login
            frm.txtUserLoginPassword.Text = Password
            frm.txtUserLoginPasswordRepeat.Text = Repeat
            frm.btnSaveAndClose.Press()
            Application.DoEvents()
            ' On a refused save the screen stays open; disposing it keeps the next Assert.Single
            ' over open SC_FrmNewUserInfo forms at one.
            If Not frm.IsDisposed Then frm.Dispose()
            Return dlg.Shown
        End Using
    End Function

    ''' <summary>Types a new role into the role list's New screen and saves it; returns its RowID.</summary>
    Private Shared Function NewRole(ByVal List As SC_FrmSelectRoles, ByVal Name As String) As Long
        Using dlg As New Dialogs(Main)
            Click(List.UcGridToolBar1.btnNew)
            Dim frm = Assert.Single(OpenForms(Of SC_FrmNewRoles)())
            frm.txtRowName.Text = Name
            frm.btnSaveAndClose.Press()
            Application.DoEvents()
            ' NewRole expects acceptance: no message and a closed screen. Refused names are tried
            ' in the loop of the role refusal test instead.
            Assert.Empty(dlg.Shown)
            Assert.True(frm.IsDisposed, "the role screen stays open after save")
        End Using
        ' The RowID is looked up by name, which is unambiguous only because the role screen
        ' refuses a taken name.
        Return CLng(F.Scalar("SELECT RowID FROM SC_Roles WHERE RowName = N'" & Name & "'"))
    End Function

    ''' <summary>On the role's menu-rights screen (the role list's button), checks the given codes and saves.</summary>
    Private Shared Function GrantMenus(ByVal List As SC_FrmSelectRoles, ByVal Role As Long, ByVal ParamArray Codes As Long()) As List(Of String)
        Using dlg As New Dialogs(Main)
            SelectRow(List.GridEX1, "RowID", Role)
            Click(List.btnRolesMenues)
            Dim frm = Assert.Single(OpenForms(Of SC_FrmSelectRolesMenue)())
            For Each n In AllNodes(frm.TreeView1.Nodes)
                ' RootNode is skipped because its name is not a number and CLng would throw; every
                ' other node is named by its menu code and only those listed are checked.
                If n.Name <> "RootNode" AndAlso Codes.Contains(CLng(n.Name)) Then n.Checked = True
            Next
            frm.btnSaveAndClose.Press()
            Application.DoEvents()
            ' The screen is closed and disposed explicitly so later Assert.Single calls on
            ' SC_FrmSelectRolesMenue find a single form.
            frm.Close()
            frm.Dispose()
            Return dlg.Shown
        End Using
    End Function

    ''' <summary>
    ''' On the role's object-rights screen (the role list's button), picks the object's system and
    ''' type as the fixed rows give them (code div 1000 is the type) and moves the object over.
    ''' </summary>
    Private Shared Sub GrantObject(ByVal List As SC_FrmSelectRoles, ByVal Role As Long, ByVal System As Long, ByVal AppObject As Long)
        Using dlg As New Dialogs(Main)
            SelectRow(List.GridEX1, "RowID", Role)
            Click(List.btnRolesFix_AppObject)
            Dim frm = Assert.Single(OpenForms(Of SC_FrmSelectRolesFix_AppObject)())
            ' The combo is set by the system's row name read from SC_Fix_Systems, so the choice
            ' matches the row whatever order the combo lists.
            frm.cboSC_Fix_Systems.SelectedIndex = frm.cboSC_Fix_Systems.FindStringExact(CStr(F.Scalar("SELECT RowName FROM SC_Fix_Systems WHERE RowID = " & System)))
            ' Integer division gives the type: for 21001, 21001 \ 1000 = 21, the
            ' SC_Fix_AppObjectType row picked here.
            frm.cboFix_AppObjectType.SelectedIndex = frm.cboFix_AppObjectType.FindStringExact(CStr(F.Scalar("SELECT RowName FROM SC_Fix_AppObjectType WHERE RowID = " & AppObject \ 1000)))
            Application.DoEvents()
            ' The object grid must list every object of that type before one is picked; the count
            ' comes from SC_Fix_AppObject.
            Assert.Equal(CInt(F.Scalar("SELECT COUNT(*) FROM SC_Fix_AppObject WHERE SC_Fix_AppObjectType_ID = " & AppObject \ 1000)), frm.GridEX1.RowCount)
            SelectRow(frm.GridEX1, "RowID", AppObject)
            frm.btnAdd.Press()
            Application.DoEvents()
            ' GridEX2 lists the role's granted objects, so one add on a new role leaves one row.
            Assert.Equal(1, frm.GridEX2.RowCount)
            Assert.Empty(dlg.Shown)
            frm.Close()
        End Using
        ' Menu rights share SC_RolesFix_AppObject, filling GN_Menue_ID instead, so the non-null
        ' object column singles out the object right.
        Assert.Equal(AppObject, CLng(F.Scalar("SELECT SC_Fix_AppObject_ID FROM SC_RolesFix_AppObject WHERE SC_Roles_ID = " & Role & " AND SC_Fix_AppObject_ID IS NOT NULL")))
    End Sub

    ''' <summary>The program's start as that user, with company 1 and an existing financial year.</summary>
    Private Shared Sub StartAs(ByVal User As String, ByVal Password As String, ByVal Year As Long)
        ' No owner is passed because no main window exists during the start.
        Using dlg As New Dialogs()
            LogIn(User, Password)
            Dim sel = Forms.GN_FrmCompanySelect
            ' Find moves the grid's current row to company 1 and returns False if it is not
            ' listed.
            Assert.True(sel.GridEX1.Find(sel.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, 1L, -1, 1))
            Assert.True(sel.GridEX2.Find(sel.GridEX2.CurrentTable.Columns("RowID"), ConditionOperator.Equal, Year, -1, 1))
            ' Pressing login with company and year current opens the main window that Main then
            ' returns.
            sel.btnLogin.Press()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub NewUser_IsSaved_Edited_AndDeleted_FromTheUserList()
        ' 600100 is the user list's menu code.
        Dim list = OpenMenu(Of SC_FrmSelectUserInfo)(600100)
        Assert.Empty(NewUser(list, "Sara Ahmadi", "sara", "pw1", "pw1"))
        AssertNoErrors()
        ' Assert.Single also proves the login name was stored once; a new user is saved as neither
        ' admin nor inactive.
        Dim row = Assert.Single(F.Rows("SELECT RowID, UserLoginPassword, IsAdmin, IsActive FROM SC_UserInfo WHERE UserLoginName = 'sara'").Rows)
        Assert.Equal("pw1", row("UserLoginPassword"))
        Assert.False(CBool(row("IsAdmin")))
        Assert.True(CBool(row("IsActive")))
        Dim id = CLng(row("RowID"))

        Using dlg As New Dialogs(Main)
            ' Edit: the list's Edit opens the row; the password boxes are read-only there.
            SelectRow(list.GridEX1, "RowID", id)
            Click(list.UcGridToolBar1.btnEdit)
            Dim frm = Assert.Single(OpenForms(Of SC_FrmNewUserInfo)())
            Assert.Equal("sara", frm.txtUserLoginName.Text)
            frm.txtRowName.Text = "Sara Karimi"
            frm.btnSaveAndClose.Press()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
            Assert.Equal("Sara Karimi", F.Scalar("SELECT RowName FROM SC_UserInfo WHERE RowID = " & id))
            ' The edit keeps the password, since its boxes are read-only there.
            Assert.Equal("pw1", F.Scalar("SELECT UserLoginPassword FROM SC_UserInfo WHERE RowID = " & id))
            ' The list refreshes after the edit, so the new name is found in the grid.
            Assert.True(list.GridEX1.Find(list.GridEX1.CurrentTable.Columns("RowName"), ConditionOperator.Equal, "Sara Karimi", -1, 1), "the list does not show the edited name")

            ' Delete: the question is answered yes, the count is shown.
            SelectRow(list.GridEX1, "RowID", id)
            Click(list.UcGridToolBar1.btnDelete)
            ' Both messages in order: the confirmation, answered yes, then the deleted count.
            Assert.Equal({"تائید حذف: آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "توجه: تعداد 1 رکورد حذف گردید "}, dlg.Shown)
            Assert.Equal(0, CInt(F.Scalar("SELECT COUNT(*) FROM SC_UserInfo WHERE RowID = " & id)))
        End Using
        AssertNoErrors()
        list.Close()
    End Sub

    <Fact>
    Public Sub UserList_ShowsTheCaptionsItsCodeGives_AndNoRowID()
        Dim list = OpenMenu(Of SC_FrmSelectUserInfo)(600100)
        Assert.Empty(NewUser(list, "Nima Rad", "nrad", "pw1", "pw1"))
        SelectRow(list.GridEX1, "RowName", "Nima Rad")
        ' A row is created first so the grid has data; the five captions come back with no RowID
        ' column among them.
        Assert.Equal({"نام و نام خانوادگی", "نام کاربری", "مدیر", "فعال", "توضیحات"}, Headers(list.GridEX1))
        AssertNoErrors()
        list.Close()
    End Sub

    <Fact>
    Public Sub NewUser_IsRefused_WithoutName_WithATakenLogin_OrAMistypedRepeat()
        Dim list = OpenMenu(Of SC_FrmSelectUserInfo)(600100)
        ' Each refused save shows exactly one message and saves nothing.
        Assert.Equal({"خطا: نام را وارد کنید"}, NewUser(list, "", "nobody", "a", "a"))
        ' The login admin already exists, so the duplicate check refuses it.
        Assert.Equal({"خطا: نام کاربری تکراری می باشد"}, NewUser(list, "Another admin", "admin", "a", "a"))
        Assert.Equal({"خطا: کلمه عبور را وارد کنید"}, NewUser(list, "Reza", "reza", "", ""))
        ' StartsWith is used because this message carries text after its prefix.
        Assert.Single(NewUser(list, "Reza", "reza", "a", "b"), Function(s) s.StartsWith("خطا: تکرار کلمه عبور صحیح نمی باشد"))
        ' One count covers all four refused saves.
        Assert.Equal(0, CInt(F.Scalar("SELECT COUNT(*) FROM SC_UserInfo WHERE UserLoginName IN ('nobody', 'reza') OR RowName = N'Another admin'")))
        AssertNoErrors()
        list.Close()
    End Sub

    <Fact>
    Public Sub NewRole_IsSaved_Edited_GetsMenuRights_AndItsDeleteIsRefusedWhileItHasThem()
        Dim list = OpenMenu(Of SC_FrmSelectRoles)(600101)
        Dim role = NewRole(list, "Storekeepers")
        Using dlg As New Dialogs(Main)
            SelectRow(list.GridEX1, "RowID", role)
            Click(list.UcGridToolBar1.btnEdit)
            Dim frm = Assert.Single(OpenForms(Of SC_FrmNewRoles)())
            Assert.Equal("Storekeepers", frm.txtRowName.Text)
            frm.txtRowDesc.Text = "keeps the stores"
            frm.btnSaveAndClose.Press()
            Application.DoEvents()
            Assert.Empty(dlg.Shown)
        End Using
        Assert.Equal("keeps the stores", F.Scalar("SELECT RowDesc FROM SC_Roles WHERE RowID = " & role))

        ' Saving menu rights answers with one success message.
        Assert.Equal({"توجه: عملیات با موفقیت انجام شد"}, GrantMenus(list, role, 90, 900))
        ' Ordering by GN_Menue_ID makes the comparison with the ordered array below independent of
        ' insert order.
        Dim menus = F.Rows("SELECT GN_Menue_ID FROM SC_RolesFix_AppObject WHERE SC_Roles_ID = " & role & " ORDER BY GN_Menue_ID").Rows.Cast(Of DataRow)().Select(Function(r) CLng(r(0)))
        Assert.Equal({90L, 900L}, menus)

        ' The rights' rows use the role, so its delete is refused (rolled back) with the reason shown, and the role stays.
        Using dlg As New Dialogs(Main)
            SelectRow(list.GridEX1, "RowID", role)
            Click(list.UcGridToolBar1.btnDelete)
            Assert.Equal({"تائید حذف: آیا از حذف رکوردهای انتخاب شده مطمئن هستید", "خطا: این اطلاعات در بخش های دیگر استفاده شده است و امکان حذف آن وجود ندارد"}, dlg.Shown)
        End Using
        Assert.Equal(1, CInt(F.Scalar("SELECT COUNT(*) FROM SC_Roles WHERE RowID = " & role)))
        AssertNoErrors()
        list.Close()
    End Sub

    <Fact>
    Public Sub NewRole_IsRefused_WithoutName_OrWithATakenName()
        Dim list = OpenMenu(Of SC_FrmSelectRoles)(600101)
        NewRole(list, "Auditors")
        ' An empty name and the name just saved each give their own single refusal; the screen
        ' stays open, hence the Dispose at 222.
        For Each name In {"", "Auditors"}
            Using dlg As New Dialogs(Main)
                Click(list.UcGridToolBar1.btnNew)
                Dim frm = Assert.Single(OpenForms(Of SC_FrmNewRoles)())
                frm.txtRowName.Text = name
                frm.btnSaveAndClose.Press()
                Application.DoEvents()
                Assert.Equal({If(name = "", "خطا: نام نقش را وارد کنید", "خطا: نام نقش تکراری می باشد")}, dlg.Shown)
                frm.Dispose()
            End Using
        Next
        ' The duplicate attempt added no second row.
        Assert.Equal(1, CInt(F.Scalar("SELECT COUNT(*) FROM SC_Roles WHERE RowName = N'Auditors'")))
        list.Close()
    End Sub

    <Fact>
    Public Sub UsersRoles_AreAddedAndRemoved_FromTheUserList()
        Dim roles = OpenMenu(Of SC_FrmSelectRoles)(600101)
        Dim role = NewRole(roles, "Cashiers")
        ' The role list is closed before the user list is opened.
        roles.Close()
        Dim list = OpenMenu(Of SC_FrmSelectUserInfo)(600100)
        Assert.Empty(NewUser(list, "Nima Rahimi", "nima", "pw", "pw"))
        Dim user = CLng(F.Scalar("SELECT RowID FROM SC_UserInfo WHERE UserLoginName = 'nima'"))

        SelectRow(list.GridEX1, "RowID", user)
        Click(list.btnUserInfoRoles)
        Dim frm = Assert.Single(OpenForms(Of SC_FrmSelectUserInfoRoles)())
        Assert.Equal("nima", frm.txtUserLoginName.Text)
        ' GridEX1 holds roles still to give and GridEX2 the roles given.
        SelectRow(frm.GridEX1, "RowID", role)
        frm.btnAdd.Press()
        Application.DoEvents()
        Assert.Equal(role, CLng(F.Scalar("SELECT SC_Roles_ID FROM SC_UserInfoRoles WHERE SC_UserInfo_ID = " & user)))
        Assert.False(frm.GridEX1.Find(frm.GridEX1.CurrentTable.Columns("RowID"), ConditionOperator.Equal, role, -1, 1), "a given role stays in the list of roles to give")
        Assert.Equal(1, frm.GridEX2.RowCount)

        frm.GridEX2.SelectedItems.Clear()
        ' Row 0 is the only given role, selected alone before the delete.
        frm.GridEX2.SelectedItems.Add(0)
        frm.btnDelete.Press()
        Application.DoEvents()
        Assert.Equal(0, CInt(F.Scalar("SELECT COUNT(*) FROM SC_UserInfoRoles WHERE SC_UserInfo_ID = " & user)))
        AssertNoErrors()
        frm.Close()
        list.Close()
    End Sub

    <Fact>
    Public Sub ChangePassword_FromTheMainWindowsMenu_ChangesTheCurrentUsersPassword()
        ' The admin's RowID is kept so the Finally can restore the password.
        Dim admin = PublicVariables.CurrentUserInfo_.RowID
        Try
            ' WithModal's first action opens the modal screen, the second works on it; the
            ' messages shown come back.
            Dim shown = WithModal(Of SC_FrmChangePassword)(
                Sub() Click(Main.mnuChangePassword),
                Sub(frm)
                    Assert.Equal("admin", frm.txtUserLoginName.Text)
                    frm.txtUserLoginPassword.Text = "s3cret"
                    frm.txtUserLoginPasswordRepeat.Text = "s3cret"
                    frm.btnSaveAndClose.Press()
                End Sub)
            Assert.Empty(shown)
            Assert.Equal("s3cret", F.Scalar("SELECT UserLoginPassword FROM SC_UserInfo WHERE RowID = " & admin))
            ' Get_RowID finding the admin with the new password shows a login would now succeed
            ' with it.
            Assert.Equal(admin, New ERP_DatabaseLayer.Security.SC_UserInfo().Get_RowID("admin", "s3cret"))

            ' A mistyped repeat is refused and leaves the password as it is.
            shown = WithModal(Of SC_FrmChangePassword)(
                Sub() Click(Main.mnuChangePassword),
                Sub(frm)
                    frm.txtUserLoginPassword.Text = "other"
                    frm.txtUserLoginPasswordRepeat.Text = "othr"
                    frm.btnSaveAndClose.Press()
                End Sub)
            Assert.Single(shown, Function(s) s.StartsWith("خطا: تکرار کلمه عبور صحیح نمی باشد"))
            Assert.Equal("s3cret", F.Scalar("SELECT UserLoginPassword FROM SC_UserInfo WHERE RowID = " & admin))
        Finally
            ' Restoring admin's password in Finally, even after a failed assert, keeps
            ' StartAs("admin", "admin") and other tests working.
            F.InTransaction(Sub(tr, cn) Call New ERP_DatabaseLayer.Security.SC_UserInfo(tr, cn).Update_Password(admin, "admin"))
        End Try
        AssertNoErrors()
    End Sub

    <Fact>
    Public Sub Cartable_OpensFromItsGeneralCode_WithTheStepsSentToTheCurrentUser()
        ' Workflows are defined on the workflow module's screens, which the unlicensed edition
        ' hides: a process with a step sent to the current user and one sent to another user are
        ' inserted as a running workflow would leave them.
        Dim company = PublicVariables.CurrentCompanyInfo_.RowID
        F.Scalar("INSERT INTO WF_Workflow (GN_Company_ID, RowName) VALUES (" & company & ", N'Purchase approval')")
        ' MAX(RowID) picks the row just inserted.
        Dim workflow = CLng(F.Scalar("SELECT MAX(RowID) FROM WF_Workflow"))
        F.Scalar("INSERT INTO WF_Process (GN_Company_ID, WF_Workflow_ID, WF_Fix_ProcessStatus_ID) VALUES (" & company & ", " & workflow & ", 1)")
        Dim process = CLng(F.Scalar("SELECT MAX(RowID) FROM WF_Process"))
        ' One step goes to the current user and one to receiver 0, which the cartable must leave
        ' out.
        For Each receiver In {PublicVariables.CurrentUserInfo_.RowID, 0L}
            F.Scalar("INSERT INTO WF_ProcessStep (GN_Company_ID, WF_Process_ID, WF_Fix_ProcessStepStatus_ID, SC_UserInfo_ID_Reciver) VALUES (" & company & ", " & process & ", 1, " & receiver & ")")
        Next

        Dim frm = OpenMenu(Of WF_FrmCartable)(902)
        AssertNoErrors()
        ' Only the current user's step is listed.
        Assert.Equal(1, frm.GridEX1.RowCount)
        Assert.Equal(PublicVariables.CurrentUserInfo_.RowID, CLng(frm.GridEX1.GetRow(0).Cells("SC_UserInfo_ID_Reciver").Value))
        Assert.Equal("Purchase approval", frm.GridEX1.GetRow(0).Cells("WF_Workflow_N_Main").Value)
        frm.Close()
    End Sub

    <Fact>
    Public Sub UserWhoIsNotAdmin_SeesOnlyTheMenuRows_AndUsesOnlyTheObjects_HisRoleGrants()
        Dim roles = OpenMenu(Of SC_FrmSelectRoles)(600101)
        Dim role = NewRole(roles, "User keepers")
        ' Menu 60 is the parent of 600100 in the tree, so granting both makes the leaf reachable.
        Assert.Equal({"توجه: عملیات با موفقیت انجام شد"}, GrantMenus(roles, role, 60, 600100))
        ' Object 21001 falls under type 21 of system 60; it is the right the user list's New
        ' checks.
        GrantObject(roles, role, 60, 21001)
        roles.Close()
        Dim list = OpenMenu(Of SC_FrmSelectUserInfo)(600100)
        Assert.Empty(NewUser(list, "Mina Sadeghi", "mina", "pw", "pw"))
        Dim user = CLng(F.Scalar("SELECT RowID FROM SC_UserInfo WHERE UserLoginName = 'mina'"))
        SelectRow(list.GridEX1, "RowID", user)
        Click(list.btnUserInfoRoles)
        Dim userRoles = Assert.Single(OpenForms(Of SC_FrmSelectUserInfoRoles)())
        SelectRow(userRoles.GridEX1, "RowID", role)
        userRoles.btnAdd.Press()
        Application.DoEvents()
        ' The year is read before the restart so StartAs can pick an existing year both times.
        Dim year = PublicVariables.CurrentFinancialYearInfo_.RowID

        ' The program's start again, as that user.
        DisposeMainWindow()
        Try
            StartAs("mina", "pw", year)
            Assert.False(PublicVariables.CurrentUserInfo_.IsAdmin)
            Assert.Equal(user, PublicVariables.CurrentUserInfo_.RowID)
            Dim nodes = AllNodes(Main.TreeView1.Nodes).Select(Function(n) n.Name).ToList()
            ' AllNodes yields depth first, so the only rows granted appear as root, then 60, then
            ' 600100.
            Assert.Equal({"RootNode", "60", "600100"}, nodes)
            Assert.True(Main.mnuSC_FrmSelectUserInfo.Visible)
            Assert.False(Main.mnuSC_FrmSelectRoles.Visible)
            Assert.False(Main.mnuGN_FrmSelectPerson.Visible)

            ' The user list opens; its New button checks the object right the role has (21001),
            ' its Edit button one the role lacks (22001).
            Using dlg As New Dialogs(Main)
                Dim users = OpenMenu(Of SC_FrmSelectUserInfo)(600100)
                Click(users.UcGridToolBar1.btnNew)
                ' New opens its screen because the role holds 21001.
                Assert.Single(OpenForms(Of SC_FrmNewUserInfo)()).Close()
                SelectRow(users.GridEX1, "RowID", user)
                Click(users.UcGridToolBar1.btnEdit)
                ' Edit checks 22001, which the role lacks, so one refusal is shown and no screen
                ' opens.
                Assert.Equal({"عدم مجوز دسترسی: کاربر گرامی شما مجوز استفاده از این قسمت را ندارید"}, dlg.Shown)
                Assert.Empty(OpenForms(Of SC_FrmNewUserInfo)())
            End Using
            AssertNoErrors()
        Finally
            ' Restarting as admin in Finally leaves an admin main window for the fixture's later
            ' tests, even if an assert failed.
            DisposeMainWindow()
            StartAs("admin", "admin", year)
        End Try
    End Sub
End Class
