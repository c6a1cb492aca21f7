' Opens the module menu windows from the toolbar, builds the navigation tree from the menu table,
' runs the main form's load sequence, and drives the one-shot timers for the update check and the
' info and ads popups. Each toolbar handler reuses an open form with the same name and otherwise
' creates a GN_FrmMenu with its own root id. FormLoadEvents calls its helpers in a fixed order and
' finishes with the language routine, so that routine's hiding wins over the earlier visibility
' settings. Fill_TreeView and AddNodes walk the menu rows recursively. Each timer stops itself on
' its first tick, so it acts once per start.
Imports ERP_Common
Imports WelmeviaLibrary
Partial Public Class GN_FrmMainERP
    Inherits System.Windows.Forms.Form


#Region "event"

    ''' <summary>
    ''' Searches the open forms for one whose Name matches, ignoring case, and shows and focuses it
    ''' instead of opening a second copy. The handlers below repeat this find-or-create pattern.
    ''' They differ only in the window name and the id given to GN_Menue_ID_ROOT.
    ''' </summary>
    Private Sub tolMenues_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tolMenues.Click

        Dim FormName = "GN_FrmMenu_ERP"

        Dim fm As GN_FrmMenu = Nothing

        For Each OpenF As Form In My.Application.OpenForms
            If OpenF.Name.ToUpper = FormName.ToUpper Then
                OpenF.Show()
                OpenF.Focus()
                Exit Sub

            End If
        Next

        fm = New GN_FrmMenu()

        With fm

            ' The name must be set before Show so the lookup above finds this window on later
            ' clicks. Each module needs its own name, or two buttons would share one window.
            .Name = FormName

            ' Set before Show, so the value is already in place when the window's Load event runs
            ' on first display.
            .GN_Menue_ID_ROOT = 1


            .Show()

            .Focus()

        End With

    End Sub

    ''' <summary>
    ''' Same find-or-create pattern as tolMenues_Click, with its own name and root id.
    ''' </summary>
    Private Sub tolMenues_AC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tolMenues_AC.Click


        Dim FormName = "GN_FrmMenu_AC"

        Dim fm As GN_FrmMenu = Nothing

        For Each OpenF As Form In My.Application.OpenForms
            If OpenF.Name.ToUpper = FormName.ToUpper Then

                OpenF.Show()

                OpenF.Focus()

                Exit Sub

            End If
        Next

        fm = New GN_FrmMenu()

        With fm

            .Name = FormName

            .GN_Menue_ID_ROOT = 101


            .Show()

            .Focus()

        End With

    End Sub

    ''' <summary>
    ''' Same pattern again. Only the name string and the root id differ from the handlers around it.
    ''' </summary>
    Private Sub tolMenues_TR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tolMenues_TR.Click

        Dim FormName = "GN_FrmMenu_TR"

        Dim fm As GN_FrmMenu = Nothing

        For Each OpenF As Form In My.Application.OpenForms
            If OpenF.Name.ToUpper = FormName.ToUpper Then
                OpenF.Show()
                OpenF.Focus()
                Exit Sub

            End If
        Next

        fm = New GN_FrmMenu()

        With fm
            .Name = FormName

            .GN_Menue_ID_ROOT = 102

            .Show()

            .Focus()

        End With

    End Sub

    Private Sub tolMenues_SC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tolMenues_SC.Click

        Dim FormName = "GN_FrmMenu_SC"

        Dim fm As GN_FrmMenu = Nothing

        For Each OpenF As Form In My.Application.OpenForms
            If OpenF.Name.ToUpper = FormName.ToUpper Then
                OpenF.Show()
                OpenF.Focus()
                Exit Sub

            End If
        Next

        fm = New GN_FrmMenu()

        With fm
            .Name = FormName

            .GN_Menue_ID_ROOT = 60

            .Show()

            .Focus()

        End With

    End Sub

    Private Sub tolMenues_GN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tolMenues_GN.Click


        Dim FormName = "GN_FrmMenu_GN"

        Dim fm As GN_FrmMenu = Nothing

        For Each OpenF As Form In My.Application.OpenForms
            If OpenF.Name.ToUpper = FormName.ToUpper Then
                OpenF.Show()
                OpenF.Focus()
                Exit Sub

            End If
        Next

        fm = New GN_FrmMenu()

        With fm
            .Name = FormName

            .GN_Menue_ID_ROOT = 90

            .Show()

            .Focus()

        End With

    End Sub

    Private Sub tolMenues_HO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tolMenues_HO.Click


        Dim FormName = "GN_FrmMenu_HO"

        Dim fm As GN_FrmMenu = Nothing

        For Each OpenF As Form In My.Application.OpenForms
            If OpenF.Name.ToUpper = FormName.ToUpper Then
                OpenF.Show()
                OpenF.Focus()
                Exit Sub

            End If
        Next

        fm = New GN_FrmMenu()

        With fm


            .Name = FormName

            .GN_Menue_ID_ROOT = 401

            .Show()

            .Focus()

        End With

    End Sub

    Private Sub tolMenues_WH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tolMenues_WH.Click


        Dim FormName = "GN_FrmMenu_WH"

        Dim fm As GN_FrmMenu = Nothing

        For Each OpenF As Form In My.Application.OpenForms
            If OpenF.Name.ToUpper = FormName.ToUpper Then

                OpenF.Show()
                OpenF.Focus()
                Exit Sub

            End If
        Next

        fm = New GN_FrmMenu()

        With fm

            .Name = FormName

            .GN_Menue_ID_ROOT = 202

            .Show()

            .Focus()

        End With

    End Sub

    Private Sub tolMenues_PR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tolMenues_PR.Click


        Dim FormName = "GN_FrmMenu_PR"

        Dim fm As GN_FrmMenu = Nothing

        For Each OpenF As Form In My.Application.OpenForms
            If OpenF.Name.ToUpper = FormName.ToUpper Then

                OpenF.Show()
                OpenF.Focus()
                Exit Sub

            End If
        Next

        fm = New GN_FrmMenu()

        With fm

            .Name = FormName

            .GN_Menue_ID_ROOT = 203

            .Show()

            .Focus()

        End With

    End Sub

    Private Sub tolMenues_SL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tolMenues_SL.Click


        Dim FormName = "GN_FrmMenu_SL"

        Dim fm As GN_FrmMenu = Nothing

        For Each OpenF As Form In My.Application.OpenForms

            If OpenF.Name.ToUpper = FormName.ToUpper Then
                OpenF.Show()
                OpenF.Focus()
                Exit Sub

            End If
        Next

        fm = New GN_FrmMenu()

        With fm
            .Name = FormName

            .GN_Menue_ID_ROOT = 204

            .Show()

            .Focus()

        End With

    End Sub

    Private Sub tolMenues_CM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tolMenues_CM.Click

        Dim FormName = "GN_FrmMenu_CM"
        Dim fm As GN_FrmMenu = Nothing

        For Each OpenF As Form In My.Application.OpenForms
            If OpenF.Name.ToUpper = FormName.ToUpper Then
                OpenF.Show()
                OpenF.Focus()
                Exit Sub

            End If
        Next

        fm = New GN_FrmMenu()

        With fm
            .Name = FormName

            .GN_Menue_ID_ROOT = 201

            .Show()

            .Focus()

        End With

    End Sub


    Private Sub tolMenues_WF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tolMenues_WF.Click


        Dim FormName = "GN_FrmMenu_WF"

        Dim fm As GN_FrmMenu = Nothing

        For Each OpenF As Form In My.Application.OpenForms
            If OpenF.Name.ToUpper = FormName.ToUpper Then

                OpenF.Show()
                OpenF.Focus()
                Exit Sub

            End If
        Next

        fm = New GN_FrmMenu()

        With fm
            .Name = FormName

            .GN_Menue_ID_ROOT = 70

            .Show()

            .Focus()

        End With

    End Sub

#End Region


    ''' <summary>
    ''' Later steps rely on earlier ones, so the order matters. Access and brand captions are set
    ''' before the status captions and the tree are built. The language routine runs last so it can
    ''' hide controls that LoadSettings or the designer made visible. No Try wraps this method, so
    ''' an exception from any step ends the rest of the load and reaches the caller.
    ''' </summary>
    Private Sub FormLoadEvents()

        Dim IsTest As Boolean = False

        IsTest = True

        ' When the check runs and fails, the toolbars are disabled, the banking tab is hidden, and
        ' the method returns before any caption, tree or setting below is applied.
        If IsTest = False AndAlso Not TSNC.TSNC.Is_TSN_Exist(PublicVariables.TLSN) Then

            Bar1.Enabled = False
            Bar3.Enabled = False
            Bar4.Enabled = False

            TabItem_Banking.Visible = False

            Exit Sub

        End If


        GetSysCode()

        SetUserAccess()

        Set_FDAte_Server()

        Set_Brands()

        If PublicVariables.CurrentBrand = Enums.Brands.Fendebex Then
        End If

        SetFreeVersion()

        ClsGeneral.SetBackgroundImage()

        ' Sets Panel_TreeView from the saved user setting.
        ' DisableSomePossibilitiesForSpeceficLanguage, called at the end, can still hide it again.
        LoadSettings()

        ' Places GridEX1 exactly over TreeView1, using the tree's size and location at this
        ' moment.
        With Me.GridEX1
            .Size = Me.TreeView1.Size
            .Location = Me.TreeView1.Location
        End With

        ' Each listed language fills the same five status captions. Any other language leaves the
        ' designer texts untouched. In every case the date caption is built from Date.Now, the
        ' client clock, not from FDate_Server read above.
        Select Case PublicVariables.CurrentLanguage

            Case Enums.Language.FA

                Me.btnCurrentCompanyInfo.Text = "  شرکت : " & PublicVariables.CurrentCompanyInfo_.RowName & "  "

                ' Name, start date and end date are joined as stored, with no date formatting
                ' applied here.
                Me.btnCurrentFinancialYearInfo.Text = "  دوره مالی : " & PublicVariables.CurrentFinancialYearInfo_.RowName & _
                                         "   تاریخ شروع  : " & PublicVariables.CurrentFinancialYearInfo_.FDateStart & _
                                         "   تاریخ پایان  : " & PublicVariables.CurrentFinancialYearInfo_.FDateEnd & "  "

                Me.btnCurrentUserInfo.Text = "  نام کاربر : " & PublicVariables.CurrentUserInfo_.RowName & "  "

                Me.btnToday.Text = "  امروز : " & FarsiDate.Fa_Day(Date.Now) & "  " & FarsiDate.strFarsiDate & "  "

                Me.btnSoftwareVersion.Text = "  نسخه نرم افزار : " & My.Application.Info.Version.ToString

            Case Enums.Language.EN

                Me.btnCurrentCompanyInfo.Text = "  Company : " & PublicVariables.CurrentCompanyInfo_.RowName & "  "

                Me.btnCurrentFinancialYearInfo.Text = "  Financial Period : " & PublicVariables.CurrentFinancialYearInfo_.RowName & _
                                         "   Start date  : " & PublicVariables.CurrentFinancialYearInfo_.FDateStart & _
                                         "   End date  : " & PublicVariables.CurrentFinancialYearInfo_.FDateEnd & "  "

                Me.btnCurrentUserInfo.Text = "  User name : " & PublicVariables.CurrentUserInfo_.RowName & "  "

                Me.btnToday.Text = "  Today : " & FarsiDate.Fa_Day(Date.Now) & "  " & FarsiDate.strFarsiDate & "  "

                Me.btnSoftwareVersion.Text = "  Version : " & My.Application.Info.Version.ToString

            Case Enums.Language.AR

                Me.btnCurrentCompanyInfo.Text = "  شركة : " & PublicVariables.CurrentCompanyInfo_.RowName & "  "

                Me.btnCurrentFinancialYearInfo.Text = "  الفترة المالية : " & PublicVariables.CurrentFinancialYearInfo_.RowName & _
                                         "   تاريخ بدء  : " & PublicVariables.CurrentFinancialYearInfo_.FDateStart & _
                                         "   تاريخ انتهاء  : " & PublicVariables.CurrentFinancialYearInfo_.FDateEnd & "  "

                Me.btnCurrentUserInfo.Text = "  اسم المستخدم : " & PublicVariables.CurrentUserInfo_.RowName & "  "

                Me.btnToday.Text = "  اليوم : " & FarsiDate.Fa_Day(Date.Now) & "  " & FarsiDate.strFarsiDate & "  "

                Me.btnSoftwareVersion.Text = "  النسخة : " & My.Application.Info.Version.ToString

        End Select

        ' Only Farsi builds the tree. For English and Arabic TreeView1 stays empty, and the
        ' language routine at the end hides its panel.
        Select Case PublicVariables.CurrentLanguage

            Case Enums.Language.FA

                Fill_TreeView()

            Case Enums.Language.EN

            Case Enums.Language.AR

        End Select

        Dim db As New ERP_DatabaseLayer.Accounting.AC_DocH

        ' CInt throws OverflowException if the count is beyond Integer range. With no Try here,
        ' that error would stop the load before the language routine runs.
        PublicVariables.Count_DocH_For_FreeVersionMaximumCheck = CInt(db.Get_Count_DocH_For_FreeVersionMaximum())

        ' Must stay last so its Visible = False settings override everything set above.
        DisableSomePossibilitiesForSpeceficLanguage()

    End Sub


#Region "TreeView"

    ''' <summary>
    ''' Builds the tree top-down. The rows returned for id 1 become children of one root node, and
    ''' AddNodes runs the same query with each row's RowID to fetch that row's children. The
    ''' progress bar counts only these top-level rows. For example, 8 rows give Maximum 8 and one
    ''' step each, however deep each subtree is.
    ''' </summary>
    Sub Fill_TreeView()

        ' Clearing first keeps repeated calls from adding a second copy of every node.
        Me.TreeView1.Nodes.Clear()
        Me.ProgressBarItem1.Visible = True

        Dim RootNode_ As New TreeNode

        RootNode_.Name = RootNode

        ' A brand with no matching Case leaves the root text empty.
        Select Case PublicVariables.CurrentBrand
            Case Enums.Brands.Fendebex
                RootNode_.Text = "سیستم یکپارچه سازمانی نمونه"
            Case Enums.Brands.Ixbelia
                RootNode_.Text = "سیستم یکپارچه سازمانی الگو"
        End Select
        RootNode_.Tag = RT

        Dim db As New ERP_DatabaseLayer.General.GN_Menue
        Dim dt = db.Select_All(Enums.IsActive.Active, 1, True, "", True)

        Me.ProgressBarItem1.Maximum = dt.Rows.Count
        Me.ProgressBarItem1.Minimum = 0
        Me.ProgressBarItem1.Value = 0

        Dim dbRF As New ERP_DatabaseLayer.Security.SC_RolesFix_AppObject

        For Each DataRow_ As DataRow In dt.Rows

            Dim ChildNode_ As New TreeNode

            ' A null RowID becomes -1, and AddNodes is then asked for the children of -1.
            ChildNode_.Name = WelmeviaValidation.Validating.GetNumericValue(DataRow_("RowID"), -1)
            ChildNode_.Tag = MN
            ChildNode_.Text = WelmeviaValidation.Validating.GetStringValue(DataRow_("RowName"), "")

            ProgressBarItem1.Value += 1
            ' DoEvents lets the progress bar repaint during a long load. It also lets queued
            ' clicks and other events run before the tree is complete.
            Application.DoEvents()
            ChildNode_ = AddNodes(ChildNode_, WelmeviaValidation.Validating.GetNumericValue(DataRow_("RowID"), -1))
            RootNode_.Nodes.Add(ChildNode_)

        Next

        Me.TreeView1.Nodes.Add(RootNode_)
        ' Nodes(RootNode) finds the root by its Name key, which is why the root's Name is set to
        ' RootNode above.
        Me.TreeView1.Nodes(RootNode).Expand()

        dt = Nothing
        db = Nothing
        Me.ProgressBarItem1.Visible = False

    End Sub

    ''' <summary>
    ''' Attaches every child row of GN_Menue_ID_ to node_ and returns that same node. Each call runs
    ''' one query and recurses once per returned row, so a tree of N rows costs about N+1 queries in
    ''' total. The recursion stops only where a query returns no rows.
    ''' </summary>
    Private Function AddNodes(ByVal node_ As TreeNode, ByVal GN_Menue_ID_ As Int64) As TreeNode

        Dim dbRF As New ERP_DatabaseLayer.Security.SC_RolesFix_AppObject

        Dim db As New ERP_DatabaseLayer.General.GN_Menue

        Dim dt = db.Select_All(Enums.IsActive.Active, GN_Menue_ID_, True, "", True)


        For Each DataRow_ As DataRow In dt.Rows


            Dim ChildNode_ As New TreeNode

            ChildNode_.Name = WelmeviaValidation.Validating.GetNumericValue(DataRow_("RowID"), -1)
            ChildNode_.Tag = MN
            ChildNode_.Text = WelmeviaValidation.Validating.GetStringValue(DataRow_("RowName"), "")


            ' IsLeaf only turns the node blue. Children are still queried for leaf rows below.
            Dim IsLeaf_ As Boolean = WelmeviaValidation.Validating.GetBooleanValue(DataRow_("IsLeaf"), False)

            If IsLeaf_ = True Then
                ChildNode_.ForeColor = Color.Blue
            End If

            Application.DoEvents()
            ' The recursive call returns the same ChildNode_ after filling it, so the reassignment
            ' keeps the same object.
            ChildNode_ = AddNodes(ChildNode_, WelmeviaValidation.Validating.GetNumericValue(DataRow_("RowID"), -1))
            node_.Nodes.Add(ChildNode_)

        Next

        dt = Nothing
        db = Nothing

        Return node_

    End Function

    ''' <summary>
    ''' Enter runs the selected menu item the same way a left double-click does. Setting Handled and
    ''' SuppressKeyPress keeps the key from going further, so no KeyPress follows.
    ''' </summary>
    Private Sub TreeView1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeView1.KeyDown

        Try

            Select Case e.KeyCode
                Case Keys.Enter

                    e.Handled = True
                    e.SuppressKeyPress = True

                    Dim GN_Menue_ID_ As Int64

                    ' The root is no menu item, so Enter on it (or on no node) does nothing.
                    If TreeView1.SelectedNode Is Nothing OrElse Not IsNumeric(TreeView1.SelectedNode.Name) Then Exit Sub
                    ' A numeric name beyond Int64 range makes CType throw, and the Catch below
                    ' shows that message.
                    GN_Menue_ID_ = CType(TreeView1.SelectedNode.Name, Int64)

                    ' Without access nothing happens, and no message is shown from here.
                    If Not ERP_DatabaseLayer.General.Functions.IsAccessMenue(GN_Menue_ID_, True) Then

                        Exit Sub

                    End If

                    General.GN_MenuClickEvent.Do_Functions(GN_Menue_ID_)

            End Select

        Catch ex As Exception

            ' Failures in the menu action are shown to the user, unlike the timer and settings
            ' handlers, which swallow them.
            MessageBox.Show(ex.Message)

        End Try

    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect

    End Sub

    Private Sub TreeView1_NodeMouseClick(sender As Object, e As System.Windows.Forms.TreeNodeMouseClickEventArgs)
    End Sub


    ''' <summary>
    ''' Only left double-clicks run an item. Right and middle double-clicks are ignored, and nodes
    ''' whose Name is not numeric are skipped before the access check.
    ''' </summary>
    Private Sub TreeView1_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick

        Try

            Select Case e.Button
                Case MouseButtons.Left

                    Dim MI_ID_ As Int64

                    If Not IsNumeric(e.Node.Name) Then Exit Sub
                    MI_ID_ = CType(e.Node.Name, Int64)

                    If Not ERP_DatabaseLayer.General.Functions.IsAccessMenue(MI_ID_, True) Then

                        Exit Sub

                    End If


                    General.GN_MenuClickEvent.Do_Functions(MI_ID_)

            End Select

        Catch ex As Exception

            MessageBox.Show(ex.Message)

        End Try

    End Sub


