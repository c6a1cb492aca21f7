''' <summary>
''' Wraps three labels in ResizeableControl objects when the form loads, then lets the user set
''' Label1's background either from a color dialog or from a color picker button, while another
''' label shows the live character count of a text box.
''' </summary>
Public Class FrmTest
    ''' <summary>
    ''' Three slots (indices 0 to 2), one per wrapped label, filled in Load; the form keeps the
    ''' wrappers referenced while it exists.
    ''' </summary>
    Private rc(2) As ResizeableControl

    Private Sub FrmTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.rc(0) = New ResizeableControl(Label1)
        Me.rc(1) = New ResizeableControl(lblTarget1)
        Me.rc(2) = New ResizeableControl(lblTarget2)
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim cdColor As New ColorDialog
        ' Cancelling the dialog leaves Label1's color unchanged.
        If cdColor.ShowDialog() = DialogResult.OK Then
            Label1.BackColor = cdColor.Color
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim myColor As Color = Label1.BackColor
        Dim newColor As Color = Color.FromArgb(myColor.R, Label1.BackColor.G, Label1.BackColor.B)
        Label2.BackColor = Color.Transparent
    End Sub

    Private Sub ColorPickerButton1_SelectedColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColorPickerButton1.SelectedColorChanged
        ' Same target as Button1, so whichever source changed last decides Label1's color.
        Label1.BackColor = ColorPickerButton1.SelectedColor
    End Sub

    Private Sub txtLen_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLen.TextChanged
        ' The Integer length is converted implicitly to text, so typing "abc" shows "3".
        lblLen.Text = txtLen.Text.Length
    End Sub
End Class
