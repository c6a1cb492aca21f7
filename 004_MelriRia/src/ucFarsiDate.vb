' A user control that holds a Farsi date in a masked text box, with a button that opens a calendar
' dialog to pick one. The text box is the only real store: Value reads its text and writes into
' it. ValueChanged is raised when Value is set or a non-blank date is picked, while any text
' change raises TextChenged. ButtonEnabled switches between an editable look and a read-only one.
' LostFocusAfterSelect makes Enter act as Tab and returns focus to the box after a pick.
Imports DevComponents.DotNetBar
Imports WelmeviaLibrary.FarsiDate
Imports System.ComponentModel
<System.Drawing.ToolboxBitmap(GetType(ucFarsiDate), "uc_FarsiDate.bmp")> _
Partial Public Class ucFarsiDate

#Region " Properties "
    Private ValueValue As String
    Public Property Value() As String
        Get
            ' The getter copies the box text into the field on every read, so typed text is never
            ' missed.
            ValueValue = MaskedTextBox1.Text
            Return ValueValue
        End Get
        Set(ByVal value As String)
            ValueValue = value
            MaskedTextBox1.Text = ValueValue
            ' ValueChanged fires on every set, even if the text is unchanged; a changed text also
            ' runs the TextChanged handler, so TextChenged fires as well.
            RaiseEvent ValueChanged()
        End Set
    End Property

    Private ButtonEnabled_ As Boolean = True
    Public Property ButtonEnabled() As Boolean
        Get
            Return ButtonEnabled_
        End Get
        Set(ByVal value As Boolean)
            ButtonEnabled_ = value
            btnSelectFarsiDate.Enabled = ButtonEnabled_
            ' Turning the button off also removes the control itself from the tab order. The box
            ' becomes read-only with an info-tinted background rather than being disabled.
            TabStop = value
            If value = True Then
                MaskedTextBox1.ReadOnly = False
                MaskedTextBox1.BackColor = Color.White
                MaskedTextBox1.TabStop = True
            Else
                MaskedTextBox1.ReadOnly = True
                MaskedTextBox1.BackColor = SystemColors.Info
                MaskedTextBox1.TabStop = False
            End If
            Refresh()
        End Set
    End Property

    Private LostFocusAfterSelectValue As Boolean = False
    Public Property LostFocusAfterSelect() As Boolean
        Get
            Return LostFocusAfterSelectValue
        End Get
        Set(ByVal value As Boolean)
            LostFocusAfterSelectValue = value
        End Set
    End Property
#End Region

#Region "Events"
    Public Delegate Sub TextChengedEventHandler()
    Public Event TextChenged As TextChengedEventHandler
    Public Delegate Sub ValueChangedEventHandler()
    Public Event ValueChanged As ValueChangedEventHandler
#End Region

#Region "Event Handlers"
    Private Sub btnSelectFarsiDate_Click(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) _
    Handles btnSelectFarsiDate.Click
        Dim cal As New FrmFarsiCalendar
        With cal
            ' Only text for which Test_Date returns an empty string is handed to the calendar as
            ' its starting date.
            If Test_Date(MaskedTextBox1.Text) = "" Then .FarsiDateForSet = MaskedTextBox1.Text
            .ShowDialog()
            ' A blank result leaves the text as it was and raises no ValueChanged.
            If .FarsiDateForReturn.Trim <> "" Then
                MaskedTextBox1.Text = .FarsiDateForReturn
                RaiseEvent ValueChanged()
            End If
            If LostFocusAfterSelectValue Then MaskedTextBox1.Focus()
        End With
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        cal.Dispose()
        cal = Nothing
    End Sub
    Private Sub MaskedTextBox1_GotFocus(ByVal sender As Object, _
                                        ByVal e As System.EventArgs) _
    Handles MaskedTextBox1.GotFocus
        MaskedTextBox1.BackColor = Color.FromArgb(255, 255, 255, 136)
    End Sub
    Private Sub MaskedTextBox1_KeyDown(ByVal sender As Object, _
                                       ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles MaskedTextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter is swallowed and replaced by a Tab keystroke only when
                ' LostFocusAfterSelect is on; otherwise the key reaches the box unchanged.
                If LostFocusAfterSelectValue Then
                    e.Handled = True
                    e.SuppressKeyPress = True
                    SendKeys.Send("{TAB}")
                End If
        End Select
    End Sub
    Private Sub MaskedTextBox1_LostFocus(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) _
    Handles MaskedTextBox1.LostFocus
        MaskedTextBox1.BackColor = SystemColors.Window
    End Sub
    Private Sub MaskedTextBox1_TextChanged(ByVal sender As System.Object, _
                                           ByVal e As System.EventArgs) _
    Handles MaskedTextBox1.TextChanged
        ' Keeps the field in step for both typing and code changes. This means TextChenged also
        ' follows a Value set.
        ValueValue = MaskedTextBox1.Text
        RaiseEvent TextChenged()
    End Sub
#End Region

#Region "Constructor and Destructor"
    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
        Select Case Skin.DefaultSkin.ActiveSkinName
            ' The default skin keeps the designer's button image; only the Chortkeh skin swaps it.
            Case Skin.DefaultSkin.SkinName.DefaultSkin
            Case Skin.DefaultSkin.SkinName.ChortkehSkin
                btnSelectFarsiDate.Image = My.Resources.ChortkehSkin_calendar
        End Select
    End Sub
#End Region

End Class
