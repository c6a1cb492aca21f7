Imports ERP_WinFormApp.General.GN_MenuClickEvent
Imports ERP_Common.CommonObjects
Imports ERP_Common.PublicVariables
Imports ERP_Common.IniCollection

Imports WelmeviaLibrary.WelmeviaValidation.Validating

Imports System.IO.File
Imports System.Drawing.Image


Imports Janus.Windows.UI.Dock

Imports ERP_DatabaseLayer.General
Imports ERP_Common

Imports ERP_WinFormApp.General.MenuFnHelper

Partial Public Class GN_FrmMainERP
    Inherits System.Windows.Forms.Form

#Region "Fields"
#End Region

#Region "Properties"
#End Region

#Region "Methods"

#Region "Methods.Search"
    ''' <summary>
    ''' When the box regains focus with text still in it, the result grid is shown again and brought
    ''' in front of the other controls. Losing focus may have hidden the grid while the previous
    ''' matches stayed bound to it.
    ''' </summary>
    Private Sub txtSearch_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.GotFocus
        Try
            If txtSearch.Text.Trim.Length > 0 Then
                GridEX1.Visible = True
                GridEX1.BringToFront()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The text box and the grid share a keyboard scheme. Enter runs the current match through
    ''' btnRun, and Down moves into the grid. Setting SuppressKeyPress as well as Handled keeps the
    ''' key from also acting on the text box itself.
    ''' </summary>
    Private Sub txtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    e.Handled = True
                    e.SuppressKeyPress = True
                    btnRun.PerformClick()
                Case Keys.Down
                    e.Handled = True
                    e.SuppressKeyPress = True
                    ' Focus only moves when there are matches. If the grid's current row is the
                    ' first one, MoveNext advances one more row. For example, with three matches
                    ' and row 0 current, pressing Down focuses the grid and lands on row 1; with
                    ' row 2 current, the row stays where it was.
                    If GridEX1.RowCount > 0 Then
                        GridEX1.Focus()
                        If GridEX1.CurrentRow.RowIndex = 0 Then
                            GridEX1.MoveNext()
                        End If
                    End If
            End Select

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The grid is hidden only when focus has not gone into the grid. This lets the Down-arrow
    ''' handoff above keep the list on screen while a mouse click elsewhere closes it.
    ''' </summary>
    Private Sub txtSearch_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.LostFocus
        Try
            If Not GridEX1.Focused Then
                GridEX1.Visible = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Every keystroke queries the menu table again, binds the fresh result to the grid and shows
    ''' or hides the grid by the row count. The grid therefore always reflects the current text.
    ''' </summary>
    Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        Try
            ' A blank or whitespace-only box leaves this fixed default text in place. The LIKE
            ' pattern is therefore never the bare '%%', which would match every row.
            Dim txtTemp As String = "ABCDEFGHIJKLMNOPQRSTUW"


            If txtSearch.Text.Trim.Length > 0 Then
                txtTemp = txtSearch.Text.Trim
            End If

            Dim sup As String = ""

            ' Each condition line starts with AND, so the string is built to be added after other
            ' conditions rather than to stand alone. Only rows with IsLeaf = 1 can match.
            sup += "AND (IsLeaf = 1)" & vbCrLf
            ' Single quotes are doubled so the typed text stays inside the N'...' literal. For
            ' example, typing Rep'x produces RowName LIKE N'%Rep''x%'. The N prefix keeps Persian
            ' and Arabic names as Unicode.
            sup += "AND (RowName lIKE N'%" & txtTemp.Replace("'", "''") & "%')" & vbCrLf

            Dim menue As New GN_Menue
            ' The extra condition string is passed to Select_All. The returned table replaces
            ' whatever the grid was bound to before, so no earlier results remain.
            Dim tbl As DataTable = menue.Select_All(ERP_Common.Enums.IsActive.All, -1, True, sup, False)
            GridEX1.DataSource = tbl

            ' An empty result hides the grid, so the list never shows with no rows in it.
            If tbl.Rows.Count > 0 Then
                GridEX1.Visible = True
            Else
                GridEX1.Visible = False
            End If
        Catch ex As Exception
            GridEX1.DataSource = Nothing
            GridEX1.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' The grid mirrors the text box's keys. Enter runs the current row, and Up on the first row
    ''' sends focus back to the search box. Up on any other row is left to the grid's own row
    ''' movement.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    btnRun.PerformClick()

                Case Keys.Up
                    If GridEX1.CurrentRow.RowIndex = 0 Then
                        txtSearch.Focus()
                    End If

            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Any loss of focus from the grid hides it. The text box's GotFocus handler re-shows it when
    ''' the search text is not empty.
    ''' </summary>
    Private Sub GridEX1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.LostFocus
        Try
            GridEX1.Visible = False
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A double-click takes the same path as Enter, so btnRun_Click is the single place where a
    ''' match is opened.
    ''' </summary>
    Private Sub GridEX1_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowDoubleClick
        Try
            btnRun.PerformClick()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' There are three guards, checked in order: the grid has no rows, there is no current row, or
    ''' the current row index is negative. In any of these cases nothing runs. Only a real data row
    ''' reaches the call below.
    ''' </summary>
    Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click
        Try : If GridEX1.RowCount = 0 Then Exit Sub
            If GridEX1.CurrentRow Is Nothing Then Exit Sub
            If GridEX1.CurrentRow.RowIndex < 0 Then Exit Sub

            ' The RowID cell of the current row is turned into a number with GetNumericValue, with
            ' -1D as its second argument. The value is passed to Do_Functions, which every search
            ' path (Enter in either control, double-click, or the button) ends in.
            Dim rowid As Int64 = GetNumericValue(GridEX1.CurrentRow.Cells("RowID").Value, -1D)
            General.GN_MenuClickEvent.Do_Functions(rowid)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
#End Region

#Region "Brands"
    ''' <summary>
    ''' Each module group is first hidden and then shown only when its GetSysCode_ check returns
    ''' True. The end state therefore depends only on that check and not on what was visible before.
    ''' An exception part-way through leaves the groups after it as they were.
    ''' </summary>
    Sub GetSysCode()
        Try
            With Me
                ' The accounting group uses four controls: base-info, operation and report menus,
                ' plus its toolbar.
                mnuBaseInfo_Accounting.Visible = False
                mnuOperation_AC.Visible = False
                mnuReport_AC.Visible = False
                tolMenues_AC.Visible = False
                If GetSysCode_AC() Then
                    mnuBaseInfo_Accounting.Visible = True
                    mnuOperation_AC.Visible = True
                    mnuReport_AC.Visible = True
                    tolMenues_AC.Visible = True
                End If

                mnuBaseInfo_Treasury.Visible = False
                mnuOperation_TR.Visible = False
                mnuReport_TR.Visible = False
                tolMenues_TR.Visible = False
                If GetSysCode_TR() Then
                    mnuBaseInfo_Treasury.Visible = True
                    mnuOperation_TR.Visible = True
                    mnuReport_TR.Visible = True
                    tolMenues_TR.Visible = True
                End If

                ' The workflow group has no operation or report menus. Its cartable toolbar button
                ' is shown and hidden together with it.
                mnuBaseInfo_WF.Visible = False
                tolCartable.Visible = False
                tolMenues_WF.Visible = False
                If GetSysCode_WF() Then
                    mnuBaseInfo_WF.Visible = True
                    tolCartable.Visible = True
                    tolMenues_WF.Visible = True
                End If

                mnuBaseInfo_WH.Visible = False
                mnuOperation_WH.Visible = False
                mnuReport_WH.Visible = False
                tolMenues_WH.Visible = False
                If GetSysCode_WH() Then
                    mnuBaseInfo_WH.Visible = True
                    mnuOperation_WH.Visible = True
                    mnuReport_WH.Visible = True
                    tolMenues_WH.Visible = True
                End If

                mnuBaseInfo_PR.Visible = False
                mnuOperation_PR.Visible = False
                mnuReport_PR.Visible = False
                tolMenues_PR.Visible = False
                If GetSysCode_PR() Then
                    mnuBaseInfo_PR.Visible = True
                    mnuOperation_PR.Visible = True
                    mnuReport_PR.Visible = True
                    tolMenues_PR.Visible = True
                End If

                mnuBaseInfo_SL.Visible = False
                mnuOperation_SL.Visible = False
                mnuReport_SL.Visible = False
                tolMenues_SL.Visible = False
                If GetSysCode_SL() Then
                    mnuBaseInfo_SL.Visible = True
                    mnuOperation_SL.Visible = True
                    mnuReport_SL.Visible = True
                    tolMenues_SL.Visible = True
                End If

                ' Banking also drives TabItem_Banking. The tab is hidden when GetSysCode_BN
                ' returns False and shown when it returns True, so GetSysCode_BN is evaluated
                ' twice here.
                mnuBaseInfo_Banking.Visible = False
                mnuOperation_Banking.Visible = False
                mnuReport_Banking.Visible = False
                tolMenues_BN.Visible = False
                If Not GetSysCode_BN() Then
                    TabItem_Banking.Visible = False
                End If
                If GetSysCode_BN() Then
                    mnuBaseInfo_Banking.Visible = True
                    mnuOperation_Banking.Visible = True
                    mnuReport_Banking.Visible = True
                    tolMenues_BN.Visible = True
                    TabItem_Banking.Visible = True
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' This only takes effect when CurrentBrand is Parto. It hides the treasury, workflow,
    ''' warehouse, PR and SL groups along with the commerce and human-resource items. Accounting and
    ''' banking are not touched, so they keep whatever GetSysCode decided. Because GetSysCode sets
    ''' Visible back to True for licensed modules, this must run after it, or the hidden groups
    ''' reappear.
    ''' </summary>
    Sub SetFreeVersion()
        Try
            If CurrentBrand = Enums.Brands.Parto Then
                mnuBaseInfo_Treasury.Visible = False
                mnuOperation_TR.Visible = False
                mnuReport_TR.Visible = False
                tolMenues_TR.Visible = False
            End If
            If CurrentBrand = Enums.Brands.Parto Then
                mnuBaseInfo_WF.Visible = False
                tolCartable.Visible = False
                tolMenues_WF.Visible = False
            End If
            If CurrentBrand = Enums.Brands.Parto Then
                mnuBaseInfo_WH.Visible = False
                mnuOperation_WH.Visible = False
                mnuReport_WH.Visible = False
                tolMenues_WH.Visible = False
            End If
            If CurrentBrand = Enums.Brands.Parto Then
                mnuBaseInfo_PR.Visible = False
                mnuOperation_PR.Visible = False
                mnuReport_PR.Visible = False
                tolMenues_PR.Visible = False
            End If

            If CurrentBrand = Enums.Brands.Parto Then
                mnuBaseInfo_SL.Visible = False
                mnuOperation_SL.Visible = False
                mnuReport_SL.Visible = False
                tolMenues_SL.Visible = False
            End If


            ' Besides whole module groups, single items are removed under Parto: the cartable
            ' menu, the person-selection menu and the commerce and human-resource menus.
            If CurrentBrand = Enums.Brands.Parto Then

                mnuWF_FrmCartable.Visible = False

                mnuBaseInfo_Commerce.Visible = False
                mnuBaseInfo_HumanResource.Visible = False
                mnuGN_FrmSelectPerson.Visible = False

                mnuOperation_Commerce.Visible = False
                mnuReport_Commerce.Visible = False

            End If

            ' Toolbars are hidden here that no earlier block covers: CM, GN and HO. TR, WH, PR, SL
            ' and WF are hidden again, so every module toolbar except accounting and banking ends
            ' up hidden.
            If CurrentBrand = Enums.Brands.Parto Then

                tolMenues_TR.Visible = False

                tolMenues_CM.Visible = False
                tolMenues_WH.Visible = False
                tolMenues_GN.Visible = False
                tolMenues_HO.Visible = False
                tolMenues_PR.Visible = False
                tolMenues_SL.Visible = False
                tolMenues_WF.Visible = False

            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "ShowAds"
    ''' <summary>
    ''' The browser is pointed at the advertisement page and the panel is made visible. This method
    ''' is called both to show the panel at first and, through btnReload, to reload it after it has
    ''' been hidden.
    ''' </summary>
    Public Sub ShowAds()
        Try
            WebBrowser_Ads.Navigate("http://www.ad.example")
            Panel_Ads.Visible = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Hiding only affects the panel. The page stays loaded in the browser until ShowAds navigates
    ''' again.
    ''' </summary>
    Private Sub btnHideAdds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHideAdds.Click
        Panel_Ads.Hide()
    End Sub

    ''' <summary>
    ''' This opens the same address as ShowAds. Because a URL is passed to Process.Start, the
    ''' system's default browser opens it instead of the embedded panel.
    ''' </summary>
    Private Sub tolShowBanner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Process.Start("http://www.ad.example")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reload navigates again and also re-shows the panel, so it undoes btnHideAdds.
    ''' </summary>
    Private Sub btnReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReload.Click
        ShowAds()
    End Sub
#End Region

#Region "Language"

    ''' <summary>
    ''' This sets form direction and captions from CurrentLanguage. Persian only switches the layout
    ''' to right-to-left and assigns no captions. Captions set by an earlier English or Arabic call
    ''' stay as they were. A language value not listed here changes nothing.
    ''' </summary>
    Public Sub ApplyLanguage()
        Try
            Select Case CurrentLanguage
                Case ERP_Common.Enums.Language.Persian
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes

                ' English is the only left-to-right case. The captions set below must cover the
                ' same controls as the Arabic branch, so a new menu item needs an entry in both
                ' lists.
                Case ERP_Common.Enums.Language.English
                    Me.RightToLeft = Windows.Forms.RightToLeft.No

                    '#Region "Menues"
                    mnuBaseInfo.Text = "Base Definitions"
                    mnuOperation.Text = "Operations"
                    mnuReport.Text = "Reports"
                    mnuPossibilities.Text = "Tools"
                    ' The top-level menu captions come first, then the section submenus. These
                    ' submenus sit under the base-info, operation and report menus.
                    mnuExit.Text = "Exit"

                    mnuBaseInfo_GN.Text = "General"
                    mnuBaseInfo_FRM.Text = "Financial"
                    mnuBaseInfo_SC.Text = "Security"
                    mnuBaseInfo_Setting.Text = "Settings"
                    mnuOperation_FRM.Text = "Financial"
                    mnuReport_FRM.Text = "Financial"

                    mnuRestartApplication.Text = "Restart the application"
                    mnuChangePassword.Text = "Change Password"

                    mnuIxbeliaNews.Text = "Show Latest News"

                    mnuGN_FrmSelectLockedRecords.Text = "Records locked"

                    ' The same caption is used for the accounting entry under base info,
                    ' operations and reports. The parent menu tells the three apart.
                    mnuBaseInfo_Accounting.Text = "Financial Accounting"
                    mnuOperation_AC.Text = "Financial Accounting"
                    mnuReport_AC.Text = "Financial Accounting"

                    mnuSC_FrmSelectUserInfo.Text = "User"
                    mnuSC_FrmSelectRoles.Text = "Role"

                    mnuGN_Fix_Report.Text = "Edit template of printed reports"

                    mnuAccountGroup.Text = "Account Group"
                    mnuAccountTree.Text = "Account"
                    mnuAccountTree2.Text = "Accounts Tree"

                    mnuExpenseCenter.Text = "Cost center"
                    mnuExpenseCenter2.Text = "Cost centers Tree"

                    mnuProject.Text = "Project"
                    mnuProject2.Text = "Projects Tree"

                    mnuAccountFloatGroup.Text = "Account float group"
                    mnuAccountFloat.Text = "Account float"

                    mnuAC_FrmSelectAcceptDocLevel.Text = "Verification of accounting documents"
                    mnuDocH_New.Text = "Adding an accounting document"
                    mnuDocH_Edit.Text = "Editing accounting documents"

                    mnuAC_FrmAutoDoc.Text = "Automatic document issued Accounting"
                    mnuAC_FrmCloseFinancialYear.Text = "Close the fiscal period"

                    mnuDaftarha.Text = "Book of accounts"
                    mnuTarazha.Text = "Balances"
                    mnuGardeshReports.Text = "Flow and account balances reports"
                    mnuDaftarRozname.Text = "Journal"

                    mnuTarazAccountGroup.Text = "Account Group balance"
                    mnuTarazHesabha.Text = "Account balance"
                    mnuTarazAccountFloat.Text = "Account Float balance"
                    mnuTarazProject.Text = "Project balance"
                    mnuTarazExpenseCenter.Text = "Expense Center balance"
                    mnuTaraz8Sotoni.Text = "Trial Balance"

                    ' These are label captions inside the menu, not menu items. They head the
                    ' groups of account, project, cost-centre and float balance reports that
                    ' follow.
                    lblAccountMnu.Text = "Account"
                    lblProjectMnu.Text = "Project"
                    lblExpenseCenterMnu.Text = "Expense Center"
                    lblAccountFloatMnu.Text = "Account Float"
                    mnuGardeshProjectsForOneAccount.Text = "Account balance in separate Projects"
                    mnuGardeshExpenseCenterInOneAccount.Text = "Account balance in separate Expense Centers"
                    mnuGardeshAccountFloatInOneAccount.Text = "Account balance in separate Account Floats"

                    mnuGardeshAccountsForOneProject.Text = "Project balance in separate Accounts"
                    mnuGardeshExpenseCentersForOneProject.Text = "Project balance in separate Expense Centers"
                    mnuGardeshAccountFloatsForOneProject.Text = "Project balance in separate Account Floats"
                    mnuGardeshAccountsForOneExpenseCenter.Text = "Expense Center balance in separate Accounts"
                    mnuGardeshProjectsForOneExpenseCenter.Text = "Expense Center balance in separate Projects"
                    mnuGardeshAccountFloatsForOneExpenseCenter.Text = "Expense Center balance in separate Account Floats"
                    mnuGardeshAccountsForOneAccountFloat.Text = "Account Float balance in separate Accounts"
                    mnuGardeshProjectsForOneAccountFloat.Text = "Account Float balance in separate Projects"
                    mnuGardeshExpenseCentersForOneAccountFloat.Text = "Account Float balance in separate Expense Centers"

                    ' Toolbar buttons get a Tooltip while their dropdown items get Text.
                    ' tolWindows is the parent of the window-arrangement items below it.
                    tolWindows.Tooltip = "How to display Forms"
                    tolArrangeIcons.Text = "Ordering"
                    tolTileVertical.Text = "Vertical"
                    tolTileHorizontal.Text = "Horizontal"
                    tolCascade.Text = "Cascade"
                    tolCloseAll.Text = "Close all open Forms"


                    tolAppGraphicalSetting.Tooltip = "Appearance settings"

                    tolCalculator.Tooltip = "Calculator"
                    tolOnScreenKeyboard.Tooltip = "On screen keyboard"
                    tolMagnifier.Tooltip = "Magnifier"

                    ' tolCartable gets a tooltip here even when GetSysCode or SetFreeVersion has
                    ' hidden it, since this method does not check visibility.
                    tolShowDockBar.Tooltip = "Show Tree Menus"
                    tolCartable.Tooltip = "Cartable"
                    btnHelpOnline.Tooltip = "Online Help"
                    btnIxbeliaNews.Tooltip = "Last news"

                    '#End Region

                Case ERP_Common.Enums.Language.Arabic
                    ' Arabic uses right-to-left like Persian, but unlike Persian it assigns every
                    ' caption. It covers the same controls, in the same order, as the English
                    ' branch.
                    Me.RightToLeft = Windows.Forms.RightToLeft.Yes

                    '#Region "Menues"
                    mnuBaseInfo.Text = "تعاريف قاعدة"
                    mnuOperation.Text = "العمليات"
                    mnuReport.Text = "تقارير"
                    mnuPossibilities.Text = "أدوات"
                    mnuExit.Text = "خروج"
                    mnuBaseInfo_GN.Text = "عام"
                    mnuBaseInfo_FRM.Text = "مالي"
                    mnuBaseInfo_SC.Text = "الأمنية"
                    mnuBaseInfo_Setting.Text = "إعدادات"
                    mnuOperation_FRM.Text = "مالي"
                    mnuReport_FRM.Text = "مالي"

                    mnuRestartApplication.Text = "إعادة تشغيل التطبيق"
                    mnuChangePassword.Text = "تغيير كلمة المرور"
                    mnuIxbeliaNews.Text = "تظهر آخر الأخبار"

                    mnuGN_FrmSelectLockedRecords.Text = "سجلات مقفل"

                    mnuBaseInfo_Accounting.Text = "المحاسبة المالية"
                    mnuOperation_AC.Text = "المحاسبة المالية"
                    mnuReport_AC.Text = "المحاسبة المالية"

                    mnuSC_FrmSelectUserInfo.Text = "المستخدم"
                    mnuSC_FrmSelectRoles.Text = "دور"

                    mnuGN_Fix_Report.Text = "تحرير قالب من التقارير المطبوعة"

                    mnuAccountGroup.Text = "المجموعة حساب"
                    mnuAccountTree.Text = "حساب"
                    mnuAccountTree2.Text = "حسابات شجرة"

                    mnuExpenseCenter.Text = "مركز التكلفة"
                    mnuExpenseCenter2.Text = "مراكز التكلفة شجرة"

                    mnuProject.Text = "مشروع"
                    mnuProject2.Text = "مشاريع شجرة"

                    mnuAccountFloatGroup.Text = "حساب المجموعة تعويم"
                    mnuAccountFloat.Text = "تعويم حساب"

                    mnuAC_FrmSelectAcceptDocLevel.Text = "التحقق من وثائق المحاسبة"
                    mnuDocH_New.Text = "مضيفا مستند المحاسبة"
                    mnuDocH_Edit.Text = "الوثائق المحاسبية التحرير"
                    mnuAC_FrmAutoDoc.Text = "أصدرت المستندات التلقائية المحاسبة"
                    mnuAC_FrmCloseFinancialYear.Text = "إغلاق الفترة المالية"
                    mnuDaftarha.Text = "كتاب للحسابات"
                    mnuTarazha.Text = "التوازنات"
                    mnuGardeshReports.Text = "تقارير التدفق وموازين الحساب"
                    mnuDaftarRozname.Text = "اليومية"

                    mnuTarazAccountGroup.Text = "توازن حساب المجموعة"
                    mnuTarazHesabha.Text = "ميزان الحساب"
                    mnuTarazAccountFloat.Text = "حساب التوازن تعويم"
                    mnuTarazProject.Text = "توازن المشروع"
                    mnuTarazExpenseCenter.Text = "مركز الميزان حساب"
                    mnuTaraz8Sotoni.Text = "التوازن المحاكمة"

                    lblAccountMnu.Text = "حساب"
                    lblProjectMnu.Text = "مشروع"
                    lblExpenseCenterMnu.Text = "مركز حساب"
                    lblAccountFloatMnu.Text = "تعويم حساب"
                    mnuGardeshProjectsForOneAccount.Text = "ميزان الحساب في مشاريع منفصلة"
                    mnuGardeshExpenseCenterInOneAccount.Text = "ميزان الحساب في مراكز المصروفات منفصلة"
                    mnuGardeshAccountFloatInOneAccount.Text = "ميزان الحساب في حساب منفصل العربات"

                    mnuGardeshAccountsForOneProject.Text = "توازن المشروع في حسابات منفصلة"
                    mnuGardeshExpenseCentersForOneProject.Text = "توازن المشروع في مراكز المصروفات منفصلة"
                    mnuGardeshAccountFloatsForOneProject.Text = "توازن المشروع في العربات حسابات منفصلة"
                    mnuGardeshAccountsForOneExpenseCenter.Text = "مركز الميزان حساب في حسابات منفصلة"
                    mnuGardeshProjectsForOneExpenseCenter.Text = "مركز الميزان حساب في مشاريع منفصلة"
                    mnuGardeshAccountFloatsForOneExpenseCenter.Text = "مركز الميزان حساب في العربات حساب منفصلة"
                    mnuGardeshAccountsForOneAccountFloat.Text = "تعويم ميزان الاعتبار في حسابات منفصلة"
                    mnuGardeshProjectsForOneAccountFloat.Text = "تعويم ميزان الاعتبار في مشاريع منفصلة"
                    mnuGardeshExpenseCentersForOneAccountFloat.Text = "حساب التوازن تعويم في مراكز المصروفات منفصلة"

                    ' These are the same window-arrangement and tool captions as in the English
                    ' branch. They are set the same way: Tooltip for toolbar buttons and Text for
                    ' dropdown items.
                    tolWindows.Tooltip = "كيفية عرض نماذج"
                    tolArrangeIcons.Text = "تنظيم"
                    tolTileVertical.Text = "عمودي"
                    tolTileHorizontal.Text = "أفقي"
                    tolCascade.Text = "شلال"
                    tolCloseAll.Text = "إغلاق كافة أشكال مفتوحة"

                    tolAppGraphicalSetting.Tooltip = "عدادات المظهر"

                    tolCalculator.Tooltip = "آلة حاسبة"
                    tolOnScreenKeyboard.Tooltip = "على لوحة المفاتيح الشاشة"
                    tolMagnifier.Tooltip = "مسبح"

                    ' This is the last group of Arabic tooltips, for the tree-menu, cartable,
                    ' online-help and news buttons. These match the final English group one for
                    ' one.
                    tolShowDockBar.Tooltip = "تظهر القوائم شجرة"
                    tolCartable.Tooltip = "لوحات"
                    btnHelpOnline.Tooltip = "مساعدة على الانترنت"
                    btnIxbeliaNews.Tooltip = "آخر الأخبار"

                    '#End Region
            End Select

        Catch ex As Exception
        End Try
    End Sub

#End Region

#End Region

End Class