#End Region


    ''' <summary>
    ''' Stores the server's date in FDate_Server and warns when the local date string differs from
    ''' it. The comparison is an exact string match, so any difference in text raises the warning.
    ''' If the server call throws, FDate_Server keeps its previous value and nothing is shown.
    ''' </summary>
    Private Sub Set_FDAte_Server()

        Try

            PublicVariables.FDate_Server = ClsGeneral.Get_FDate_Server()

            If WelmeviaLibrary.FarsiDate.strFarsiDate <> PublicVariables.FDate_Server Then

                Msg.Info("تاریخ سیستم با تاریخ سرور متفاوت می باشد" & vbCrLf & vbCrLf & _
                         "تاریخ سیستم : " & WelmeviaLibrary.FarsiDate.strFarsiDate & vbCrLf & _
                         "تاریخ سرور : " & PublicVariables.FDate_Server _
                         , "توجه")

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Every path reaches ExitLoop, including the brand exit, an empty reply, an exception and a
    ''' completed check. ExitLoop stops and disables the timer, so the update check runs once per
    ''' start.
    ''' </summary>
    Private Sub Timer_NewVersion_Tick(sender As System.Object, e As System.EventArgs) Handles Timer_NewVersion.Tick

        Try

            Try

                If PublicVariables.CurrentBrand = Enums.Brands.Ixbelia Then
                    GoTo ExitLoop
                End If

                'Compare to Version

                Dim currentVer_ = My.Application.Info.Version.ToString

                Dim newVer_ = ERP_Common.Common.Common.GetDataFromInternet("http://updates.example/files/version.txt")

                ' An empty or blank reply skips the comparison. A Nothing reply throws on Trim,
                ' and the inner Catch leads to the same ExitLoop.
                If newVer_.Trim = "" Then
                    GoTo ExitLoop
                End If

                ' The popup appears only when CompareVersion_IsGreaterThan returns True for the
                ' current and the fetched version strings.
                If ERP_Common.Common.Common.CompareVersion_IsGreaterThan(currentVer_.Trim, newVer_.Trim) Then
                    ' Places the popup 10 pixels in from the main form's bottom-right corner. For
                    ' example, with Right 1200 and a popup 300 wide, the left edge is 1200 - (300
                    ' + 10) = 890.
                    FrmNewerVersion.DesktopLocation = New Point(Me.Right - (FrmNewerVersion.Width + 10), Me.Bottom - (FrmNewerVersion.Height + 10))
                    FrmNewerVersion.NewVersion_ = newVer_
                    ' FrmNewerVersion is the VB default form instance, so a later detection reuses
                    ' that one window instead of creating another.
                    FrmNewerVersion.Show()
                End If

            Catch ex As Exception
            End Try

        Finally

        End Try

