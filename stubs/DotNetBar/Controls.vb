' Stand-in for the DevComponents DotNetBar editing controls (DevComponents.DotNetBar.Controls):
' TextBoxX, CheckBoxX, ComboBoxEx, ProgressBarX, GroupPanel and ReflectionImage. Each is the
' Windows Forms control it extends, with the DotNetBar properties the designers set.
Namespace DevComponents.DotNetBar.Controls

    ''' <summary>A text box that shows a watermark text while it is empty.</summary>
    Public Class TextBoxX
        Inherits TextBox

        Private ReadOnly _watermark As New Label()
        Private _watermarkEnabled As Boolean = True
        Private _watermarkBehavior As eWatermarkBehavior = eWatermarkBehavior.HideOnFocus

        Public Sub New()
            _watermark.Dock = DockStyle.Fill
            _watermark.ForeColor = SystemColors.GrayText
            _watermark.BackColor = SystemColors.Window
            _watermark.Visible = False
            AddHandler _watermark.Click, Sub(s, e) Focus()
            Controls.Add(_watermark)
        End Sub

        Public ReadOnly Property Border As New ElementStyle
        Public Property FocusHighlightEnabled As Boolean

        ' Setting the text it already holds changes nothing and raises no TextChanged, as on .NET
        ' (Mono's TextBox raises it again).
        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(value As String)
                If If(value, "") <> MyBase.Text Then MyBase.Text = value
            End Set
        End Property

        Public Property WatermarkText As String
            Get
                Return _watermark.Text
            End Get
            Set(value As String)
                _watermark.Text = value
                ShowWatermark()
            End Set
        End Property

        Public Property WatermarkEnabled As Boolean
            Get
                Return _watermarkEnabled
            End Get
            Set(value As Boolean)
                _watermarkEnabled = value
                ShowWatermark()
            End Set
        End Property

        Public Property WatermarkBehavior As eWatermarkBehavior
            Get
                Return _watermarkBehavior
            End Get
            Set(value As eWatermarkBehavior)
                _watermarkBehavior = value
                ShowWatermark()
            End Set
        End Property

        Public Property WatermarkColor As Color
            Get
                Return _watermark.ForeColor
            End Get
            Set(value As Color)
                _watermark.ForeColor = value
            End Set
        End Property

        Public Property WatermarkFont As Font
            Get
                Return _watermark.Font
            End Get
            Set(value As Font)
                _watermark.Font = value
            End Set
        End Property

        Private Sub ShowWatermark()
            If _watermark Is Nothing Then Return ' the base constructor raises events before this one runs
            _watermark.Visible = _watermarkEnabled AndAlso Not String.IsNullOrEmpty(_watermark.Text) AndAlso
                TextLength = 0 AndAlso (_watermarkBehavior = eWatermarkBehavior.HideNonEmpty OrElse Not Focused)
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            ShowWatermark()
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            ShowWatermark()
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e)
            ShowWatermark()
        End Sub

        Protected Overrides Sub OnBackColorChanged(e As EventArgs)
            MyBase.OnBackColorChanged(e)
            If _watermark IsNot Nothing Then _watermark.BackColor = BackColor
        End Sub

        Protected Overrides Sub OnRightToLeftChanged(e As EventArgs)
            MyBase.OnRightToLeftChanged(e)
            If _watermark IsNot Nothing Then _watermark.TextAlign = If(RightToLeft = RightToLeft.Yes, ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft)
        End Sub
    End Class

    ''' <summary>A check box; with CheckBoxStyle RadioButton it acts as one of a group of radio buttons.</summary>
    Public Class CheckBoxX
        Inherits CheckBox

        Private _style As eCheckBoxStyle = eCheckBoxStyle.CheckBox

        Public Property CheckValue As Object = "N"

        Public Property CheckBoxStyle As eCheckBoxStyle
            Get
                Return _style
            End Get
            Set(value As eCheckBoxStyle)
                _style = value
                AutoCheck = (value = eCheckBoxStyle.CheckBox)
            End Set
        End Property

        Protected Overrides Sub OnClick(e As EventArgs)
            If _style = eCheckBoxStyle.RadioButton AndAlso Not Checked Then Checked = True
            MyBase.OnClick(e)
        End Sub

        ''' <summary>A radio button that is checked unchecks the other radio buttons beside it.</summary>
        Protected Overrides Sub OnCheckedChanged(e As EventArgs)
            If _style = eCheckBoxStyle.RadioButton AndAlso Checked AndAlso Parent IsNot Nothing Then
                For Each c As Control In Parent.Controls
                    Dim other As CheckBoxX = TryCast(c, CheckBoxX)
                    If other IsNot Nothing AndAlso other IsNot Me AndAlso other._style = eCheckBoxStyle.RadioButton AndAlso other.Checked Then
                        other.Checked = False
                    End If
                Next
            End If
            MyBase.OnCheckedChanged(e)
        End Sub
    End Class

    ''' <summary>A combo box that draws its items itself, ComboItems with their images among them.</summary>
    Public Class ComboBoxEx
        Inherits ComboBox

        ''' <summary>
        ''' Style is only stored in this stub, and items are drawn with plain text and image, unlike
        ''' DotNetBar's ComboBoxEx, which renders itself in the chosen style.
        ''' </summary>
        Public Property Style As eDotNetBarStyle

        ''' <summary>
        ''' A value is looked for with the type of the value column, as .NET's ListControl does
        ''' through DataView.Find (an enum or a Double finds its Int64 row); Mono's compares with
        ''' Equals and selects nothing.
        ''' </summary>
        Public Shadows Property SelectedValue As Object
            Get
                Return MyBase.SelectedValue
            End Get
            Set(value As Object)
                Dim pd = If(DataManager Is Nothing OrElse String.IsNullOrEmpty(ValueMember), Nothing, DataManager.GetItemProperties().Find(ValueMember, True))
                If pd IsNot Nothing AndAlso TypeOf value Is IConvertible AndAlso Not pd.PropertyType.IsInstanceOfType(value) Then
                    Try
                        value = Convert.ChangeType(value, pd.PropertyType)
                    Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException
                    End Try
                End If
                MyBase.SelectedValue = value
            End Set
        End Property

        Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
            e.DrawBackground()
            If e.Index >= 0 AndAlso e.Index < Items.Count Then
                Dim item As Object = Items(e.Index)
                Dim r As Rectangle = e.Bounds
                Dim ci As Editors.ComboItem = TryCast(item, Editors.ComboItem)
                If ci IsNot Nothing AndAlso ci.Image IsNot Nothing Then
                    Dim s As Integer = r.Height
                    Dim atRight As Boolean = (ci.ImagePosition = HorizontalAlignment.Right) Xor (RightToLeft = RightToLeft.Yes)
                    Dim ir As New Rectangle(If(atRight, r.Right - s, r.Left), r.Top, s, s)
                    e.Graphics.DrawImage(ci.Image, ir)
                    r = If(atRight, New Rectangle(r.Left, r.Top, r.Width - s - 2, r.Height), New Rectangle(r.Left + s + 2, r.Top, r.Width - s - 2, r.Height))
                End If
                Dim flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine
                If ci IsNot Nothing AndAlso ci.TextAlignment = StringAlignment.Center Then flags = flags Or TextFormatFlags.HorizontalCenter
                If ci IsNot Nothing AndAlso ci.TextAlignment = StringAlignment.Far Then flags = flags Or TextFormatFlags.Right
                If RightToLeft = RightToLeft.Yes Then flags = flags Or TextFormatFlags.RightToLeft
                TextRenderer.DrawText(e.Graphics, GetItemText(item), e.Font, r, e.ForeColor, flags)
            End If
            e.DrawFocusRectangle()
            MyBase.OnDrawItem(e)
        End Sub
    End Class

    Public Class ProgressBarX
        Inherits ProgressBar

        ''' <summary>A value past either end stops at that end.</summary>
        Public Shadows Property Value As Integer
            Get
                Return MyBase.Value
            End Get
            Set(value As Integer)
                MyBase.Value = Math.Max(Minimum, Math.Min(Maximum, value))
            End Set
        End Property
    End Class

    ''' <summary>A framed group of controls with a caption.</summary>
    Public Class GroupPanel
        Inherits GroupBox

        ''' <summary>
        ''' CanvasColor, ColorSchemeStyle and Style are only stored and nothing paints with them, so
        ''' the frame is the plain GroupBox one, whereas DotNetBar's GroupPanel draws its
        ''' background, border and caption from these settings.
        ''' </summary>
        Public Property CanvasColor As Color = SystemColors.Control
        Public Property ColorSchemeStyle As eDotNetBarStyle
        Public ReadOnly Property Style As New ElementStyle
    End Class

    ''' <summary>Shows an image, scaled to fit.</summary>
    Public Class ReflectionImage
        Inherits PictureBox

        ''' <summary>
        ''' Only shows the image zoomed to fit, unlike DotNetBar's ReflectionImage, which also draws
        ''' a mirrored reflection of the image below it.
        ''' </summary>
        Public Sub New()
            SizeMode = PictureBoxSizeMode.Zoom
        End Sub
    End Class

End Namespace

Namespace DevComponents.Editors

    ''' <summary>An item of a ComboBoxEx: its text and an optional image.</summary>
    Public Class ComboItem
        Public Sub New()
        End Sub

        Public Sub New(text As String)
            Me.Text = text
        End Sub

        Public Property Text As String = ""
        Public Property Image As Image
        Public Property ImagePosition As HorizontalAlignment = HorizontalAlignment.Left
        Public Property TextAlignment As StringAlignment = StringAlignment.Near
        Public Property Tag As Object

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

End Namespace
