''' <summary>
''' Menu panel for the accounting screens. Buttons sit on four tabs. Each click handler opens its
''' screen through General.GN_FormManager and then hides the host form given in CalledForm.
''' </summary>
Public Class GN_ucMenueAccounting
    ''' <summary>
    ''' Stays Nothing until the host assigns CalledForm. While it is Nothing, clicks still open
    ''' screens but hide nothing.
    ''' </summary>
    Dim CalledForm_ As Form

    ''' <summary>
    ''' Host form to hide after a screen is opened. Assign it after placing the menu on a form. It
    ''' is a plain reference: this control never shows, closes or disposes that form.
    ''' </summary>
    Public Property CalledForm() As Form
        Get
            ' Gives back the exact reference last assigned, or Nothing before any assignment;
            ' reading it has no side effect and does not check whether that form is still visible
            ' or disposed.
            Return CalledForm_
        End Get
        Set(ByVal value As Form)
            ' A new value takes effect from the next click, because HideCalledForm reads the field
            ' at click time. The earlier host is left as it is, and assigning Nothing switches
            ' hiding off again.
            CalledForm_ = value
        End Set
    End Property
    ''' <summary>
    ''' Every handler below keeps this order: open the target screen first, then hide the host. If
    ''' the show call throws, the exception leaves the handler before HideCalledForm runs, so the
    ''' host stays visible.
    ''' </summary>
    Private Sub btnAC_FrmSelectAccountGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmSelectAccountGroup.Click
        ' The Handles clause wires this method to the button's Click event through the designer's
        ' WithEvents field. Renaming or deleting that button in the designer stops this line from
        ' compiling.
        General.GN_FormManager.AC_FrmSelectAccountGroup_Show()
        ' Runs only after the show call above has returned, so the new screen exists before the
        ' host disappears.
        HideCalledForm()
    End Sub


    Private Sub btnAC_FrmSelectAccountTreeKol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmSelectAccountTreeKol.Click
        ' Neither sender nor e is read here or in any other handler; the target screen is fixed by
        ' which manager method is called, not by the button that raised the event.
        General.GN_FormManager.AC_FrmSelectAccountTreeKol_Show()
        HideCalledForm()
    End Sub


    Private Sub btnAC_FrmAccountTree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmAccountTree.Click
        ' No argument goes to the manager, so nothing chosen on an earlier screen reaches this one
        ' through this control.
        General.GN_FormManager.AC_FrmAccountTree_Show()
        HideCalledForm()
    End Sub
    Private Sub btnAC_FrmSelectExpenseCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmSelectExpenseCenter.Click
        ' The expense-center entries follow the same Select then plain-screen pairing as the
        ' account entries above, and each is still an independent call with no shared state in
        ' this control.
        General.GN_FormManager.AC_FrmSelectExpenseCenter_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmExpenseCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmExpenseCenter.Click
        General.GN_FormManager.AC_FrmExpenseCenter_Show()
        HideCalledForm()
    End Sub


    Private Sub btnAC_FrmSelectProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmSelectProject.Click
        ' The Project pair works the same way. Adding a new button means writing one more handler
        ' in this exact two-line form.
        General.GN_FormManager.AC_FrmSelectProject_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmProject.Click
        General.GN_FormManager.AC_FrmProject_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmSelectAccountFloatGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmSelectAccountFloatGroup.Click
        ' The AccountFloatGroup and AccountFloat entries are separate manager calls. Opening one
        ' does not open or hide the other.
        General.GN_FormManager.AC_FrmSelectAccountFloatGroup_Show()
        HideCalledForm()
    End Sub
    Private Sub btnAC_FrmSelectAccountFloat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmSelectAccountFloat.Click
        General.GN_FormManager.AC_FrmSelectAccountFloat_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmSelectAcceptDocLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmSelectAcceptDocLevel.Click
        ' Like every other handler, this one hides the host even if the opened screen closes again
        ' at once, because the hide step does not look at the screen's state.
        General.GN_FormManager.AC_FrmSelectAcceptDocLevel_Show()
        HideCalledForm()
    End Sub


    Private Sub btnAC_FrmNewDocH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmNewDocH.Click
        ' The document screens start here: NewDocH, SelectDocH and AutoDoc each map to their own
        ' manager method and share only the hide step.
        General.GN_FormManager.AC_FrmNewDocH_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmSelectDocH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmSelectDocH.Click
        General.GN_FormManager.AC_FrmSelectDocH_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmAutoDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmAutoDoc.Click
        ' AutoDoc takes no input from this menu, so any choice it needs is made on that screen
        ' itself.
        General.GN_FormManager.AC_FrmAutoDoc_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmReportDaftarRozname_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmReportDaftarRozname.Click
        ' The report handlers begin here. Each differs from the others only in which manager
        ' method it calls.
        General.GN_FormManager.AC_FrmReportDaftarRozname_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmReportTarazAccountGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmReportTarazAccountGroup.Click
        ' The Taraz reports are split by grouping, each into its own manager method, so this menu
        ' passes no grouping parameter.
        General.GN_FormManager.AC_FrmReportTarazAccountGroup_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmReportTarazHesabha_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmReportTarazHesabha.Click
        General.GN_FormManager.AC_FrmReportTarazHesabha_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmReportTarazShenavar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmReportTarazShenavar.Click
        General.GN_FormManager.AC_FrmReportTarazShenavar_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmReportTarazProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmReportTarazProject.Click
        General.GN_FormManager.AC_FrmReportTarazProject_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmReportTarazExpenseCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmReportTarazExpenseCenter.Click
        General.GN_FormManager.AC_FrmReportTarazExpenseCenter_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmReportTarazHesabha8Sotoni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmReportTarazHesabha8Sotoni.Click
        ' The 8Sotoni variant is a separate manager method, not an option of TarazHesabha, so it
        ' needs its own button and handler.
        General.GN_FormManager.AC_FrmReportTarazHesabha8Sotoni_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmReportGardeshProjectInOneAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmReportGardeshProjectInOneAccount.Click
        ' The Gardesh reports come in four sets, named by the entity held fixed: InOneAccount,
        ' InOneProject, InOneExpenseCenter and InOneAccountFloat.
        General.GN_FormManager.AC_FrmReportGardeshProjectInOneAccount_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmReportGardeshExpenseCenterInOneAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmReportGardeshExpenseCenterInOneAccount.Click
        General.GN_FormManager.AC_FrmReportGardeshExpenseCenterInOneAccount_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmReportGardeshAccountFloatInOneAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmReportGardeshAccountFloatInOneAccount.Click
        General.GN_FormManager.AC_FrmReportGardeshAccountFloatInOneAccount_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmReportGardeshAccountsInOneProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmReportGardeshAccountsInOneProject.Click
        ' This starts the InOneProject set of three handlers.
        General.GN_FormManager.AC_FrmReportGardeshAccountsInOneProject_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmReportGardeshExpenseCentersInOneProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmReportGardeshExpenseCentersInOneProject.Click
        General.GN_FormManager.AC_FrmReportGardeshExpenseCentersInOneProject_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmReportGardeshAccountFloatsInOneProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmReportGardeshAccountFloatsInOneProject.Click
        General.GN_FormManager.AC_FrmReportGardeshAccountFloatsInOneProject_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmReportGardeshAccountsInOneExpenseCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmReportGardeshAccountsInOneExpenseCenter.Click
        ' This starts the InOneExpenseCenter set of three handlers.
        General.GN_FormManager.AC_FrmReportGardeshAccountsInOneExpenseCenter_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmReportGardeshProjectsInOneExpenseCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmReportGardeshProjectsInOneExpenseCenter.Click
        General.GN_FormManager.AC_FrmReportGardeshProjectsInOneExpenseCenter_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmReportGardeshAccountFloatsInOneExpenseCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmReportGardeshAccountFloatsInOneExpenseCenter.Click
        General.GN_FormManager.AC_FrmReportGardeshAccountFloatsInOneExpenseCenter_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmReportGardeshAccountsInOneAccountFloat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmReportGardeshAccountsInOneAccountFloat.Click
        ' This starts the InOneAccountFloat set, which closes the report list.
        General.GN_FormManager.AC_FrmReportGardeshAccountsInOneAccountFloat_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmReportGardeshProjectsInOneAccountFloat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmReportGardeshProjectsInOneAccountFloat.Click
        General.GN_FormManager.AC_FrmReportGardeshProjectsInOneAccountFloat_Show()
        HideCalledForm()
    End Sub

    Private Sub btnAC_FrmReportGardeshExpenseCentersInOneAccountFloat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC_FrmReportGardeshExpenseCentersInOneAccountFloat.Click
        ' This is the last handler. Any handler added after it must also end with HideCalledForm
        ' to keep the same behaviour as the rest of the menu.
        General.GN_FormManager.AC_FrmReportGardeshExpenseCentersInOneAccountFloat_Show()
        HideCalledForm()
    End Sub


    ''' <summary>
    ''' Hide only makes the host invisible. It is not closed or disposed, so the same instance can
    ''' be shown again later. The Nothing check turns this into a no-op when no host was assigned.
    ''' </summary>
    Private Sub HideCalledForm()
        ' The test is made on every click, so a host can be attached or removed at any time
        ' without rewiring the handlers.
        If CalledForm_ IsNot Nothing Then
            ' Hide is the same as setting Visible to False. If the host is the form passed to
            ' Application.Run, the application keeps running while that form is hidden.
            CalledForm_.Hide()
        End If
    End Sub

    ''' <summary>
    ''' This method has no Handles clause, so it runs only when some code calls it by name, and its
    ''' body does nothing.
    ''' </summary>
    Public Sub UserControl_Load()

    End Sub
End Class