ExitLoop:

        Me.Timer_NewVersion.Stop()
        Me.Timer_NewVersion.Enabled = False

    End Sub

    ''' <summary>
    ''' Runs once, in the same shape as the version timer. Each run creates a new info window,
    ''' places it at the bottom-right like the version popup, and calls Show_Info before Show.
    ''' </summary>
    Private Sub Timer_InfoFendebex_Tick(sender As System.Object, e As System.EventArgs) Handles Timer_InfoFendebex.Tick

        Try

            Try

                If PublicVariables.CurrentBrand = Enums.Brands.Ixbelia Then
                    GoTo ExitLoop
                End If

                Dim frm As New FrmInfoElneLio

                frm.DesktopLocation = New Point(Me.Right - (frm.Width + 10), Me.Bottom - (frm.Height + 10))

                frm.Show_Info()

                frm.Show()

            Catch ex As Exception
            End Try

        Finally

        End Try

ExitLoop:

        Me.Timer_InfoFendebex.Stop()
        Me.Timer_InfoFendebex.Enabled = False

    End Sub

    ''' <summary>
    ''' Stops itself first, so it fires once. For brands that pass the check it hands off to
    ''' Timer_SiteView.
    ''' </summary>
    Private Sub Timer_StartInternetCommunication_Tick(sender As System.Object, e As System.EventArgs) Handles Timer_StartInternetCommunication.Tick

        Me.Timer_StartInternetCommunication.Stop()

        If PublicVariables.CurrentBrand = Enums.Brands.Ixbelia Then Exit Sub

        Me.Timer_SiteView.Start()

    End Sub

    Private Sub Timer_SiteView_Tick(sender As System.Object, e As System.EventArgs) Handles Timer_SiteView.Tick

        ' Stopping before ShowAds means the ads are shown once per start of the chain, even if
        ' ShowAds takes longer than the interval.
        Me.Timer_SiteView.Stop()

        ShowAds()

    End Sub

#Region "Settings"


    ''' <summary>
    ''' If the setting cannot be read, the panel keeps its designer visibility and no error is
    ''' raised.
    ''' </summary>
    Private Sub LoadSettings()

        Try
            Me.Panel_TreeView.Visible = My.Settings.TreeViewMenueVisible
        Catch ex As Exception
        End Try

    End Sub

#End Region


End Class
