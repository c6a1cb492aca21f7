Imports System.Runtime.CompilerServices
Imports ERP_WinFormApp
Imports Janus.Windows.GridEX

''' <summary>A user's steps on the program's screens, shared by the job tests.</summary>
Friend Module UserSteps

    ''' <summary>Runs a menu code as the tree does and returns its single open screen of type T.</summary>
    Public Function OpenMenu(Of T As Form)(ByVal Code As Long) As T
        ERP_WinFormApp.General.GN_MenuClickEvent.Do_Functions(Code)
        Application.DoEvents()
        Return Assert.Single(OpenForms(Of T)())
    End Function

    ''' <summary>Clicks a button and returns the screen of type T that it opened.</summary>
    Public Function OpenedBy(Of T As Form)(ByVal Button As DevComponents.DotNetBar.ButtonItem) As T
        Dim before = OpenForms(Of T)()
        Button.Press()
        Application.DoEvents()
        Return Assert.Single(OpenForms(Of T)().Except(before))
    End Function

    ''' <summary>Presses a bar, menu or toolbar item as a user clicks it: the item, the items it drops down from, its bar and form show and are enabled.</summary>
    <Extension>
    Public Sub Press(ByVal Item As DevComponents.DotNetBar.BaseItem)
        Dim parentOf = GetType(DevComponents.DotNetBar.BaseItem).GetField("ItemParent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim owner As Object = Item
        While TypeOf owner Is DevComponents.DotNetBar.BaseItem
            Dim it = DirectCast(owner, DevComponents.DotNetBar.BaseItem)
            Assert.True(it.Visible AndAlso it.Enabled, Item.Name & " can't be pressed: " & If(it Is Item, "it", "the item " & it.Name & " it drops from") & " is hidden or disabled")
            owner = parentOf.GetValue(it)
        End While
        Assert.True(TypeOf owner Is Control, Item.Name & " can't be pressed: it is on no bar")
        Shows(DirectCast(owner, Control), Item.Name)
        Item.RaiseClick()
    End Sub

    ''' <summary>Clicks a button as a user does: it, its containers and its form show and are enabled.</summary>
    <Extension>
    Public Sub Press(ByVal Button As Button)
        Shows(Button, Button.Name)
        Button.PerformClick()
    End Sub

    ''' <summary>Refuses a control that the user can't see or use on its form (Visible and Enabled take in its containers).</summary>
    Public Sub Shows(ByVal Control As Control, ByVal Name As String)
        Dim form = Control.FindForm()
        Assert.True(Control.Visible AndAlso Control.Enabled, Name & " can't be pressed: " & If(Control.Name = Name, "it", "its " & Control.GetType().Name & " " & Control.Name) & " on " & If(form Is Nothing, "no form", form.Name) & " is hidden or disabled")
    End Sub

    ''' <summary>Makes the grid's row whose Column holds Value the current and only selected one, as a click on it does.</summary>
    Public Sub SelectRow(ByVal Grid As GridEX, ByVal Column As String, ByVal Value As Object)
        Assert.True(Grid.Find(Grid.CurrentTable.Columns(Column), ConditionOperator.Equal, Value, -1, 1), Column & " = " & Value.ToString() & " is not in the list")
        Grid.SelectedItems.Clear()
        Grid.SelectedItems.Add(Grid.CurrentRow.RowIndex)
    End Sub

    ''' <summary>The captions of the grid's columns that show, in the grid's column order.</summary>
    Public Function Headers(ByVal Grid As GridEX) As List(Of String)
        Return Grid.Controls.OfType(Of DataGridView)().Single().Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).Select(Function(c) c.HeaderText).ToList()
    End Function

    ''' <summary>Clicks the button cell of the column Key in the grid's current row.</summary>
    Public Sub ClickCell(ByVal Grid As GridEX, ByVal Key As String)
        Dim inner = Grid.Controls.OfType(Of DataGridView)().Single()
        Dim col = inner.Columns.Cast(Of DataGridViewColumn)().Single(Function(c) CType(c.Tag, GridEXColumn).Key = Key)
        Shows(Grid, Grid.Name)
        Assert.True(col.Visible, Key & " can't be pressed: its column is hidden")
        GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(inner, {New DataGridViewCellEventArgs(col.Index, Grid.CurrentRow.RowIndex)})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Runs Open, which shows a modal screen of type T; Act drives that screen once it shows, and
    ''' the message boxes shown meanwhile are answered as Dialogs does. A screen that stays open (its
    ''' checks refused the input) is closed. Returns the message boxes' texts.
    ''' </summary>
    Public Function WithModal(Of T As Form)(ByVal Open As Action, ByVal Act As Action(Of T)) As List(Of String)
        Dim shown As New List(Of String)
        Dim acted As Boolean = False
        Dim failure As Exception = Nothing
        Using tick As New Timer With {.Interval = 100}
            AddHandler tick.Tick,
                Sub()
                    For Each box In Application.OpenForms.Cast(Of Form)().ToList()
                        If Not box.Modal OrElse Not box.Visible Then Continue For
                        If TypeOf box Is T Then
                            If acted Then Continue For
                            acted = True
                            ' Driven after this tick returns: the timer does not tick again while
                            ' its handler runs, and the screen may show a message box.
                            Dim screen = DirectCast(box, T)
                            screen.BeginInvoke(New MethodInvoker(
                                Sub()
                                    Try
                                        Act(screen)
                                    Catch ex As Exception
                                        failure = ex
                                    End Try
                                    If Not screen.IsDisposed AndAlso screen.Visible Then screen.Close()
                                End Sub))
                        Else
                            Dim textField = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                            shown.Add(box.Text & ": " & If(textField Is Nothing, "", CStr(textField.GetValue(box))))
                            box.DialogResult = DialogResult.OK
                            box.Close()
                        End If
                    Next
                End Sub
            tick.Start()
            Open()
        End Using
        Application.DoEvents()
        Assert.True(acted, GetType(T).Name & " did not show")
        If failure IsNot Nothing Then Throw New Exception(GetType(T).Name, failure)
        Return shown
    End Function

    ''' <summary>Types a person into the entry screen of the list's New button and saves it, leaving the person/company choice as the screen sets it.</summary>
    Public Function NewPerson(ByVal List As GN_FrmSelectPerson, ByVal Code As String, ByVal First As String, ByVal Last As String) As GN_FrmNewPerson
        Dim frm = OpenedBy(Of GN_FrmNewPerson)(List.UcGridToolBar1.btnNew)
        frm.txtRowCode.Text = Code
        frm.txtFirstName.Text = First
        frm.txtLastName.Text = Last
        frm.btnSaveAndClose.Press()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' Adds a file as an attachment in the attachments window that Button opens: its New button, the
    ''' file's path typed into the file dialog and opened, the description, save and close.
    ''' </summary>
    Public Sub Attach(ByVal Dlg As Dialogs, ByVal Button As DevComponents.DotNetBar.ButtonItem, ByVal Desc As String)
        Dim window = OpenedBy(Of GN_FrmSelectAppendix)(Button)
        Dim file = IO.Path.GetTempFileName()
        IO.File.WriteAllText(file, Desc)
        Const Hidden = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dlg.Screens(GetType(CommonDialog).GetNestedType("DialogForm", Hidden)) =
            Sub(picker)
                Dim box = picker.GetType().GetField("owner", Hidden).GetValue(picker)
                CType(GetType(FileDialog).GetField("fileNameComboBox", Hidden).GetValue(box), ComboBox).Text = file
                CType(GetType(FileDialog).GetField("openSaveButton", Hidden).GetValue(box), Button).PerformClick()
            End Sub
        Dlg.Screens(GetType(GN_FrmNewAppendix)) =
            Sub(f)
                Dim frm = CType(f, GN_FrmNewAppendix)
                frm.btnSelectFilePath.Press()
                frm.txtRowDesc.Text = Desc
                frm.btnSaveAndClose.Press()
            End Sub
        window.UcGridToolBar1.btnNew.Press()
        Application.DoEvents()
        Assert.Empty(Dlg.Screens)
        window.Close()
        IO.File.Delete(file)
    End Sub
End Module
