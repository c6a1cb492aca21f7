''' <summary>
''' Shows one system menu at a time inside PanelUserControls, switched by the sidebar buttons. Each
''' button handler follows the same steps. It skips the work when lblCurrentSystem already shows
''' that button's text, then updates the header label and picture. Next it disposes the panel's
''' current menu control and builds the new one. It passes this form as CalledForm, sizes and docks
''' the control to the panel, and calls UserControl_Load before adding it. Escape and the exit
''' button only hide the form, so the same instance and its loaded menu stay available to be shown
''' again.
''' </summary>
Public Class GN_FrmMenues

    Private Sub GN_FrmMenues_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Only Escape is handled here; every other key falls through with no effect.
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Hide()
        End Select
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Hide()
    End Sub

    Private Sub SideBarPanelItem_FRM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SideBarPanelItem_FRM.Click
        ' sender is typed Object, so .Text is resolved late at run time. If the same button is
        ' clicked twice, the second click finds the label already equal to its text and returns,
        ' so the menu is not rebuilt.
        If lblCurrentSystem.Text = sender.Text Then
            Exit Sub
        End If

        lblCurrentSystem.Text = sender.Text
        PicCurrentSystem.Image = SideBarPanelItem_FRM.Image

        ' The old menu is disposed before the panel is cleared, because Clear alone removes the
        ' controls without releasing them.
        DisposeMenuControls()
        PanelUserControls.Controls.Clear()
        Dim ucMenu As New GN_ucSideBar_FRM()
        With ucMenu
            .CalledForm = Me
            ' Location and Size are set first, but once the control is added, Dock Fill makes it
            ' take the panel's whole client area.
            .Location = PanelUserControls.Location
            .Size = PanelUserControls.Size
            .Dock = DockStyle.Fill
            ' UserControl_Load runs before the control is added to the panel, so it cannot rely on
            ' having a parent yet.
            .UserControl_Load()
        End With
        PanelUserControls.Controls.Add(ucMenu)


    End Sub

    ''' <summary>
    ''' Follows the same replace-the-menu sequence as the FRM handler, but loads the accounting menu
    ''' control.
    ''' </summary>
    Private Sub btnGN_ucMenueAccounting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGN_ucMenueAccounting.Click
        If lblCurrentSystem.Text = sender.Text Then
            Exit Sub
        End If

        lblCurrentSystem.Text = sender.Text
        PicCurrentSystem.Image = SideBarPanelItem_FRM.Image

        DisposeMenuControls()
        PanelUserControls.Controls.Clear()
        Dim ucMenu As New GN_ucMenueAccounting()
        With ucMenu
            .CalledForm = Me
            .Location = PanelUserControls.Location
            .Size = PanelUserControls.Size
            .Dock = DockStyle.Fill
            .UserControl_Load()
        End With
        PanelUserControls.Controls.Add(ucMenu)
    End Sub

    ''' <summary>
    ''' Follows the same sequence for the treasury menu control.
    ''' </summary>
    Private Sub btnGN_ucMenueTreasury_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGN_ucMenueTreasury.Click
        If lblCurrentSystem.Text = sender.Text Then
            Exit Sub
        End If

        lblCurrentSystem.Text = sender.Text
        PicCurrentSystem.Image = SideBarPanelItem_FRM.Image

        DisposeMenuControls()
        PanelUserControls.Controls.Clear()
        Dim ucMenu As New GN_ucMenueTreasury()
        With ucMenu
            .CalledForm = Me
            .Location = PanelUserControls.Location
            .Size = PanelUserControls.Size
            .Dock = DockStyle.Fill
            .UserControl_Load()
        End With
        PanelUserControls.Controls.Add(ucMenu)
    End Sub

    Private Sub SideBarPanelItem_GN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SideBarPanelItem_GN.Click

    End Sub

    Private Sub GN_ucMenueGeneral_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGN_ucMenueGeneral.Click
        If lblCurrentSystem.Text = sender.Text Then
            Exit Sub
        End If

        lblCurrentSystem.Text = sender.Text
        ' Unlike the other handlers, this one shows the GN sidebar item's image in the header.
        PicCurrentSystem.Image = SideBarPanelItem_GN.Image

        DisposeMenuControls()
        PanelUserControls.Controls.Clear()
        Dim ucMenu As New GN_ucMenueGeneral()
        With ucMenu
            .CalledForm = Me
            .Location = PanelUserControls.Location
            .Size = PanelUserControls.Size
            .Dock = DockStyle.Fill
            .UserControl_Load()
        End With
        PanelUserControls.Controls.Add(ucMenu)
    End Sub

    Private Sub btnGN_ucMenueSecurity_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGN_ucMenueSecurity.Click
        If lblCurrentSystem.Text = sender.Text Then
            Exit Sub
        End If

        lblCurrentSystem.Text = sender.Text
        ' The header image comes from SideBarPanelItem_SC, the security sidebar item.
        PicCurrentSystem.Image = SideBarPanelItem_SC.Image

        DisposeMenuControls()
        PanelUserControls.Controls.Clear()
        Dim ucMenu As New GN_ucMenueSecurity()
        With ucMenu
            .CalledForm = Me
            .Location = PanelUserControls.Location
            .Size = PanelUserControls.Size
            .Dock = DockStyle.Fill
            .UserControl_Load()
        End With
        PanelUserControls.Controls.Add(ucMenu)
    End Sub

    Private Sub btnGN_ucMenueWorkflow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGN_ucMenueWorkflow.Click
        If lblCurrentSystem.Text = sender.Text Then
            Exit Sub
        End If

        lblCurrentSystem.Text = sender.Text
        ' The header image comes from SideBarPanelItem_WF.
        PicCurrentSystem.Image = SideBarPanelItem_WF.Image

        DisposeMenuControls()
        PanelUserControls.Controls.Clear()
        Dim ucMenu As New GN_ucMenueWorkflow()
        With ucMenu
            .CalledForm = Me
            .Location = PanelUserControls.Location
            .Size = PanelUserControls.Size
            .Dock = DockStyle.Fill
            .UserControl_Load()
        End With
        PanelUserControls.Controls.Add(ucMenu)
    End Sub

    Private Sub btnGN_ucMenueSetting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGN_ucMenueSetting.Click
        If lblCurrentSystem.Text = sender.Text Then
            Exit Sub
        End If

        lblCurrentSystem.Text = sender.Text
        ' The header image comes from SideBarPanelItem_CONFIG.
        PicCurrentSystem.Image = SideBarPanelItem_CONFIG.Image

        DisposeMenuControls()
        PanelUserControls.Controls.Clear()
        Dim ucMenu As New GN_ucMenueSetting()
        With ucMenu
            .CalledForm = Me
            .Location = PanelUserControls.Location
            .Size = PanelUserControls.Size
            .Dock = DockStyle.Fill
            .UserControl_Load()
        End With
        PanelUserControls.Controls.Add(ucMenu)
    End Sub

    Private Sub DisposeMenuControls()
        ' The loop runs backwards because disposing a child control also removes it from the
        ' collection, which shifts the later indices down. With two controls, a forward loop would
        ' dispose index 0, the other control would move to index 0, and index 1 would then be out
        ' of range.
        For i As Integer = PanelUserControls.Controls.Count - 1 To 0 Step -1
            PanelUserControls.Controls(i).Dispose()
        Next
    End Sub
End Class
